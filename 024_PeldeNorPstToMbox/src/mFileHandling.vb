Imports System.IO

''' <summary>
''' File and folder helpers of PST to MBOX Converter (after the suite's shared mFileHandling): path
''' parts, counts and sizes, shell opening, robust deletion, and the progress report structure.
''' </summary>
Public Module mFileHandling

    ''' <summary>What a worker reports to fProgress: text, the bar's maximum and which bar.</summary>
    Public Structure ControlWithText
        Public Enum eStatusBar
            eFolder = 0
            eEmail = 1
            eAttachment = 2
        End Enum
        Public Text As String
        Public Maximum As Integer
        Public InnerProgressBar As eStatusBar
        Public PstName As String
        Public EmailName As String
        Public Sub New(strText As String, max As Integer, bar As eStatusBar, strPstName As String, strEmailName As String)
            Me.Text = strText
            Me.Maximum = max
            Me.InnerProgressBar = bar
            Me.PstName = strPstName
            Me.EmailName = strEmailName
        End Sub
    End Structure

    ''' <summary>The folder part of a path, without the trailing separator.</summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
        On Error Resume Next
        Dim intPosition As Integer = InStrRev(Replace(strFilePath, "/", "\"), "\")
        fncGetFolderPath = If(intPosition > 0, Left(strFilePath, intPosition - 1), "")
        Err.Clear()
    End Function

    ''' <summary>The file name part of a path ("\" or "/" separated).</summary>
    Public Function fncGetFileName(ByVal strFullPath As String) As String
        On Error Resume Next
        Dim intPosition As Integer = InStrRev(Replace(strFullPath, "/", "\"), "\")
        fncGetFileName = Mid(strFullPath, intPosition + 1)
        Err.Clear()
    End Function

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        On Error Resume Next
        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            fncClearEndSlash = Left(strPath, Len(strPath) - 1)
        Else
            fncClearEndSlash = strPath
        End If
        Err.Clear()
    End Function

    Public Function GetFolderNameFromPath(strFolderPathTemp As String) As String
        On Error Resume Next
        Dim strFolderName As String = Replace(fncClearEndSlash(strFolderPathTemp), "/", "\")
        GetFolderNameFromPath = Mid(strFolderName, InStrRev(strFolderName, "\") + 1)
        Err.Clear()
    End Function

    ''' <summary>The folder of the program's assembly.</summary>
    Public Function GetAppFolderPath() As String
10:     On Error GoTo vbErrorHandler
20:     GetAppFolderPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
30:     Exit Function
vbErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String)
        On Error Resume Next
        Process.Start(strFileorURL)
        Err.Clear()
    End Sub

    ''' <summary>Number of .msg files directly in the folder (0 for a missing folder).</summary>
    Public Function GetFilesCount(strFolder As String) As Integer
        On Error Resume Next
        GetFilesCount = 0
        If Directory.Exists(strFolder) Then GetFilesCount = Directory.GetFiles(strFolder, "*.msg", SearchOption.TopDirectoryOnly).Length
        Err.Clear()
    End Function

    ''' <summary>1536 gives "1.5 KB"; binary units.</summary>
    Public Function GetSizeReadable(lngBytes As Long) As String
        On Error Resume Next
        Dim strUnits() As String = {"bytes", "KB", "MB", "GB", "TB"}
        Dim dblSize As Double = lngBytes
        Dim i As Integer = 0
        While dblSize >= 1024 And i < strUnits.Length - 1
            dblSize = dblSize / 1024
            i = i + 1
        End While
        GetSizeReadable = If(i = 0, CStr(lngBytes) & " bytes", FormatNumber(dblSize, 1) & " " & strUnits(i))
        Err.Clear()
    End Function

    Public Function IsImageFile(strFileName As String) As Boolean
        Select Case LCase(Path.GetExtension(strFileName))
            Case ".jpg", ".jpeg", ".png", ".gif", ".bmp", ".tif", ".tiff", ".ico", ".emf", ".wmf"
                Return True
        End Select
        Return False
    End Function

    Public Sub DeleteFileIOWithoutConfirmation(strFile As String)
        On Error Resume Next
        File.SetAttributes(strFile, FileAttributes.Normal)
        File.Delete(strFile)
        Err.Clear()
    End Sub

    ''' <summary>Deletes a folder tree, clearing read-only flags first.</summary>
    Public Sub DeleteFolderRobust(strFolder As String)
        On Error Resume Next
        If Not Directory.Exists(strFolder) Then Exit Sub
        For Each f In Directory.GetFiles(strFolder, "*", SearchOption.AllDirectories)
            File.SetAttributes(f, FileAttributes.Normal)
        Next
        Directory.Delete(strFolder, True)
        Err.Clear()
    End Sub

    ''' <summary>A date text in the current culture, else the invariant one; an empty date when neither fits.</summary>
    Public Function GetCuluturedDate(ByVal strDateString As String) As Date
        Dim dtResult As Date
        If Trim(strDateString) = "" Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.CurrentCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        If Date.TryParse(strDateString, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.AllowWhiteSpaces, dtResult) Then Return dtResult
        Return New Date
    End Function

    ''' <summary>Characters Windows does not allow in a file name become "_"; the name is trimmed.</summary>
    Public Function GetValidWindowsFileName(ByVal strName As String) As String
        On Error Resume Next
        Dim strResult As String = If(strName, "")
        For Each c As Char In "\/:*?""<>|" & vbCr & vbLf & vbTab
            strResult = Replace(strResult, c, "_")
        Next
        GetValidWindowsFileName = Trim(strResult)
        Err.Clear()
    End Function

    ''' <summary>A full path cut so that, with a 4-character extension added, it stays within 250 characters.</summary>
    Public Function GetFileName250characters(ByVal strPath As String) As String
        If Len(strPath) <= 246 Then Return strPath
        Return Left(strPath, 246)
    End Function

    Public Function GenerateRandomString(ByVal intLength As Integer) As String
        Dim strChars As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim objRandom As New Random()
        Dim sb As New System.Text.StringBuilder
        For i As Integer = 1 To intLength
            sb.Append(strChars(objRandom.Next(strChars.Length)))
        Next
        Return sb.ToString()
    End Function

    ''' <summary>For a file that exists: the first free "name (n).ext" beside it, so nothing is overwritten.</summary>
    Public Function GetFileNamePathAfterOverwritePolicy(ByVal strFile As String) As String
        On Error Resume Next
        Dim strFolder As String = fncGetFolderPath(strFile)
        Dim strExt As String = Path.GetExtension(strFile)
        Dim strBase As String = Path.GetFileNameWithoutExtension(fncGetFileName(strFile))
        Dim strResult As String = strFile
        Dim n As Integer = 1
        While File.Exists(strResult)
            n = n + 1
            strResult = strFolder & "\" & strBase & " (" & n & ")" & strExt
        End While
        GetFileNamePathAfterOverwritePolicy = strResult
        Err.Clear()
    End Function

    ''' <summary>
    ''' Creates (if needed) under strRoot the folders of a MAPI folder path: "\\Archive.pst\Inbox\Sub"
    ''' gives strRoot\Archive.pst\Inbox\Sub. Returns that folder.
    ''' </summary>
    Public Function CreateFileFolderBasedOnMapiFolderPath(ByVal strMapiFolderPath As String, ByVal strRoot As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = fncClearEndSlash(strRoot)
30:     For Each strPart As String In Split(Replace(strMapiFolderPath, "\\", ""), "\")
40:         If strPart <> "" Then strResult = strResult & "\" & GetValidWindowsFileName(strPart)
50:     Next
60:     Directory.CreateDirectory(strResult)
70:     CreateFileFolderBasedOnMapiFolderPath = strResult
80:     Exit Function
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.CreateFileFolderBasedOnMapiFolderPath")
    End Function

    Public Function IsCurrentAppRunningIn64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function

    ''' <summary>Temporary files and folders made during a run; mMain.ClearDeleteCacheFolders removes them.</summary>
    Public dicTempfolders As New List(Of String)

    ''' <summary>The program's own folder under the user's temp folder (created when absent).</summary>
    Public Function GetWindowsTempPTPCSubFolder() As String
10:     On Error GoTo L0
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), APP_CODE)
30:     Directory.CreateDirectory(strFolder)
40:     GetWindowsTempPTPCSubFolder = strFolder
50:     Exit Function
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetWindowsTempPTPCSubFolder")
    End Function

    ''' <summary>A path for strFileName in the program's temp folder; it is listed for removal at the end of the work.</summary>
    Public Function GetTempFile(ByVal strFileName As String) As String
10:     On Error GoTo L0
20:     Dim strFile As String = fncClearEndSlash(GetWindowsTempPTPCSubFolder()) & "\" & GetValidWindowsFileName(strFileName)
30:     If Not dicTempfolders.Contains(strFile) Then dicTempfolders.Add(strFile)
40:     GetTempFile = strFile
50:     Exit Function
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetTempFile")
    End Function

    ''' <summary>Size of a file in bytes; 0 when it does not exist.</summary>
    Public Function GetFileSize(ByVal strFile As String) As Long
        On Error Resume Next
        GetFileSize = 0
        If File.Exists(strFile) Then GetFileSize = New FileInfo(strFile).Length
        Err.Clear()
    End Function

    ''' <summary>The path without its extension: "C:\a\Inbox.mbox" gives "C:\a\Inbox".</summary>
    Public Function GetFilePathWithoutExtension(ByVal strFile As String) As String
        On Error Resume Next
        Dim strExt As String = Path.GetExtension(strFile)
        GetFilePathWithoutExtension = If(strExt = "", strFile, strFile.Substring(0, strFile.Length - strExt.Length))
        Err.Clear()
    End Function

    ''' <summary>A path that does not exist yet: the path itself, or "name (2).ext", "name (3).ext"... beside it.</summary>
    Public Function GetFileNamePathWithoutOverwriting(ByVal strFile As String) As String
        GetFileNamePathWithoutOverwriting = GetFileNamePathAfterOverwritePolicy(strFile)
    End Function

    ''' <summary>A folder caption without the item count the tree adds: "Inbox (12)" or "Inbox (5/12)" gives "Inbox".</summary>
    Public Function RemoveBracketsFromName(ByVal strName As String) As String
        On Error Resume Next
        RemoveBracketsFromName = System.Text.RegularExpressions.Regex.Replace(strName, "\s*\(\d+(/\d+)?\)\s*$", "")
        Err.Clear()
    End Function
End Module
