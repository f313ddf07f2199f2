Public Module mFileTypeInfo
    Public Function GetFileTypeInfo(ByVal fileName As String) As String
10:     On Error GoTo L0
20:     Dim strFileType As String = ""
30:     Dim info As New NativeMethods.SHFILEINFO()
40:     Dim fileAttributes As UInt32 = NativeMethods.FILE_ATTRIBUTE.FILE_ATTRIBUTE_NORMAL
50:     Dim flags As UInt32 = NativeMethods.SHGFI.SHGFI_TYPENAME Or NativeMethods.SHGFI.SHGFI_USEFILEATTRIBUTES
        ' No shell32 (Mono on Linux): the type name Windows gives a file type it has no name for.
55:     If Environment.OSVersion.Platform = PlatformID.Unix Then Return UCase(Mid(System.IO.Path.GetExtension(fileName), 2)) & " File"
60:     Call NativeMethods.SHGetFileInfo(fileName, fileAttributes, info, CType(System.Runtime.InteropServices.Marshal.SizeOf(info), UInt32), flags)
70:     strFileType = info.szTypeName
80:     info = Nothing
90:     Return strFileType
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileTypeInfo.GetFileTypeInfo")
    End Function
End Module

''' <summary>
''' This is a Interop class which specifies the PInvokes that are used in the sample
''' </summary>
Friend NotInheritable Class NativeMethods

    <System.Runtime.InteropServices.DllImport("shell32.dll", EntryPoint:="SHGetFileInfo")>
    Public Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As UInt32, ByRef psfi As SHFILEINFO, ByVal cbSizeFileInfo As UInt32, ByVal uFlags As UInt32) As IntPtr
    End Function

    Private Sub New()
    End Sub

    ''' <summary>
    ''' This struct is used as an output parameter which contains the exe path and type name of the file
    ''' </summary>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As UInt32
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)>
        Public szDisplayName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)>
        Public szTypeName As String
    End Structure

    ''' <summary>
    ''' This class specifies the flags that indicates the value of parameter in the SHFILEINFO struct
    ''' </summary>
    Public NotInheritable Class SHGFI
        ''' <summary>
        ''' SHORT System.TypeName
        ''' </summary>
        Public Const SHGFI_TYPENAME As UInt32 = &H400

        ''' <summary>
        ''' Indicates that the function should use the dwFileAttributes parameter, if the file does not exists, the function will succeeded
        ''' </summary>
        Public Const SHGFI_USEFILEATTRIBUTES As UInt32 = &H10

        Private Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' This class specifies the file attribute parameter that passed to the fuctino when GFI_USEFILEATTRIBUTES flag is set
    ''' </summary>
    Public NotInheritable Class FILE_ATTRIBUTE
        ''' <summary>
        ''' Indicates that the file is a normal file, it's only be used when dwAttribute set and GFI_USEFILEATTRIBUTES flag is set
        ''' </summary>
        Public Const FILE_ATTRIBUTE_NORMAL As UInt32 = &H80

        Private Sub New()
        End Sub
    End Class
End Class
