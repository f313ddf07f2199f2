Imports System.IO

''' <summary>
''' File and folder helpers of the PST Viewer (after the suite's shared mFileHandling): path parts,
''' names, temp files, shell opening, robust deletion, and the progress report structure.
''' </summary>
Public Module mFileHandling

    ''' <summary>What a worker reports to fProgress: text, the total, which bar, the work title and the item.</summary>
    Public Structure ControlWithText
        Public Enum eStatusBar
            eFolder = 0
            eEmail = 1
            eAttachment = 2
            ' the names of the PST to PDF Converter (029)
            StatusTextWithTitle = eFolder
            StatusText = eEmail
            Normal = eAttachment
        End Enum
        Public Text As String
        Public Maximum As Integer
        Public InnerProgressBar As eStatusBar
        Public PstName As String
        Public EmailName As String
        Public Sub New(strText As String, max As Integer, bar As eStatusBar, Optional strPstName As String = "", Optional strEmailName As String = "")
            Me.Text = strText
            Me.Maximum = max
            Me.InnerProgressBar = bar
            Me.PstName = strPstName
            Me.EmailName = strEmailName
        End Sub
    End Structure

    Public Function fncClearEndSlash(ByVal strPath As String) As String
        'Purpose : To reture a path with or without a slash
        'and escape for unwanted errors
        On Error Resume Next


        'No user editable variables in the function----------------
        Dim strFolder As String
        strFolder = ""
        'End of No user editable variables in the function--------

        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
            ' Removes only one trailing slash: "C:\a\\" gives "C:\a\". An empty string stays
            ' empty.
            strFolder = Left(strPath, Len(strPath) - 1)
        Else
            strFolder = strPath
        End If

        Return strFolder
        Err.Clear()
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

    ''' <summary>A full path cut so that, with a 4-character extension added, it stays within 250 characters.</summary>
    Public Function GetFileName250characters(ByVal strPath As String) As String
        If Len(strPath) <= 246 Then Return strPath
        Return Left(strPath, 246)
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

    Public Function GetExtensionNameWithoutDotFromFileName(ByVal strFileName As String) As String
            'Purpose : Get EXtension name from file name without dot
            '<-------------------------------------------------------------->
            ' GetExtensionNameWithoutDotFromFileName()
            ' To get Extension name from the file name without the DOT
            ' eg. GetExtensionNameWithoutDotFromFileName("Mydoc.doc")="doc"
            On Error GoTo L0

            'No user editable variables in the function----------------
            Dim strExtension As String
            Dim lplace As Long
            strExtension = ""
            'End of No user editable variables in the function--------

            '<-----------------Check for the Name Part of the File ----------------->
            lplace = InStrRev(strFileName, ".")
            If lplace > 0 Then
                strExtension = Microsoft.VisualBasic.Right(strFileName, Len(strFileName) - lplace)
            End If

            ''Return the appropriate part
            GetExtensionNameWithoutDotFromFileName = strExtension
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetExtensionNameWithoutDotFromFileName")
    End Function

    Public Function IsImageFile(filename As String) As Boolean
        On Error GoTo L0

        Dim returnValue As String = ""

        ' Case-insensitive and limited to jpg, png and gif; "photo.jpeg" gives False.
        Select Case LCase(GetExtensionNameWithoutDotFromFileName(filename))
            Case "jpg", "png", "gif"
                ' returnValue is a String holding "True" or "False" and is converted back to
                ' Boolean on return.
                returnValue = True
            Case Else
                returnValue = False
        End Select

        ''Return the appropriate part
        IsImageFile = returnValue
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IsImageFile")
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

    ''' <summary>
    ''' File.Delete removes the file outright, with no recycle bin. A missing file or any exception
    ''' gives False.
    ''' </summary>
    Function DeleteFileIOWithoutConfirmation(ByVal filePath As String) As Boolean
        Dim success As Boolean = False
        ' Check if file exists before attempting to delete
        Try
            If File.Exists(filePath) Then
                File.Delete(filePath)
                success = True
            End If
        Catch ioEx As IOException
            ' Handle exceptions like unauthorized access or the file being in use
        Catch ex As Exception
            ' Handle other exceptions
        End Try
        Return success
    End Function

    ''' <summary>The folder of the program's assembly.</summary>
    Public Function GetAppFolderPath() As String
10:     On Error GoTo vbErrorHandler
20:     GetAppFolderPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
30:     Exit Function
vbErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetAppFolderPath")
    End Function

    Public Sub ExecuteShell(ByVal strFileorURL As String, Optional ByVal strParameters As String = "")
            'Purpose : Execute the command line code locally

            On Error GoTo L0
            System.Diagnostics.Process.Start(strFileorURL, strParameters)

            Exit Sub
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ExecuteShell")
    End Sub

    ''' <summary>
    ''' Returns everything up to and including the last backslash: "C:\a\b.pdf" gives "C:\a\".
    ''' Forward slashes are not looked at.
    ''' </summary>
    Public Function fncGetFolderPath(ByVal strFilePath As String) As String
        'Purpose : To return FolderPath from the FilePath
        'Assumes that no folder has .*** names
        '---------------------------------------------------
        '                             ''' entry point for old method '''
        'Handles backslash (\) where .*** is part of folder name
        '---------------------------------------------------=

        '<---- No User Editable Variables in this function ----------->
        On Error Resume Next
        Dim i As Integer

        For i = Len(strFilePath) To 0 Step -1

            If Mid(strFilePath, i, 1) = "\" Or Mid(strFilePath, i, 1) = "/" Then
                Exit For
            End If

        Next

        Err.Clear()

        fncGetFolderPath = Left(strFilePath, i)
    End Function

    ''' <summary>
    ''' Either slash ends the name; input without any slash comes back whole.
    ''' </summary>
    Public Function fncGetFileName(ByVal strFullPath As String) As String
        '<-------------------------------------------------------------->
        'Purpose : To return the file name from the full path
        '<-------------------------------------------------------------->
        On Error GoTo L0

        'No user editable variables in the function----------------
        Dim i As Integer
        Dim strName As String

        strName = strFullPath
        For i = Len(strFullPath) To 1 Step -1
            If Mid(strFullPath, i, 1) = "\" Or Mid(strFullPath, i, 1) = "/" Then
                strName = Microsoft.VisualBasic.Mid(strFullPath, i + 1)
                Exit For
            End If
        Next
        fncGetFileName = strName
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.fncGetFileName")
    End Function

    Function RemoveDiacritics(ByVal s As String) As String
        On Error GoTo L0
        ' FormD splits letters from their accents, "é" into "e" plus a combining mark, so dropping
        ' non-spacing marks leaves the base letter. The result is not recomposed.
        Dim normalized As String = s.Normalize(System.Text.NormalizationForm.FormD)
        Dim sb As New System.Text.StringBuilder()

        Dim i As Integer

        For i = 0 To normalized.Length - 1
            Dim c As Char = normalized(i)
            If System.Globalization.CharUnicodeInfo.GetUnicodeCategory(c) <> System.Globalization.UnicodeCategory.NonSpacingMark Then
                sb.Append(c)
            End If
        Next

        Return sb.ToString()
        Exit Function

L0:
        Err.Clear()
        ' Any failure, including a Nothing input, returns the input unchanged.
        Return s
    End Function

    Public Function GetFolderNameFromPath(ByVal strFolderPathTemp As String) As String
            'Purpose : Get folder name from path
            'No user editable variables in the function----------------

            On Error Resume Next
            Dim strFolderPath As String
            Dim lngPlace As Long
            strFolderPath = fncClearEndSlash(strFolderPathTemp)
            ' Works on the path with any trailing slash removed: "C:\a\b\" gives "b"; with no
            ' backslash the whole string is returned.
            lngPlace = Math.Max(InStrRev(strFolderPath, "\"), InStrRev(strFolderPath, "/"))
            strFolderPath = Microsoft.VisualBasic.Right(strFolderPath, Len(strFolderPath) - lngPlace)
            Err.Clear()
            GetFolderNameFromPath = strFolderPath

        End Function

    Public Function GetCuluturedDate(strDateString As String) As DateTime
        'Purpose:
        'This function is used to get the date in culture format. Its very important as the replication may be happening between
        'two systems with different date formats i.e. let's say US (M/d/yyyy) and Dutch (d-M-yyyy)
        On Error GoTo L1

        Dim dtSpecified As Date

        ' An empty string returns the default Date value without reporting an error.
        If strDateString = "" Then
            Exit Function
        End If
        On Error Resume Next
        ' CDate parses with the current culture first; only when that fails are the explicit
        ' patterns below tried.
        dtSpecified = CDate(strDateString)

        If Err.Number <> 0 Then
            'Is not in calendar type format
            Err.Clear()

            ' Errors are routed back to the handler here so a failure in reading the culture
            ' patterns is reported and not skipped.
            On Error GoTo L1

            ''Get the current date format
            Dim strCurrentDateFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
            ''If its blank use a default format
            If strCurrentDateFormat = vbNullString Then
                strCurrentDateFormat = "M/d/yyyy"
            End If

            Dim strCurrentDateTimeFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern

            If strCurrentDateTimeFormat = vbNullString Then
                strCurrentDateTimeFormat = "h:mm:ss tt"
            End If

            Dim strFullDateTimeFormat As String = strCurrentDateFormat & " " & strCurrentDateTimeFormat

            On Error Resume Next
            ' The pattern comes from the current culture but is parsed with the invariant info, so
            ' "/" and ":" in the pattern match those literal characters. For Dutch "d-M-yyyy" plus
            ' "HH:mm:ss" the full pattern is "d-M-yyyy HH:mm:ss".
            dtSpecified = Date.ParseExact(strDateString, strFullDateTimeFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If Err.Number <> 0 Then
                'Is not in culture specified format
                Err.Clear()
                On Error GoTo L1
                ' Last try is the date pattern alone; if that also fails, control goes to L1 and
                ' the function returns the default Date value.
                dtSpecified = Date.ParseExact(strDateString, strCurrentDateFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

        End If

        GetCuluturedDate = dtSpecified
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetCuluturedDate")
    End Function

    ''' <summary>
    ''' iLength is ByRef but never changed; zero or less gives an empty string.
    ''' </summary>
    Function GenerateRandomString(ByRef iLength As Integer) As String

        On Error GoTo L0
        ' A new Random per call is seeded from the system tick count, so calls made within the
        ' same tick return the same string.
        Dim rdm As New System.Random
        Dim allowableChars() As Char = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLOMNOPQRSTUVWXYZ0123456789".ToCharArray()
        Dim sResult As String = ""
        For i = 0 To iLength - 1
            sResult += allowableChars(rdm.[Next](0, allowableChars.Length))
        Next

        Return sResult
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GenerateRandomString")

    End Function

    Function DeleteFolderRobust(folderPath As String) As Boolean
        Dim success As Boolean = False
        Try
            ' Recursive delete; a locked or read-only file raises, the function returns False, and
            ' whatever was removed before that stays removed.
            If Directory.Exists(folderPath) Then
                ' Directory.Delete can throw exceptions if the directory or its contents
                ' are in use or if read-only attributes are set on any file within.
                ' The 'recursive' parameter set to True will delete all subdirectories and files.
                Directory.Delete(folderPath, True)
                success = True
            End If
        Catch ioEx As IOException
            ' Handle exceptions like the directory being in use
        Catch uaEx As UnauthorizedAccessException
            ' Handle exceptions where you don't have permission
        Catch ex As Exception
            ' Handle other exceptions
        End Try
        Return success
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

    ''' <summary>
    ''' Removes the listed characters, "&amp;" included. Other characters such as quotes are kept.
    ''' </summary>
    Public Function GetValidFileName(strFileName As String) As String
20:     On Error Resume Next
30:     Dim strRes As String = strFileName
40:     strRes = Replace(strRes, "\", "")
50:     strRes = Replace(strRes, "/", "")
60:     strRes = Replace(strRes, "?", "")
70:     strRes = Replace(strRes, ":", "")
80:     strRes = Replace(strRes, "|", "")
90:     strRes = Replace(strRes, "*", "")
100:    strRes = Replace(strRes, "<", "")
110:    strRes = Replace(strRes, ">", "")
120:    strRes = Replace(strRes, "&", "")
130:    Err.Clear()
140:    Return strRes
    End Function

    ''' <summary>The program's temp folder (in the user's temp), made when missing; subEnd removes it.</summary>
    Public Function GetWindowsTempSubFolder() As String
10:     On Error GoTo L0
20:     Dim strFolder As String = Path.Combine(Path.GetTempPath(), "PeldeNor-" & APP_CODE)
30:     If Not Directory.Exists(strFolder) Then Directory.CreateDirectory(strFolder)
40:     If Not dicTempfolders.Contains(strFolder) Then dicTempfolders.Add(strFolder)
50:     GetWindowsTempSubFolder = strFolder
60:     Exit Function
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetWindowsTempSubFolder")
    End Function

    ''' <summary>A path of that name in the program's temp folder.</summary>
    Public Function GetTempFile(strName As String) As String
        Return Path.Combine(GetWindowsTempSubFolder(), strName)
    End Function

    ''' <summary>Removes the temp files and folders of this run (dicTempfolders).</summary>
    Public Sub ClearDeleteCacheFolders()
        On Error Resume Next
        For Each strKey As String In dicTempfolders
            If File.Exists(strKey) Then DeleteFileIOWithoutConfirmation(strKey) Else DeleteFolderRobust(strKey)
        Next
        dicTempfolders.Clear()
        Err.Clear()
    End Sub

    ''' <summary>Temporary files and folders removed at the end (ClearDeleteCacheFolders).</summary>
    Public dicTempfolders As New List(Of String)

    ''' <summary>The program's own temp folder (as GetWindowsTempSubFolder).</summary>
    Public Function GetWindowsTempPTPCSubFolder() As String
        Return GetWindowsTempSubFolder()
    End Function

    ''' <summary>The path without its extension, whatever the extension is: "C:\a\Mail.msg" gives "C:\a\Mail".</summary>
    Public Function GetFilePathWithoutExtensionGeneric(ByVal strFile As String) As String
        On Error Resume Next
        Dim strExt As String = Path.GetExtension(strFile)
        GetFilePathWithoutExtensionGeneric = If(strExt = "", strFile, strFile.Substring(0, strFile.Length - strExt.Length))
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

    ''' <summary>False for dates that are not set (year 1 and below) or the MAPI "none" dates (1899, 4501).</summary>
    Public Function IsValidDate(dtDate As Date) As Boolean
        Select Case Year(dtDate)
            Case Is <= 1, 1899, 4501
                Return False
        End Select
        Return True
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

    Public Function GetFileNameWithoutExtension(ByVal strFileName As String) As String
        On Error GoTo L0

        ' Short form of fncGetFileName

        Dim name As String = fncGetFileName(strFileName)
        ' A path ending in a slash has no file name, so the whole input is used instead.
        If name = "" Then name = strFileName

        Dim lastDotIndex As Long = InStrRev(name, ".")

        If lastDotIndex > 0 Then
            ' Only the last dot is cut: "C:\x\a.b.pdf" gives "a.b".
            name = Microsoft.VisualBasic.Left(name, lastDotIndex - 1)
        End If
        Return name
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNameWithoutExtension")

    End Function

End Module
