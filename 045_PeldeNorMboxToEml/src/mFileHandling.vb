Imports System.IO

''' <summary>
''' File and folder helpers of MBOX to EML Converter (after the suite's shared mFileHandling): path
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
    Public Function GetValidWindowsFileName(ByVal strRawFileName As String) As String
        '**Purpose : To make the FileName Windows compatible

        On Error Resume Next

        'No user editable variables in the function----------------

        Dim strFileName As String
        ' Runs first and turns \, / and : into "-", so the removals of "/" and "\" below never
        ' find anything and a time such as "12:30" stays readable as "12-30".
        strFileName = ReplaceNameWithValidSymbols(strRawFileName)

        strFileName = Replace(strFileName, "?", "")
        strFileName = Replace(strFileName, "/", "")
        strFileName = Replace(strFileName, "\", "")
        strFileName = Replace(strFileName, "*", "")
        strFileName = Replace(strFileName, "<", "")
        strFileName = Replace(strFileName, ">", "")
        strFileName = Replace(strFileName, "|", "")
        strFileName = Replace(strFileName, Chr(34), "")
        strFileName = Replace(strFileName, "'", "")
        strFileName = Replace(strFileName, vbTab, " ")
        strFileName = Replace(strFileName, "&", "")
        strFileName = Replace(strFileName, """", "")

        If strFileName = "" Then
            ' Used only when every character was removed.
            strFileName = GetRandom(100000, 999999)
        End If

        Err.Clear()
        GetValidWindowsFileName = strFileName
    End Function

    ''' <summary>
    ''' Adds a three-digit counter straight after the name with no separator until a free path is
    ''' found: "C:\out\a.pdf" becomes "C:\out\a001.pdf", then "a002.pdf"; from 1000 on the number is
    ''' not padded. The path is only checked, not reserved. On error the handler runs and Nothing is
    ''' returned.
    ''' </summary>
    Public Function GetFileNamePathWithoutOverwriting(ByVal strSavedFilePath As String) As String
        'Purpose : This function is used to check for pdf output file and if it already exists then
        '        : it appends a number x such that path_x.pdf never overwrites a file

        On Error GoTo L0

        'No user editable variables in the function----------------
        Dim strPath As String
        strPath = strSavedFilePath
        Dim strExtension As String
        ' Taken from the last dot in the whole path, so pass a path whose folders hold no dots
        ' when the file itself has no extension.
        strExtension = GetExtensionNameWithoutDotFromFileName(strSavedFilePath)

        If strExtension <> "" Then
            strExtension = "." & strExtension
        End If

        Dim i As Integer
        i = 0
        Dim strNumber As String
        strNumber = ""
        Dim strFolderPath As String
        strFolderPath = ""

        Dim strFileName As String
        strFileName = ""

        'End of No user editable variables in the function--------

        'Retreive the Non Extension Part and Number Part-----------
        strFolderPath = fncGetFolderPath(strSavedFilePath)
        strFileName = GetFileNameWithoutExtension(strSavedFilePath)

        Do While My.Computer.FileSystem.FileExists(strPath) = True
            i = i + 1
            strNumber = CStr(i)
            ' Pads to three digits so names sort in order: 7 becomes "007", 42 becomes "042".
            If Len(strNumber) = 1 Then
                strNumber = "00" & strNumber
            ElseIf Len(strNumber) = 2 Then
                strNumber = "0" & strNumber
            End If
            ' fncGetFolderPath keeps a trailing backslash; it is cleared and added back so there
            ' is exactly one.
            strPath = fncClearEndSlash(strFolderPath) & "\" & strFileName & strNumber & strExtension
        Loop
        GetFileNamePathWithoutOverwriting = strPath
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNamePathWithoutOverwriting")
    End Function

    Public Function ReplaceNameWithValidSymbols(ByVal strRawName As String) As String
            'Purpose     : To make a string valid name for
            'Return Value: Valid string
            '**! No need to log errors for this function as we don't know about the logfile
            On Error Resume Next
            Dim strName As String
            strName = strRawName

            ' Turns \, / and : into "-" and nothing else: "2024/01" gives "2024-01".
            strName = Replace(strName, "\", "-")
            strName = Replace(strName, "/", "-")
            strName = Replace(strName, ":", "-")
            ReplaceNameWithValidSymbols = strName

            Err.Clear()
        End Function

    ''' <summary>
    ''' Randomize reseeds from the system timer on every call. Because Rnd is below 1, the result
    ''' runs from Lowerbound to Upperbound - 1, so 1 and 10 give 1 to 9.
    ''' </summary>
    Public Function GetRandom(ByVal Lowerbound As Long, ByVal Upperbound As Long)
        Randomize()
        GetRandom = Int((Upperbound - Lowerbound) * Rnd() + Lowerbound)
    End Function

End Module
