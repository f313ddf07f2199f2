' Gets the shell icon for a file path or a bare extension through SHGetFileInfo and returns it as
' a managed Icon, or Nothing when no icon comes back. GetIconForExtension adds the attribute-only
' flag and then calls GetIconForFile. GetIconForFile passes the caller's size value straight
' through as the flags of the call.
Imports System.Runtime.InteropServices

Public NotInheritable Class FileAssociatedIcon

    ''' <summary>
    ''' The private constructor stops instances being created, since every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub


    ' The structure for SHGetFileInfo
    <StructLayout(LayoutKind.Sequential)>
    Private Structure SHFILEINFO
        Public hIcon As IntPtr

        Public iIcon As IntPtr

        Public dwAttributes As UInteger

        ''' <summary>
        ''' These fixed buffer lengths set the marshaled layout, so Marshal.SizeOf and the field
        ''' offsets agree with what the shell writes into the structure.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String

        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String
    End Structure

    ' Const Variables for the SHGetFileInfo API
    Friend Const SHGFI_ICON As UInteger = &H100

    Friend Const SHGFI_LARGEICON As UInteger = &H0            ' 32x32

    Friend Const SHGFI_SMALLICON As UInteger = &H1            ' 16x16

    ' Use only file attributes, do not access file.
    Private Const SHGFI_USEFILEATTRIBUTES As UInteger = &H10

    Private Class NativeMethods

        ' Declare SHGetFileInfo API
        <DllImport("shell32.dll", CharSet:=CharSet.Ansi)>
        Public Shared Function SHGetFileInfo(
                ByVal pszPath As String,
                ByVal dwFileAttributes As UInteger,
                ByRef psfi As SHFILEINFO,
                ByVal cbSizeFileInfo As UInteger,
                ByVal uFlags As ShellIconSize
                ) As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Auto)>
        Public Shared Function DestroyIcon(
                ByVal handle As IntPtr
                ) As Boolean
        End Function

    End Class

    Public Shared Function GetIconForFile(ByVal filename As String,
                    ByVal size As ShellIconSize
                    ) As Icon

        Dim info As SHFILEINFO = Nothing

        ' Get the icon for a file.
        NativeMethods.SHGetFileInfo(filename, CUInt(0), info, CType(Marshal.SizeOf(info), UInteger), size)

        '' Icon found?
        Dim icon As Icon = Nothing
        ' A zero handle means no icon was returned. Icon.FromHandle does not own the handle, so
        ' the clone takes a managed copy first; DestroyIcon can then free the native handle
        ' without it leaking.
        If info.hIcon.ToInt32 <> 0 Then
            '' Clone the icon.
            icon = DirectCast(
                 Drawing.Icon.FromHandle(info.hIcon).Clone, Icon)

            '' Destroy the native icon.
            NativeMethods.DestroyIcon(info.hIcon)
        End If

        Return icon

    End Function
    Public Shared Function GetIconForExtension(ByVal [extension] As String, size As ShellIconSize) As Icon

        ' With this flag the shell works from the name alone, so a value such as ".txt" needs no
        ' existing file.
        size = size Or SHGFI_USEFILEATTRIBUTES
        Return GetIconForFile([extension], size)

    End Function

End Class
