''' <summary>
''' File, path and progress helpers of the IMAP to EML Converter.
''' </summary>
Public Module mFileHandling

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

    ''' <summary>Temporary files and folders that ClearDeleteCacheFolders deletes.</summary>
    Public dicTempfolders As New List(Of String)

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

End Module
