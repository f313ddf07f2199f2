''' <summary>
''' File, path and progress helpers of the Gmail to PDF Converter.
''' </summary>
Public Module mFileHandling

    ''' <summary>
    ''' Progress sent by the list loaders through ReportProgress: the text and the count it runs to.
    ''' </summary>
    Public Structure ProgressDialogUpdate
        Dim Text As String
        Dim Maximum As Integer

        Public Sub New(ByVal text As String, ByVal max As Integer)
            Me.Text = text
            Me.Maximum = max
        End Sub
    End Structure

    ''' <summary>
    ''' Progress sent by the exports to fProgress: the text, the count it runs to, which bar it
    ''' moves (folder, e-mail or attachment), and the account and e-mail captions (empty = keep).
    ''' </summary>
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

        Public Sub New(ByVal text As String, ByVal max As Integer, ByVal bar As eStatusBar, ByVal strPstName As String, ByVal strEmailName As String)
            Me.Text = text
            Me.Maximum = max
            Me.InnerProgressBar = bar
            Me.PstName = strPstName
            Me.EmailName = strEmailName
        End Sub
    End Structure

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

    Public Function GetAppFolderPath() As String
            'Purpose : Get application folder path
            On Error GoTo L0

            Dim strFolderPath As String

            'No user editable variables in the function----------------
            ' Location is a plain local path on every platform (a CodeBase URL loses the root "/").
            strFolderPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

            GetAppFolderPath = strFolderPath
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetAppFolderPath")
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


    Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        Dim KeyAscii As Integer = Asc(KeyChar)
        ' Allows only digits 48 to 57 and backspace 8; any other key is blanked.
        If ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 Then KeyChar = ""
        Err.Clear()
    End Sub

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
    ''' Human-readable size: 512 gives "512 B", 2048 gives "2 KB", 3145728 gives "3 MB" (one decimal
    ''' below 10 of a unit, e.g. "1.5 MB").
    ''' </summary>
    Public Function GetSizeReadable(ByVal lngBytes As Long) As String
10:     On Error GoTo L0
20:     Dim arrUnits() As String = {"B", "KB", "MB", "GB", "TB"}
30:     Dim dblSize As Double = lngBytes
40:     Dim intUnit As Integer = 0
50:     Do While dblSize >= 1024 And intUnit < arrUnits.Length - 1
60:         dblSize = dblSize / 1024
70:         intUnit += 1
80:     Loop
90:     If intUnit = 0 Then Return lngBytes & " B"
100:    If dblSize < 10 Then Return Format(dblSize, "0.#") & " " & arrUnits(intUnit)
110:    Return Format(dblSize, "0") & " " & arrUnits(intUnit)
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetSizeReadable")
    End Function


    ''' <summary>
    ''' Creates below strDestinationFolder one folder for each part of strFolderPath (account, then
    ''' the IMAP folder levels), with characters a file name cannot hold replaced, and returns the
    ''' deepest one: "me@x.com\Work\2020" under "D:\out" gives "D:\out\me@x.com\Work\2020".
    ''' </summary>
    Public Function CreateFileFolderBasedOnMapiFolderPath(ByVal strFolderPath As String, ByVal strDestinationFolder As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = fncClearEndSlash(strDestinationFolder)
30:     For Each strPart As String In Split(Replace(strFolderPath, "/", "\"), "\")
40:         strPart = GetValidWindowsFileName(strPart)
50:         If strPart <> "" Then strResult = strResult & "\" & strPart
60:     Next
70:     If Not Directory.Exists(strResult) Then Directory.CreateDirectory(strResult)
80:     Return strResult
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.CreateFileFolderBasedOnMapiFolderPath")
    End Function



    ''' <summary>
    ''' A free path for a file about to be saved: the path itself, or when a file of that name
    ''' exists, the path with a three-digit counter added (GetFileNamePathWithoutOverwriting).
    ''' </summary>
    Public Function GetFileNamePathAfterOverwritePolicy(ByVal strSavedFilePath As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim pstrInputFile As String = strSavedFilePath
30:     If My.Computer.FileSystem.FileExists(pstrInputFile) Then
40:         pstrInputFile = GetFileNamePathWithoutOverwriting(pstrInputFile)
50:     End If
60:     Return pstrInputFile
ErrorHandler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mFileHandling.GetFileNamePathAfterOverwritePolicy")
    End Function

    ''' <summary>
    ''' Characters a Windows file name cannot hold (\ / : * ? " &lt; &gt; | and control characters)
    ''' become "_"; the name is trimmed. "Re: a/b" gives "Re_ a_b".
    ''' </summary>
    Public Function GetValidWindowsFileName(ByVal strName As String) As String
10:     On Error GoTo L0
20:     Dim strResult As String = strName & ""
30:     For Each c As Char In "\/:*?""<>|"
40:         strResult = Replace(strResult, c, "_")
50:     Next
60:     For intChar As Integer = 0 To 31
70:         strResult = Replace(strResult, ChrW(intChar), "_")
80:     Next
90:     Return Trim(strResult)
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetValidWindowsFileName")
    End Function

    ''' <summary>
    ''' Cuts a full path (without extension) to 200 characters, so that a counter and the
    ''' extension still fit within the Windows path limit.
    ''' </summary>
    Public Function GetTruncatedFullFilePath200(ByVal strFilePath As String) As String
10:     On Error GoTo L0
20:     If Len(strFilePath) <= 200 Then Return strFilePath
30:     Return Left(strFilePath, 200)
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetTruncatedFullFilePath200")
    End Function


    ' ---- Helpers of the PDF export, as the PDF Organizer (096), FileToPDF helper (081) and Gmail to MBOX (050) have them ----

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

    Public Function GetFileName25characters(ByVal strFileName As String) As String
        On Error GoTo L0     'Purpose : To get file name 25 characters truncated
        'No user editable variables in the function----------------

        Dim strName As String
        strName = ""

        If Len(strFileName) > 25 Then
            strName = Microsoft.VisualBasic.Left(strFileName, 25)
        Else
            strName = strFileName
        End If

        GetFileName25characters = strName
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName25characters")
    End Function

    Public Function GetFileName50characters(ByVal strFileName As String) As String
            'Purpose : To get file name 50 characters truncated
            'No user editable variables in the function----------------
            On Error GoTo L0
            Dim strName As String
            strName = ""

            ' Keeps at most the first 95 characters, with no marker added.
            If Len(strFileName) > 95 Then
                strName = Microsoft.VisualBasic.Left(strFileName, 95)
            Else
                strName = strFileName
            End If

            GetFileName50characters = strName
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName50characters")

    End Function

    Function GetFilePathWithoutExtensionGeneric(ByVal strFileName As String) As String
        On Error GoTo L0

        Dim name As String = strFileName
        Dim lastDotIndex As Integer = InStrRev(name, ".")

        If lastDotIndex > 0 Then
            name = Microsoft.VisualBasic.Left(name, lastDotIndex - 1)
        End If

        Return name
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFilePathWithoutExtensionGeneric")

    End Function

    Function GetWindowsTempPTPCFolder() As String

        Dim strTempEpoFolder As String = ""

        On Error GoTo L0
        ' Returns %TEMP%\APOW\ with a trailing backslash and creates it when missing; this is the
        ' folder IsTempFolder and the random subfolders use.
        strTempEpoFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\APOW\"

        If My.Computer.FileSystem.DirectoryExists(strTempEpoFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(strTempEpoFolder)
        End If

            GetWindowsTempPTPCFolder = strTempEpoFolder

            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetWindowsTempEpoFolder")

    End Function

    Public Function SafeFileDelete(ByVal FileName As String) As Boolean
        Dim intCodePoint As Integer = 10
        If My.Computer.FileSystem.FileExists(FileName) = True Then
            intCodePoint = 20
            For index As Integer = 1 To 5
                intCodePoint = 30
                Try
                    intCodePoint = 40
                    ' DeleteFileIOWithoutConfirmation catches its own exceptions and returns
                    ' False, so a failed delete leaves the loop at once rather than going to the
                    ' Catch and its one-second retry.
                    If DeleteFileIOWithoutConfirmation(FileName) Then
                        Return True
                    End If
                    intCodePoint = 50
                    Exit For
                Catch ex As Exception
                    intCodePoint = 70
                    If index = 5 Then
                        intCodePoint = 80
                        intCodePoint = 90
                    Else
                        intCodePoint = 100
                        System.Threading.Thread.Sleep(1000)
                        intCodePoint = 110
                    End If
                    intCodePoint = 120
                End Try
                intCodePoint = 130
            Next
            intCodePoint = 140
        End If
        intCodePoint = 150
        ' Past the loop the result is whether the file still exists, so here True means the file
        ' is still on disk; only the early return above means a successful delete.
        Return My.Computer.FileSystem.FileExists(FileName)
    End Function

    Public Function SafeFileRename(ByVal FileName As String, ByVal strFinalPDFName As String) As Boolean
        Dim intCodePoint As Integer
        If FileName <> strFinalPDFName Then
            intCodePoint = 10
            If My.Computer.FileSystem.FileExists(FileName) = True Then
                intCodePoint = 20
                For index As Integer = 1 To 5
                    intCodePoint = 30
                    Try
                        ' RenameFile takes only the new name, not a path, so strFinalPDFName must
                        ' be a bare file name; the file stays in its own folder.
                        My.Computer.FileSystem.RenameFile(FileName, strFinalPDFName)
                        intCodePoint = 50
                        Exit For
                    Catch ex As Exception
                        intCodePoint = 70
                        If index = 5 Then
                            intCodePoint = 80
                            intCodePoint = 90
                        Else
                            intCodePoint = 100
                            System.Threading.Thread.Sleep(1000)
                            intCodePoint = 110
                        End If
                        intCodePoint = 120
                    End Try
                    intCodePoint = 130
                Next
                intCodePoint = 140
            End If
        End If
        intCodePoint = 150
        ' The result is whether the source path still exists, so False means the rename went
        ' through or the source was never there.
        Return My.Computer.FileSystem.FileExists(FileName)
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

    Public Function GetFileSizeFromBytes(ByVal BytesCaller As ULong) As String
        Try
            ' Binary units of 1024, formatted with the current culture: 1536 gives "1.50 KB", 500
            ' gives "500.00 bytes".
            Select Case BytesCaller
                Case Is >= 1099511627776   'terabyte
                    Return FormatNumber(BytesCaller / 1099511627776, 2) & " TB"
                Case 1073741824 To 1099511627775  'gigabyte
                    Return FormatNumber(BytesCaller / 1073741824, 2) & " GB"
                Case 1048576 To 1073741823   'megabyte
                    Return FormatNumber(BytesCaller / 1048576, 2) & " MB"
                Case 1024 To 1048575   'kilobyte
                    Return FormatNumber(BytesCaller / 1024, 2) & " KB"
                Case 0 To 1023   'bytes
                    Return FormatNumber(BytesCaller, 2) & " bytes"
                Case Else
                    Return ""
            End Select
        Catch
            Return ""
        End Try
    End Function

    Public Function GetValidWindowsFileNameReplaceWithUnderscore(ByVal strRawFileName As String) As String

        '**Purpose : To make the FileName Windows compatible

        On Error Resume Next

        'No user editable variables in the function----------------

        Dim strFileName As String
        ' Same order as GetValidWindowsFileName: \, / and : already became "-", and the double
        ' quote becomes "_" before the later """" removal, which therefore finds none. "a?b&c"
        ' gives "a_b_c".
        strFileName = ReplaceNameWithValidSymbols(strRawFileName)

        strFileName = Replace(strFileName, "?", "_")
        strFileName = Replace(strFileName, "/", "_")
        strFileName = Replace(strFileName, "\", "_")
        strFileName = Replace(strFileName, "*", "_")
        strFileName = Replace(strFileName, "<", "_")
        strFileName = Replace(strFileName, ">", "_")
        strFileName = Replace(strFileName, "|", "_")
        strFileName = Replace(strFileName, Chr(34), "_")
        strFileName = Replace(strFileName, "'", "_")
        strFileName = Replace(strFileName, vbTab, " ")
        strFileName = Replace(strFileName, "&", "_")
        strFileName = Replace(strFileName, """", "")

        If strFileName = "" Then
            strFileName = GetRandom(100000, 999999)
        End If

        Err.Clear()
        GetValidWindowsFileNameReplaceWithUnderscore = strFileName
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
            lngPlace = InStrRev(strFolderPath, "\")
            strFolderPath = Microsoft.VisualBasic.Right(strFolderPath, Len(strFolderPath) - lngPlace)
            Err.Clear()
            GetFolderNameFromPath = strFolderPath

        End Function

    ''' <summary>
    ''' Uses the last occurrence. For "a/b/c" with "/", X = 4 and 5 - 4 - 1 + 1 = 1, so the result
    ''' is "c".
    ''' </summary>
    Public Function GetContentAfterPhrase(ByVal sContent As String, ByVal sPhrase As String) As String
10:     On Error GoTo ErrorHandler
20:     Dim X As Integer
30:     GetContentAfterPhrase = sContent
40:     X = InStrRev(LCase(sContent), LCase(sPhrase))
50:     If X > 0 Then
60:         GetContentAfterPhrase = Right(sContent, Len(sContent) - X - Len(sPhrase) + 1)
70:     End If
80:     Exit Function
ErrorHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentAfterPhrase")
        GetContentAfterPhrase = Nothing
    End Function

    ''' <summary>
    ''' Takes the last occurrence of sPhrase1 but the first occurrence of sPhrase2, counted from the
    ''' start. When sPhrase2 is missing, or first appears before the end of that last sPhrase1, the
    ''' whole content is returned unchanged. Matching ignores case.
    ''' </summary>
    Public Function GetContentBetweenTwoPhrasesRev(ByVal sContent As String, ByVal sPhrase1 As String, ByVal sPhrase2 As String) As String
10:     On Error GoTo ErrorHandler
        Dim X As Integer
        Dim Y As Integer
        Dim k As Integer
20:     GetContentBetweenTwoPhrasesRev = sContent

60:     X = InStrRev(LCase(sContent), LCase(sPhrase1))
70:     If X > 0 Then
80:         X = X + Len(sPhrase1)
90:         Y = InStr(LCase(sContent), LCase(sPhrase2))
100:        k = Y - X
110:        If k >= 0 Then
120:            GetContentBetweenTwoPhrasesRev = Mid(sContent, X, k)
130:        End If
140:    End If
150:    Exit Function
ErrorHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "ShellInfo.GetContentBetweenTwoPhrasesRev")
        GetContentBetweenTwoPhrasesRev = Nothing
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
    ''' Removes the square brackets of a Gmail name: "[Gmail]" gives "Gmail", "Inbox (12)" stays.
    ''' </summary>
    Public Function RemoveBracketsFromName(ByVal strName As String) As String
10:     On Error GoTo L0
20:     Return Replace(Replace(strName & "", "[", ""), "]", "")
L0:
30:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.RemoveBracketsFromName")
    End Function

    ''' <summary>
    ''' Keeps at most 250 characters of a path (without extension), so that ".mbox" and a counter
    ''' still fit in the 260-character path limit.
    ''' </summary>
    Public Function GetFileName250characters(ByVal strFileName As String) As String
10:     On Error GoTo L0
20:     If Len(strFileName) > 250 Then Return Left(strFileName, 250)
30:     Return strFileName
L0:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName250characters")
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


End Module
