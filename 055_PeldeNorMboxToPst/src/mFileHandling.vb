Imports System.IO

''' <summary>
''' File and folder helpers of MBOX to PST Converter (after the suite's shared mFileHandling): path
''' parts, counts and sizes, shell opening, robust deletion, and the progress report structure.
''' </summary>
Public Module mFileHandling

    ''' <summary>What a worker reports to fProgress: text, the bar's maximum and which bar.</summary>
    Public Structure ControlWithText
        Public Enum eStatusBar
            eRootFolder = 0
            eSubFolder = 1
            eMsg = 2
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

    ''' <summary>Number of .mbox files directly in the folder (0 for a missing folder).</summary>
    Public Function GetFilesCount(strFolder As String) As Integer
        On Error Resume Next
        GetFilesCount = 0
        If Directory.Exists(strFolder) Then GetFilesCount = Directory.GetFiles(strFolder, "*.mbox", SearchOption.TopDirectoryOnly).Length
        Err.Clear()
    End Function

    ''' <summary>"Mail.MBOX" gives "mbox": the extension without the dot, in lower case.</summary>
    Public Function GetExtensionNameWithoutDotFromFileName(strFileName As String) As String
        On Error Resume Next
        GetExtensionNameWithoutDotFromFileName = LCase(Mid(Path.GetExtension(strFileName), 2))
        Err.Clear()
    End Function

    ''' <summary>"C:\Mail\Inbox.mbox" gives "Inbox".</summary>
    Public Function GetFileNameWithoutExtension(strFilePath As String) As String
        On Error Resume Next
        GetFileNameWithoutExtension = Path.GetFileNameWithoutExtension(fncGetFileName(strFilePath))
        Err.Clear()
    End Function

    ''' <summary>A path of that name in the program's temp folder, which subEnd removes (dicTempfolders).</summary>
    Public Function GetTempFile(strName As String) As String
10:     On Error GoTo L0
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), COMPANY_NAME & "-" & APP_CODE)
30:     If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
40:     If Not dicTempfolders.Contains(strFolder) Then dicTempfolders.Add(strFolder)
50:     GetTempFile = Path.Combine(strFolder, strName)
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetTempFile")
    End Function

    ''' <summary>intLength random letters and digits.</summary>
    Public Function GenerateRandomString(intLength As Integer) As String
        Const strChars As String = "abcdefghijklmnopqrstuvwxyz0123456789"
        Dim objRandom As New Random(Guid.NewGuid().GetHashCode())
        Dim sb As New System.Text.StringBuilder(intLength)
        For i As Integer = 1 To intLength
            sb.Append(strChars(objRandom.Next(strChars.Length)))
        Next
        Return sb.ToString()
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

    Public Function IsCurrentAppRunningIn64Bit() As Boolean
        Return Environment.Is64BitProcess
    End Function
End Module
