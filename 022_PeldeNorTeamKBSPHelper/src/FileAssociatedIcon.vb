Imports System.Drawing
Imports System.Runtime.InteropServices

Public NotInheritable Class FileAssociatedIcon

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure SHFILEINFO
        Dim hIcon As IntPtr ' : the handle to the icon that represents the file
        Dim iIcon As IntPtr ' : the index of the icon within the system image list
        Dim dwAttributes As UInt32 ' : Not used for request, receives some attributes...
        ''' <summary>
        ''' The fixed lengths set the structure size passed to SHGetFileInfo, so they must stay as
        ''' they are.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Dim szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim szTypeName As String
    End Structure

    Private Sub New()

    End Sub

    Private Class NativeMethods
        <DllImport("shell32.dll")> _
        Public Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInteger, ByRef psfi As SHFILEINFO, ByVal cbSizeFileInfo As UInteger, ByVal uFlags As ShellIconSize) _
        As IntPtr
        End Function

        <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
        Public Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
        End Function
    End Class

    ''' <summary>
    ''' These flags are combined with the requested size.
    ''' </summary>
    Friend Const SHGFI_ICON As UInt32 = &H100
    Friend Const SHGFI_LARGEICON As UInt32 = &H0 ' : get large icon
    Friend Const SHGFI_SMALLICON As UInt32 = &H1 ' : get small icon
    Const SHGFI_USEFILEATTRIBUTES As UInt32 = &H10


    ''' <summary>
    ''' The size value is passed unchanged as the shell flags, so it must include SHGFI_ICON or no
    ''' icon handle comes back and Nothing is returned. The icon is cloned before the native handle
    ''' is destroyed, because an icon made by FromHandle does not own that handle. The caller owns
    ''' the returned clone.
    ''' </summary>
    Public Shared Function GetIconForFile(ByVal filename As String, ByVal size As ShellIconSize) As System.Drawing.Icon
        ' Create a new 'Empty' SHFILEINFO object.
        Dim fi As New SHFILEINFO
        ' : Call the native method SHGetFileInfo. The parameters are (in order):
        ' : The path to the icon.
        ' : The Attributes of the file. (can be 0 if the SHGFI_USEFILEATTRIBUTES is not used)
        ' : Reference to the SHFILEINFO structure (and so its not a totally empty object)
        ' : The size of the Struct.
        ' : And then the important bit, or bits, what information do you want, in this example
        ' : get an icon, with the size specified.
        NativeMethods.SHGetFileInfo(filename, 0, fi, _
                CUInt(Marshal.SizeOf(fi)), size)
        ' : This couldve returned any number of things, a file icon, Or something for a
        ' : folder directory file, buts its just left for completion.
        Dim bitmapNotIcon As Drawing.Icon = Nothing
        ' : If the hicon number isnt 0 we will create a nice icon out of it.
        If (fi.hIcon.ToInt32() <> 0) Then
            ' : So now the fi object already holds an hIcon, now what we do is 
            ' : we use the native FromHandle method to create an .net icon object
            ' : straight from the hIcon its referring to in Memory.
            ' : Get the .net icon from the unmanaged code.
            bitmapNotIcon = System.Drawing.Icon.FromHandle(fi.hIcon).Clone()
            ' : Destroy The Native Icon.
            NativeMethods.DestroyIcon(fi.hIcon)
        End If
        ' : Return the result.
        Return bitmapNotIcon
    End Function

    Public Shared Function GetIconForExtension(ByVal extension As String, ByVal size As ShellIconSize) As Drawing.Icon
        ' Adding SHGFI_USEFILEATTRIBUTES makes the shell look the icon up by name alone, so the
        ' extension need not be an existing file.
        size = size Or SHGFI_USEFILEATTRIBUTES
        Return GetIconForFile(extension, size)
    End Function

End Class
