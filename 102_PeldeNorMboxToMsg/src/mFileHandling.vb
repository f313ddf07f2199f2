Imports System.IO

''' <summary>
''' File and folder helpers of MBOX to MSG Converter (after the suite's shared mFileHandling): path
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

    ''' <summary>
    ''' Paths of 248 characters or fewer are returned unchanged; longer ones keep their folder and
    ''' extension and shorten only the name.
    ''' </summary>
    Public Function GetTruncatedFullFilePath(ByVal strRawFileName As String) As String
        'Purpose: Get a full valid file path limited within the 255 characters of filepath
        ' returns a truncated path if its more than 248 characters with extension
        'No user editable variables in the function----------------
        On Error GoTo L0
        Dim strFileNameExtension As String = ""
        Dim strFileName_ValidNameWithoutExtension As String = ""
        Dim strFilName_ValidName As String = ""
        Dim strFileName_ValidNameFixed As String = ""
        Dim strFilePath_ValidPath As String = ""
        Dim strFileName_ValidFullPath As String = ""
        Dim strFileName_ValidName_Justified As String = ""
        Dim intLenFullPath As Integer = 0
        Dim intMaxCharachtersLeft As Integer = 0
        Dim intLenFolderPath As Integer = 0

        '< ------------Get Path length of actual string------------------>
        intLenFullPath = Len(strRawFileName)

        '< ------------Check if the path is more than 248 characters------------------>
        If intLenFullPath > 248 Then

            ' Get the file name from the full path
            strFilName_ValidName = fncGetFileName(strRawFileName)

            ' Get Extension from file name - This function gets file extension without DOT "A.png" - "png"
            strFileNameExtension = LCase(GetExtensionNameWithoutDotFromFileName(strFilName_ValidName))

            ' A trailing ".pdf.tmp" is counted as one extension when reserving room, so the ".pdf"
            ' part is not cut off by the length budget.
            If strFileNameExtension = "tmp" Then
                Dim strpdftmpCheck As String = ""

                strpdftmpCheck = Microsoft.VisualBasic.Right(strFilName_ValidName, Len(".pdf.tmp"))

                If strpdftmpCheck = ".pdf.tmp" Then
                    strFileNameExtension = "pdf.tmp"
                End If
            End If

            'This function gets file name without extension
            strFileName_ValidNameWithoutExtension = GetFileNameWithoutExtension(strFilName_ValidName)
            'This function gets folder path
            strFilePath_ValidPath = fncGetFolderPath(strRawFileName)
            'Get lenght of path
            intLenFolderPath = Len(fncClearEndSlash(strFilePath_ValidPath) & "\")

            '<----------------Get the number of characters left for file name to use---->
            intMaxCharachtersLeft = 248 - intLenFolderPath - Len(strFileNameExtension) - 1

            ' Budget for the bare name is 248 minus the folder with its slash, the extension and
            ' its dot. Example: folder "C:\docs\" (8) and "pdf" (3) leave 248 - 8 - 3 - 1 = 236
            ' characters.
            If intMaxCharachtersLeft > 0 Then
                If Len(strFileName_ValidNameWithoutExtension) > intMaxCharachtersLeft Then
                    strFileName_ValidNameFixed = Microsoft.VisualBasic.Left(strFileName_ValidNameWithoutExtension, intMaxCharachtersLeft)
                Else
                    strFileName_ValidNameFixed = strFileName_ValidNameWithoutExtension
                End If
            Else
                ' When the folder alone uses up the budget only five name characters are kept, so
                ' the result can still be longer than 248.
                strFileName_ValidNameFixed = Microsoft.VisualBasic.Left(strFileName_ValidNameWithoutExtension, 5)
            End If

            'This is an add dot to extension
            'Get extension with dot from extension without dot
            If strFileNameExtension <> "" Then
                strFileName_ValidName_Justified = "." & strFileNameExtension
            End If
            'This get the full path and name of file with correct extension
            strFileName_ValidFullPath = fncClearEndSlash(strFilePath_ValidPath) & "\" & strFileName_ValidNameFixed & strFileName_ValidName_Justified
        Else
            'Valid file full path length
            strFileName_ValidFullPath = strRawFileName
        End If

        'Return the valid full file path
        GetTruncatedFullFilePath = strFileName_ValidFullPath

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetTruncatedFullFilePath")
    End Function

    Public Function GetExtensionNameFromFileName(ByVal strFileName As String) As String
            'Purpose : Get EXtension name from file name
            'Assumptions: There is only one dot in filename
            '<-------------------------------------------------------------->
            'To get Extension name from the file name along with the DOT
            ' eg.
            'GetExtensionNameFromFileName("Mydoc.doc")=".doc"
            ' eg.
            'GetExtensionNameFromFileName("MydocA.doc")=".doc"

            On Error GoTo L0

            'No user editable variables in the function----------------
            Dim strExtension As String
            Dim lplace As Long
            strExtension = ""
            'End of No user editable variables in the function--------

            '<-----------------Check for the Name Part of the File ----------------->
            lplace = InStrRev(strFileName, ".")

            ' No dot or a trailing dot gives "". Only the last dot counts, so "a.tar.gz" gives
            ' ".gz", and a dot in a folder name is used if the file has none.
            If lplace > 0 Then
                strExtension = Microsoft.VisualBasic.Right(strFileName, Len(strFileName) - lplace)

                If strExtension <> "" And lplace <> 0 Then
                    strExtension = "." & strExtension
                End If
            End If

            ''Return the appropriate part
            GetExtensionNameFromFileName = strExtension
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetExtensionNameFromFileName")
    End Function

    Public Function GetFilePathWithoutExtension(ByVal strFileName As String) As String
        On Error GoTo L0

        Dim name As String = strFileName
        Dim lastDotIndex As Long = InStrRev(name, ".")

        ' The folder is kept and the last dot anywhere is used, so pass a path whose file part has
        ' an extension.
        If lastDotIndex > 0 Then
            name = Microsoft.VisualBasic.Left(name, lastDotIndex - 1)
        End If

        Return name
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFilePathWithoutExtension")

    End Function

    ''' <summary>A full path cut so that, with a 4-character extension added, it stays within 250 characters.</summary>
    Public Function GetFileName250characters(ByVal strPath As String) As String
        If Len(strPath) <= 246 Then Return strPath
        Return Left(strPath, 246)
    End Function

    ''' <summary>
    ''' Cuts before the last occurrence and leaves the phrase out. If the phrase is absent, the
    ''' whole content is returned.
    ''' </summary>
    Public Function GetContentBeforePhraseRev(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentBeforePhraseRev = sContent
40:     X = InStrRev(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentBeforePhraseRev = Left(sContent, X - 1)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentBeforePhraseRev")
        GetContentBeforePhraseRev = Nothing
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

End Module
