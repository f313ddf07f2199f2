' Provides the shared file, path and process helpers: string functions that split, clean, shorten
' and re-suffix paths, functions that create working folders under the user's temp and Documents
' folders, retrying copy, rename and delete wrappers, and process lookups and launches. The path
' helpers build on each other: fncGetFolderPath and fncGetFileName split at the last slash,
' fncClearEndSlash lets callers rejoin a folder with exactly one backslash, and the extension
' functions split at the last dot. Higher-level functions such as
' GetFileNamePathWithoutOverwriting, GetXSubFolder and GetTruncatedFullFilePath are compositions
' of these. The temp helpers are layered: GetWindowsTempPTPCFolder makes the APOW root,
' GetWindowsTempEpoSubFolder adds a random subfolder beneath it, and CopyFileToTempFolder copies
' into that subfolder. Most functions use On Error GoTo to send runtime errors to
' subGlobalErrorHandler, and then return their type's default value (Nothing for strings).
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security
Imports System.Runtime.InteropServices
Imports System.Net

Public Module mFileHandling

#Region "TO Be Purged"

    ''' <summary>
    ''' Pairs a status text with a maximum value; the constructor fills both fields.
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
    ''' Carries the same text and maximum as ProgressDialogUpdate, plus a flag that the constructor
    ''' copies from InnerBar.
    ''' </summary>
    Public Structure ControlWithText
        Dim Text As String
        Dim Maximum As Integer
        Dim InnerProgressBar As Boolean

        Public Sub New(ByVal text As String, ByVal max As Integer, ByVal InnerBar As Boolean)
            Me.Text = text
            Me.Maximum = max
            Me.InnerProgressBar = InnerBar
        End Sub
    End Structure
#End Region

    ''' <summary>
    ''' Returns the given path unchanged when no file exists there; otherwise it appends a
    ''' zero-padded counter to the bare name until a free path is found. Example: with
    ''' C:\out\report.pdf present, the result is C:\out\report001.pdf, or C:\out\report002.pdf if
    ''' that one also exists. The number is joined straight onto the name with no separator. Past
    ''' 999 it is no longer padded (report1000.pdf). If an error occurs, the handler runs and the
    ''' caller receives Nothing.
    ''' </summary>
    Public Function GetFileNamePathWithoutOverwriting(ByVal strSavedFilePath As String) As String
        'Purpose : This function is used to check for pdf output file and if it already exists then
        '        : it appends a number x such that path_x.pdf never overwrites a file

        On Error GoTo L0

        'No user editable variables in the function----------------
        Dim strPath As String
        strPath = strSavedFilePath
        Dim strExtension As String
        ' The dot is re-added only when an extension exists, so a name without one never gains a
        ' trailing dot.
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
        ' Folder, bare name and extension are taken once from the original path, so every
        ' candidate differs only in the counter. The counter never piles up onto an earlier
        ' suffix.
        strFileName = GetFileNameWithoutExtension(strSavedFilePath)

        ' The first test is on the caller's own path; the counter only comes into play once that
        ' path is taken.
        Do While My.Computer.FileSystem.FileExists(strPath) = True
            i = i + 1
            strNumber = CStr(i)
            ' Pads to three digits, so 1 becomes 001 and 42 becomes 042.
            If Len(strNumber) = 1 Then
                strNumber = "00" & strNumber
            ElseIf Len(strNumber) = 2 Then
                strNumber = "0" & strNumber
            End If
            ' fncGetFolderPath keeps the trailing separator, so it is removed here before exactly
            ' one backslash is added back.
            strPath = fncClearEndSlash(strFolderPath) & "\" & strFileName & strNumber & strExtension
        Loop
        GetFileNamePathWithoutOverwriting = strPath
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNamePathWithoutOverwriting")
    End Function

    ''' <summary>
    ''' Chooses black or white text for a background using the weighted brightness 0.299R + 0.587G +
    ''' 0.114B. Black is returned when that brightness is above 150, because 255 minus it minus 105
    ''' is then negative. Example: yellow (255,255,0) gives about 226, so black; navy (0,0,128)
    ''' gives about 15, so white.
    ''' </summary>
    Public Function IdealTextColor(bg As Color) As Color
        On Error Resume Next
        Dim nThreshold As Integer = 105
        Dim nBackgroundThresh As Integer = Convert.ToInt32(((bg.R * 0.299) + (bg.G * 0.587) + (bg.B * 0.114)))

        Dim fgColor As Color
        If (255 - nBackgroundThresh) - nThreshold < 0 Then
            fgColor = Color.Black
        Else
            fgColor = Color.White
        End If
        Return fgColor
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns a new random Guid in its default ToString form: lowercase hex groups separated by
    ''' hyphens.
    ''' </summary>
    Public Function GenerateGUID() As String
        On Error GoTo L0

        Dim g As Guid = Guid.NewGuid()
        GenerateGUID = g.ToString()

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GenerateGUID")
    End Function
    Public Function ComputerName() As String
        Return System.Net.Dns.GetHostName
    End Function
    ''' <summary>
    ''' Resolves the local host name through DNS and returns the first entry of the resulting
    ''' address list. If the list is empty, indexing it fails, the error goes to the handler, and
    ''' Nothing is returned.
    ''' </summary>
    Public Function IPAddress() As String
        On Error GoTo L0
        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName()
        Dim strIPAddress As String
        strIPAddress = System.Net.Dns.GetHostByName(strHostName).AddressList(0).ToString
        Return strIPAddress
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IPAddress")
    End Function
    Public Function ComputerUserName() As String
        Return Environment.UserName
    End Function
    ''' <summary>
    ''' GetProcessesByName matches the process name without its .exe suffix. Each match is killed
    ''' and waited on before the next one. The first error (for example, a process that cannot be
    ''' killed) jumps to the handler, so any later matches are left running.
    ''' </summary>
    Public Sub KillAllProcesses(ByVal AppName As String)
        On Error GoTo L0

        Dim objProcess() As Process

        objProcess = Process.GetProcessesByName(AppName)
        For i As Integer = 0 To objProcess.Count - 1
            objProcess(i).Kill()
            objProcess(i).WaitForExit()
        Next
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.KillAllProcesses")
    End Sub

    ''' <summary>
    ''' Behaves the same as IPAddress: the first DNS address of the local host, or Nothing after the
    ''' handler runs.
    ''' </summary>
    Public Function GetIPAddress() As String

        On Error GoTo L0

        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName()
        Dim strIPAddress As String
        strIPAddress = System.Net.Dns.GetHostByName(strHostName).AddressList(0).ToString

        GetIPAddress = strIPAddress

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetIPAddress")
    End Function
    ''' <summary>
    ''' Returns the DEO folder under the user's temp folder, with a trailing backslash, creating it
    ''' first when it is missing.
    ''' </summary>
    Public Function GetWindowsTempEpoFolder() As String

        Dim strTempEpoFolder As String = ""

        'No user editable variables in the function----------------
        'End of No user editable variables in the function--------

        On Error GoTo L0
        strTempEpoFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\DEO\"

        If My.Computer.FileSystem.DirectoryExists(strTempEpoFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(strTempEpoFolder)
        End If

        GetWindowsTempEpoFolder = strTempEpoFolder

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetWindowsTempEpoFolder")
    End Function

    ''' <summary>
    ''' Turns text into a Date in up to three attempts. First CDate under the current culture, then
    ''' an exact parse with the culture's short date and long time patterns joined by a space, then
    ''' an exact parse with the short date pattern alone. An empty input returns the default Date
    ''' without parsing.
    ''' </summary>
    Public Function GetCuluturedDate(strDateString As String) As DateTime
        'Purpose:
        'This function is used to get the date in culture format. Its very important as the replication may be happening between
        'two systems with different date formats i.e. let's say US (M/d/yyyy) and Dutch (d-M-yyyy)
        On Error GoTo L1

        Dim dtSpecified As Date

        If strDateString = "" Then
            Exit Function
        End If
        ' Resume Next lets a failed CDate set Err instead of jumping to L1, so the later parse
        ' attempts can still run.
        On Error Resume Next
        dtSpecified = CDate(strDateString)

        If Err.Number <> 0 Then
            'Is not in calendar type format
            Err.Clear()

            ' The handler is re-armed so that an error while reading the culture patterns goes to
            ' L1.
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
            ' The patterns come from the current culture, but the format provider is the invariant
            ' one, so a "/" in the pattern matches a literal slash in the text.
            dtSpecified = Date.ParseExact(strDateString, strFullDateTimeFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            If Err.Number <> 0 Then
                'Is not in culture specified format
                Err.Clear()
                ' The last attempt runs under GoTo L1, so text that matches none of the three
                ' forms reaches the handler and the caller gets the default Date.
                On Error GoTo L1
                dtSpecified = Date.ParseExact(strDateString, strCurrentDateFormat, System.Globalization.DateTimeFormatInfo.InvariantInfo)
            End If

        End If

        GetCuluturedDate = dtSpecified
        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetCuluturedDate")
    End Function

    ''' <summary>
    ''' Removes a single trailing forward or back slash, so callers can append one backslash and
    ''' never produce a doubled separator. Example: C:\a\ gives C:\a, while C:\a is returned as is.
    ''' </summary>
    Public Function fncClearEndSlash(ByVal strPath As String) As String
        'Purpose : To reture a path with or without a slash
        'and escape for unwanted errors
        On Error Resume Next


        'No user editable variables in the function----------------
        Dim strFolder As String
        strFolder = ""
        'End of No user editable variables in the function--------

        If Right(strPath, 1) = "/" Or Right(strPath, 1) = "\" Then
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
            strFolderPath = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
            strFolderPath = Replace(strFolderPath, "file:///", "")
            strFolderPath = Replace(strFolderPath, "/", "\")
            strFolderPath = fncGetFolderPath(strFolderPath)

            GetAppFolderPath = strFolderPath
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetAppFolderPath")
    End Function

    ''' <summary>
    ''' Starts strApp.exe with the strCommand arguments. It looks in strPath when one is given and
    ''' the exe is there, and otherwise in the application folder. Resume Next is active throughout,
    ''' so a missing exe or a failed start produces no error for the caller.
    ''' </summary>
    Public Sub subExecute(ByVal strApp As String, ByVal strCommand As String, Optional ByVal strPath As String = "")
        On Error Resume Next
        Dim strExecutablePath As String
        strExecutablePath = ""

        Dim strAppAutoPath As String
        strAppAutoPath = GetAppFolderPath()

        If strPath <> "" Then

            strExecutablePath = fncClearEndSlash(strPath) & "\" & strApp & ".exe"
            ' A supplied folder that lacks the exe does not fail the call; the application folder
            ' is used instead.
            If My.Computer.FileSystem.FileExists(strExecutablePath) = False Then
                strExecutablePath = fncClearEndSlash(strAppAutoPath) & "\" & strApp & ".exe"
            End If

        Else

            strExecutablePath = fncClearEndSlash(strAppAutoPath) & "\" & strApp & ".exe"

        End If

        System.Diagnostics.Process.Start(strExecutablePath, strCommand)

        Err.Clear()
        Exit Sub
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.subExecute")
    End Sub

    ''' <summary>
    ''' Passes the target and its parameters to Process.Start; if the start fails, the handler runs.
    ''' </summary>
    Public Sub ExecuteShell(ByVal strFileorURL As String, Optional ByVal strParameters As String = "")
            'Purpose : Execute the command line code locally

            On Error GoTo L0
            System.Diagnostics.Process.Start(strFileorURL, strParameters)

            Exit Sub
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.ExecuteShell")
    End Sub

    ''' <summary>
    ''' Returns the last segment of a backslash path, ignoring one trailing slash. Example:
    ''' C:\Docs\Reports\ gives Reports. With no backslash, InStrRev gives 0 and the whole string is
    ''' returned. Forward slashes are not treated as separators here.
    ''' </summary>
    Public Function GetFolderNameFromPath(ByVal strFolderPathTemp As String) As String
            'Purpose : Get folder name from path
            'No user editable variables in the function----------------

            On Error Resume Next
            Dim strFolderPath As String
            Dim lngPlace As Long
            strFolderPath = fncClearEndSlash(strFolderPathTemp)
            lngPlace = InStrRev(strFolderPath, "\")
            strFolderPath = Microsoft.VisualBasic.Right(strFolderPath, Len(strFolderPath) - lngPlace)
            Err.Clear()
            GetFolderNameFromPath = strFolderPath

        End Function

    ''' <summary>
    ''' Builds a file name that Windows will accept. First \, / and : become hyphens through
    ''' ReplaceNameWithValidSymbols; then the other reserved characters, plus ' and &amp;, are
    ''' removed, and tabs become spaces. Example: "Q3: Sales/Costs?" gives "Q3- Sales-Costs". When
    ''' nothing is left, the value GetRandom returns for the bounds 100000 and 999999 is used, so
    ''' the result is never empty.
    ''' </summary>
    Public Function GetValidWindowsFileName(ByVal strRawFileName As String) As String
        '**Purpose : To make the FileName Windows compatible

        On Error Resume Next

        'No user editable variables in the function----------------

        Dim strFileName As String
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
            strFileName = GetRandom(100000, 999999)
        End If

        Err.Clear()
        GetValidWindowsFileName = strFileName
    End Function

    ''' <summary>
    ''' Keeps at most the first 95 characters, with no marker added; shorter names are returned
    ''' unchanged.
    ''' </summary>
    Public Function GetFileName50characters(ByVal strFileName As String) As String
            'Purpose : To get file name 50 characters truncated
            'No user editable variables in the function----------------
            On Error GoTo L0
            Dim strName As String
            strName = ""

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

    ''' <summary>
    ''' Returns the part after the last "---", in lowercase. pos is moved to the last dash so that
    ''' Right takes only what follows it. Example: "Mail---Invoice.PDF" has the marker at 5, pos
    ''' becomes 7, and Right(18 - 7) gives "invoice.pdf". A name without the marker is returned
    ''' whole, in lowercase.
    ''' </summary>
    Public Function getFileNameWithoutInnerAttachmentSpace(ByVal strFileName As String) As String
        On Error GoTo L0

        'No user editable variables in the function----------------

        Dim strWithoutNameSpace As String
        strWithoutNameSpace = strFileName
        Dim pos As Integer
        pos = 0

        pos = InStrRev(strFileName, "---")

        If pos > 0 Then
            pos = pos + Len("---") - 1
            strWithoutNameSpace = Microsoft.VisualBasic.Right(strFileName, Len(strFileName) - pos)
        End If

        getFileNameWithoutInnerAttachmentSpace = LCase(strWithoutNameSpace)
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.getFileNameWithoutInnerAttachmentSpace")
    End Function

    ''' <summary>
    ''' Names longer than 30 characters are cut to 30 and given "..", so the result can be up to 32
    ''' characters long.
    ''' </summary>
    Public Function GetFileName30characters(ByVal strFileName As String) As String
            'Purpose : To get file name 30 characters truncated
            'No user editable variables in the function----------------
            On Error GoTo L0
            Dim strName As String
            strName = ""

            If Len(strFileName) > 30 Then
                strName = Microsoft.VisualBasic.Left(strFileName, 30) & ".."
            Else
                strName = strFileName
            End If

            GetFileName30characters = strName
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName30characters")
    End Function

    ''' <summary>
    ''' Cuts to 29 characters with no marker added.
    ''' </summary>
    Public Function GetFileName29characters(ByVal strFileName As String) As String
            'Purpose : To get file name 29 characters truncated
            'No user editable variables in the function----------------
            On Error GoTo L0
            Dim strName As String
            strName = ""

            If Len(strFileName) > 29 Then
                strName = Microsoft.VisualBasic.Left(strFileName, 29)
            Else
                strName = strFileName
            End If

            GetFileName29characters = strName
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileName29characters")
    End Function

    ''' <summary>
    ''' Replaces only backslash, forward slash and colon with a hyphen; both GetValidWindowsFileName
    ''' functions call it as their first step.
    ''' </summary>
    Public Function ReplaceNameWithValidSymbols(ByVal strRawName As String) As String
            'Purpose     : To make a string valid name for
            'Return Value: Valid string
            '**! No need to log errors for this function as we don't know about the logfile
            On Error Resume Next
            Dim strName As String
            strName = strRawName

            strName = Replace(strName, "\", "-")
            strName = Replace(strName, "/", "-")
            strName = Replace(strName, ":", "-")
            ReplaceNameWithValidSymbols = strName

            Err.Clear()
        End Function

    ''' <summary>
    ''' Scans backward for the last \ or / and returns everything up to and including it. Example:
    ''' C:\Docs\a.pdf gives C:\Docs\. The separator is kept in the result, which is why callers pass
    ''' it through fncClearEndSlash before rejoining.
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
    ''' Same backward scan as fncGetFolderPath, but only / counts as a separator. Example: a/b/c.txt
    ''' gives a/b/.
    ''' </summary>
    Public Function fncGetFolderPathForwardSlash(ByVal strFilePath As String) As String
            'Purpose : To return FolderPath from the FilePath
            'Assumes that no folder has .*** names
            '---------------------------------------------------
            '                             ''' entry point for old method '''
            'Handles forward slash (/) where .*** is part of folder name
            '---------------------------------------------------=

            '<---- No User Editable Variables in this function ----------->
            On Error Resume Next
            Dim i As Integer

            For i = Len(strFilePath) To 0 Step -1

                If Mid(strFilePath, i, 1) = "/" Then
                    Exit For
                End If

            Next

            Err.Clear()

            fncGetFolderPathForwardSlash = Left(strFilePath, i)
    End Function
    ''' <summary>
    ''' Creates, when missing, the application's folder under the user's Documents folder and its
    ''' WebView2 subfolder. It returns the WebView2 path with a trailing backslash. Both levels are
    ''' checked separately because the inner folder is created only after its parent exists.
    ''' </summary>
    Public Function GetUserAppDataFolder() As String

        Dim strUserApplicationPDFOrganizerFolder As String = ""

        'No user editable variables in the function----------------
        'End of No user editable variables in the function--------

        On Error GoTo L0
        strUserApplicationPDFOrganizerFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.MyDocuments) & "\PeldeNor PDF Organizer\"

        If My.Computer.FileSystem.DirectoryExists(strUserApplicationPDFOrganizerFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(strUserApplicationPDFOrganizerFolder)
            End If
        strUserApplicationPDFOrganizerFolder &= "WebView2\"
        If My.Computer.FileSystem.DirectoryExists(strUserApplicationPDFOrganizerFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(strUserApplicationPDFOrganizerFolder)
            End If

            GetUserAppDataFolder = strUserApplicationPDFOrganizerFolder

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mGlobal.GetUserAppDataFolder")
    End Function
    ''' <summary>
    ''' Returns the text after the last \ or /. A string with no separator is returned whole, and a
    ''' path ending in a separator yields an empty string. The loop stops at position 1, so Mid is
    ''' never called with a zero start.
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

    ''' <summary>
    ''' Returns the text after the last dot, with the dot put back. Examples: archive.tar.gz gives
    ''' .gz, and a name with no dot gives "". For a name ending in a dot the remainder is empty, so
    ''' no lone dot is returned.
    ''' </summary>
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

    ''' <summary>
    ''' Uses the dotless extension, compared case-insensitively. Only jpg, png and gif count, so
    ''' photo.JPG is True while photo.jpeg is False.
    ''' </summary>
    Public Function IsImageFile(filename As String) As Boolean
        On Error GoTo L0

        Dim returnValue As String = ""

        Select Case LCase(GetExtensionNameWithoutDotFromFileName(filename))
            Case "jpg", "png", "gif"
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
    ''' Returns the text after the last dot without the dot; for example, report.pdf.tmp gives tmp.
    ''' With no dot the result is "".
    ''' </summary>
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
    ''' Returns the APOW folder under the user's temp folder, with a trailing backslash, creating it
    ''' when missing. GetWindowsTempEpoSubFolder and IsTempFolder both build on this path.
    ''' </summary>
    Function GetWindowsTempPTPCFolder() As String

        Dim strTempEpoFolder As String = ""

        On Error GoTo L0
        strTempEpoFolder = fncClearEndSlash(My.Computer.FileSystem.SpecialDirectories.Temp) & "\APOW\"

        If My.Computer.FileSystem.DirectoryExists(strTempEpoFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(strTempEpoFolder)
        End If

            GetWindowsTempPTPCFolder = strTempEpoFolder

            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.GetWindowsTempEpoFolder")

    End Function

    ''' <summary>
    ''' Builds a string of iLength characters, each picked by a random index into the array of
    ''' letters and digits. A new Random is made on every call. A length of zero or less returns "".
    ''' iLength is not changed, although it is passed ByRef.
    ''' </summary>
    Function GenerateRandomString(ByRef iLength As Integer) As String

        On Error GoTo L0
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

    ''' <summary>
    ''' Reports whether the given path contains the APOW temp path anywhere. Calling
    ''' GetWindowsTempPTPCFolder also creates that folder if it is missing.
    ''' </summary>
    Function IsTempFolder(ByVal strFolder As String) As Boolean
            'Purpose: The function checks whether the path string is a workflow temp path

            On Error GoTo L0
            'No user editable variables in the function----------------
            Dim strTempFolder As String
            strTempFolder = ""

            Dim blnTemp As Boolean
            blnTemp = False

            strTempFolder = GetWindowsTempPTPCFolder()

            If InStr(strFolder, strTempFolder) > 0 Then
                blnTemp = True
            End If

            'return your result
            IsTempFolder = blnTemp

            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IsTempFolder")
    End Function

    ''' <summary>
    ''' Counts non-overlapping matches, because each search restarts just past the previous hit.
    ''' Example: "aaaa" with "aa" gives 2, not 3. If either string is empty the loop is skipped and
    ''' the result is 0. The loop ends once InStr returns 0.
    ''' </summary>
    Public Function StringCountOccurrences(ByVal strText As String, ByVal strFind As String, Optional ByVal lngCompare As CompareMethod = vbBinaryCompare) As Long
        Dim lngPosition As Long, lngReturn As Long
        If Len(strText) <> 0 AndAlso Len(strFind) <> 0 Then
            lngPosition = 1
            Do
                lngPosition = InStr(lngPosition, strText, strFind, lngCompare)
                If lngPosition > 0 Then
                    lngReturn = lngReturn + 1
                    lngPosition = lngPosition + Len(strFind)
                End If
            Loop While lngPosition <> 0
            StringCountOccurrences = lngReturn
        End If
    End Function
#Region "HTML Processing"

    ''' <summary>
    ''' Collects image URLs from HTML by walking each "&lt;img" in a lowercased copy of the body.
    ''' For each one it finds the src attribute in double or single quotes and keeps the text
    ''' between the quotes, but only when that text contains "/siteassets/lists/". Kept URLs are
    ''' lowercase and joined with CrLf. A body without "&lt;img" returns Nothing rather than "".
    ''' </summary>
    Public Function GetAllImagesUrlsFromHTML(ByVal strBody As String) As String
        'Purpose: To get all image file names linked in images from html content
        Dim lngTotalImages As Long
        Dim intPointerToBegin As Integer
        Dim lngIndex As Long
        Dim intPointerToProcess As Integer
        Dim strImageUrl As String
        Dim intStartPos As Integer
        Dim intEndPos As Integer
        Dim strAllImages As String = ""
        Dim strLoweredBody As String

        'Make body all lower case
        strLoweredBody = LCase(strBody)

        On Error GoTo L0
        'Look for <img in body HTML
        lngTotalImages = StringCountOccurrences(strLoweredBody, "<img", vbBinaryCompare)

        ' The pointer moves forward through the body one tag at a time, so tags are visited in
        ' document order.
        intPointerToBegin = 1
        On Error Resume Next
        If lngTotalImages > 0 Then
            For lngIndex = 1 To lngTotalImages

                'Find a <img tag and get its position
                intPointerToBegin = InStr(intPointerToBegin, strLoweredBody, "<img", vbBinaryCompare)
                'From <img tag to find src="
                intPointerToProcess = InStr(intPointerToBegin, strLoweredBody, "src=""", vbBinaryCompare)
                Dim strEndStringFind As String = """"
                ' Double-quoted src is tried first; if it is not found, the search switches to
                ' single quotes and the closing character to look for changes with it.
                If intPointerToProcess = 0 Then
                    intPointerToProcess = InStr(intPointerToBegin, strLoweredBody, "src='", vbBinaryCompare)
                    strEndStringFind = "'"
                End If
                'now you have src=" location find second next range using ' or CHR(34)

                If intPointerToProcess > 0 Then
                    ' intStartPos lands on the opening quote just after "src=", and the next quote
                    ' closes the value. Mid takes the characters strictly between them.
                    intStartPos = InStr(intPointerToProcess, strLoweredBody, strEndStringFind, vbBinaryCompare)
                    If intStartPos > 0 Then
                        intEndPos = InStr(intStartPos + 1, strLoweredBody, strEndStringFind, vbBinaryCompare)
                        If intEndPos > 0 Then
                            strImageUrl = Mid(strLoweredBody, intStartPos + 1, intEndPos - intStartPos - 1)
                            If InStr(LCase(strImageUrl), "/siteassets/lists/") > 0 Then '/siteassets/lists/ remove these files for now to stop printing the entire collaboration images for worklflow emails
                                If strAllImages = "" Then
                                    strAllImages = strImageUrl
                                Else
                                    strAllImages = strAllImages & vbCrLf & strImageUrl
                                End If
                            End If
                        End If
                    End If
                End If
                ' Moving one character past the tag that was just handled makes the next InStr
                ' find the following "<img" instead of the same one.
                intPointerToBegin = intPointerToBegin + 1
            Next
            GetAllImagesUrlsFromHTML = strAllImages
        End If

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetAllImagesUrlsFromHTML")

    End Function

#End Region

    ''' <summary>
    ''' Takes the name part with fncGetFileName, then cuts at its last dot. Example:
    ''' C:\a\report.v2.pdf gives report.v2. A name without a dot is returned whole.
    ''' </summary>
    Public Function GetFileNameWithoutExtension(ByVal strFileName As String) As String
        On Error GoTo L0

        ' Short form of fncGetFileName

        Dim name As String = fncGetFileName(strFileName)
        ' A path that ends in a separator leaves no name part, so the whole input is used instead.
        If name = "" Then name = strFileName

        Dim lastDotIndex As Long = InStrRev(name, ".")

        If lastDotIndex > 0 Then
            name = Microsoft.VisualBasic.Left(name, lastDotIndex - 1)
        End If
        Return name
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFileNameWithoutExtension")

    End Function

    ''' <summary>
    ''' Cuts the full path at its last dot and keeps the folder. Example: C:\a\b.pdf gives C:\a\b.
    ''' </summary>
    Public Function GetFilePathWithoutExtension(ByVal strFileName As String) As String
        On Error GoTo L0

        Dim name As String = strFileName
        Dim lastDotIndex As Long = InStrRev(name, ".")

        If lastDotIndex > 0 Then
            name = Microsoft.VisualBasic.Left(name, lastDotIndex - 1)
        End If

        Return name
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetFilePathWithoutExtension")

    End Function

    ''' <summary>
    ''' Ensures that a Converted folder exists beside the source file. It returns that path without
    ''' a trailing backslash.
    ''' </summary>
    Public Function GetConvertedSubFolder(ByVal strSourceFile As String) As String
            'Purpose : To get _converted subfolder
            '<--------------------------------------------------------------------->

            On Error GoTo L0
            'No user editable variables in the function----------------
            Dim strSubfolder As String
            strSubfolder = ""


            'End of No user editable variables in the function--------

            ''<------------------Get the source file name without extension----->
            strSubfolder = fncClearEndSlash(fncGetFolderPath(strSourceFile)) & "\" & "Converted"
            If Not (My.Computer.FileSystem.DirectoryExists(strSubfolder)) Then
                My.Computer.FileSystem.CreateDirectory(strSubfolder)
            End If
            GetConvertedSubFolder = strSubfolder
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetConvertedSubFolder")
    End Function

    ''' <summary>
    ''' Ensures that a folder named after the source file's cleaned base name exists beside the
    ''' file. Example: C:\in\My: File.pdf gives C:\in\My- File. The path is returned without a
    ''' trailing backslash.
    ''' </summary>
    Public Function GetXSubFolder(ByVal strSourceFile As String) As String
            'Purpose : To get x subfolder
            '<--------------------------------------------------------------------->

            On Error GoTo L0
            'No user editable variables in the function----------------
            Dim strSubfolder As String
            strSubfolder = ""

            Dim strFileName As String
            strFileName = ""
            'End of No user editable variables in the function--------

            ''<------------------Get the source file name without extension----->
            strFileName = GetFileNameWithoutExtension(strSourceFile)
            strFileName = GetValidWindowsFileName(strFileName)
            strSubfolder = fncClearEndSlash(fncGetFolderPath(strSourceFile)) & "\" & strFileName
            If Not (My.Computer.FileSystem.DirectoryExists(strSubfolder)) Then
                My.Computer.FileSystem.CreateDirectory(strSubfolder)
            End If
            GetXSubFolder = strSubfolder
            Exit Function
L0:
            subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetXSubFolder")
    End Function
    ''' <summary>
    ''' Same as GetXSubFolder, except that the folder named after the file is placed under
    ''' strOutputFolder rather than beside the file.
    ''' </summary>
    Public Function GetXSubFolderAuto(ByVal strZipFile As String, ByVal strOutputFolder As String) As String
        'Purpose : To get x subfolder
        '<--------------------------------------------------------------------->

        On Error GoTo L0
        'No user editable variables in the function----------------
        Dim strSubfolder As String
        strSubfolder = ""

        Dim strFileName As String
        strFileName = ""
        'End of No user editable variables in the function--------

        ''<------------------Get the source file name without extension----->
        strFileName = GetFileNameWithoutExtension(strZipFile)
        strFileName = GetValidWindowsFileName(strFileName)
        strSubfolder = fncClearEndSlash(strOutputFolder) & "\" & strFileName
        If Not (My.Computer.FileSystem.DirectoryExists(strSubfolder)) Then
            My.Computer.FileSystem.CreateDirectory(strSubfolder)
        End If
        GetXSubFolderAuto = strSubfolder
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetXSubFolderAuto")
    End Function
    ''' <summary>
    ''' Returns a .pdf.tmp name built from the trimmed input, with "_n" added before the suffix when
    ''' intCount is above zero. A blank input becomes MergedDocuments. Examples: Report with count 2
    ''' gives Report_2.pdf.tmp, and Invoice.PDF with count 0 gives Invoice.pdf.tmp.
    ''' </summary>
    Function EnsureOnePDFFileName(ByVal strFileName As String, Optional ByVal intCount As Integer = 0) As String
        'Purpose : To ensure valid PDF file name extension .pdf.tmp
        On Error GoTo L0
        Dim strEnsurePDFFileName As String = Trim(strFileName)
        If strEnsurePDFFileName = "" Then
            strEnsurePDFFileName = "MergedDocuments"
        End If
        Dim intLenPDF As Integer = 0
        Dim strNewFile As String = ""
        intLenPDF = Len(".pdf")
        ' The .pdf test is case-insensitive. When the name already ends in it, the base name from
        ' GetFileNameWithoutExtension is used so the suffix is not doubled.
        If Right(LCase(strEnsurePDFFileName), intLenPDF) <> ".pdf" Then
            If intCount > 0 Then strEnsurePDFFileName = (strEnsurePDFFileName + "_" + CStr(intCount))
            strNewFile = strEnsurePDFFileName & ".pdf.tmp"
        Else
            strNewFile = GetFileNameWithoutExtension(strEnsurePDFFileName) & ".pdf.tmp"
            If intCount > 0 Then strNewFile = (GetFileNameWithoutExtension(strEnsurePDFFileName) + "_" + CStr(intCount) + ".pdf.tmp")
        End If

        EnsureOnePDFFileName = strNewFile
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.EnsureOnePDFFileName")

    End Function
    ''' <summary>
    ''' Creates a fresh folder named by six random characters under the APOW temp root. It returns
    ''' that folder with a trailing backslash, giving each caller its own working area.
    ''' </summary>
    Public Function GetWindowsTempEpoSubFolder() As String
        On Error GoTo L0
        Dim sFolderPath = fncClearEndSlash(mFileHandling.GetWindowsTempPTPCFolder()) & "\" & mFileHandling.GenerateRandomString(6) & "\"
        If Not (My.Computer.FileSystem.DirectoryExists(sFolderPath)) Then
            My.Computer.FileSystem.CreateDirectory(sFolderPath)
        End If
        GetWindowsTempEpoSubFolder = sFolderPath
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.GetWindowsTempEpoSubFolder")

    End Function

    ''' <summary>
    ''' Codes 48 to 57 are the digits 0 to 9, and 8 is backspace. Any other character is overwritten
    ''' through the ByRef parameter, so the caller sees the changed value.
    ''' </summary>
    Sub AllowOnlyNumericInTextBox(ByRef KeyChar As Char)
        Dim KeyAscii As Integer = Asc(KeyChar)
        If ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 Then KeyChar = ""
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Also lets through 45, the minus sign, anywhere in the text and any number of times.
    ''' </summary>
    Sub AllowOnlyNumericAndMinusInTextBox(ByRef KeyChar As Char)
        On Error Resume Next

        Dim KeyAscii As Integer = Asc(KeyChar)

        If ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 And KeyAscii <> 45 Then KeyChar = ""

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Also lets through 46, the period, with no limit on how many are typed.
    ''' </summary>
    Sub AllowOnlyDoubleInTextBox(ByRef KeyChar As Char)
        On Error Resume Next

        Dim KeyAscii As Integer = Asc(KeyChar)

        If ((KeyAscii < 48) Or (KeyAscii > 57)) And KeyAscii <> 8 And (KeyAscii <> 46) Then KeyChar = ""

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Formats a byte count with 1024-based units and two decimals. Example: 1536 gives 1.50 KB,
    ''' and 5000000 gives 4.77 MB (5000000 / 1048576). The decimal separator follows the current
    ''' culture.
    ''' </summary>
    Public Function GetFileSizeFromBytes(ByVal BytesCaller As ULong) As String
        Try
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
    ''' <summary>
    ''' Paths of up to 248 characters are returned unchanged. Longer paths keep their folder and
    ''' extension, and only the bare name is shortened until the whole path fits in 248 characters.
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

            ' A name ending in .pdf.tmp has its extension taken as pdf.tmp, so the budget set
            ' aside for it covers the whole double suffix.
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

            ' Budget example: with a 200-character folder (trailing backslash included) and
            ' extension pdf, 248 - 200 - 3 - 1 leaves 44 name characters, and the rebuilt path is
            ' exactly 248 long. If the folder leaves no room, the name is cut to 5 characters, and
            ' the path can still be longer than 248.
            If intMaxCharachtersLeft > 0 Then
                If Len(strFileName_ValidNameWithoutExtension) > intMaxCharachtersLeft Then
                    strFileName_ValidNameFixed = Microsoft.VisualBasic.Left(strFileName_ValidNameWithoutExtension, intMaxCharachtersLeft)
                Else
                    strFileName_ValidNameFixed = strFileName_ValidNameWithoutExtension
                End If
            Else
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
    ''' <summary>
    ''' Same as GetFilePathWithoutExtension: everything before the last dot in the full string.
    ''' </summary>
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
#Region "File and Folder Handling"
    ''' <summary>
    ''' Makes up to five delete attempts, sleeping one second after each exception except the last.
    ''' It returns True as soon as DeleteFileIOWithoutConfirmation reports success. If that helper
    ''' returns False, the loop stops, and the result becomes whether the file still exists. A file
    ''' that was missing from the start gives False.
    ''' </summary>
    Public Function SafeFileDelete(ByVal FileName As String) As Boolean
        Dim intCodePoint As Integer = 10
        If My.Computer.FileSystem.FileExists(FileName) = True Then
            intCodePoint = 20
            For index As Integer = 1 To 5
                intCodePoint = 30
                Try
                    intCodePoint = 40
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
        Return My.Computer.FileSystem.FileExists(FileName)
    End Function
    ''' <summary>
    ''' Copies with overwrite, in up to five attempts with a one-second pause after each failure.
    ''' Nothing is done when the source is missing or the two strings are equal. The result only
    ''' tells whether the destination exists afterwards, so an older file already at that path also
    ''' gives True.
    ''' </summary>
    Public Function SafeFileCopy(ByVal SourceFileName As String, ByVal destinationFileName As String) As Boolean
        Dim intCodePoint As Integer
        If SourceFileName <> destinationFileName Then
            intCodePoint = 10
            If My.Computer.FileSystem.FileExists(SourceFileName) = True Then
                intCodePoint = 20
                For index As Integer = 1 To 5
                    intCodePoint = 30
                    Try
                        My.Computer.FileSystem.CopyFile(SourceFileName, destinationFileName, True)
                        intCodePoint = 40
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
        Return My.Computer.FileSystem.FileExists(destinationFileName)
    End Function

    ''' <summary>
    ''' RenameFile takes a new name without a folder, so strFinalPDFName must be a bare name.
    ''' Failures are retried up to five times, one second apart. The result is whether the original
    ''' path still exists, so False means the rename happened or the source was never there.
    ''' </summary>
    Public Function SafeFileRename(ByVal FileName As String, ByVal strFinalPDFName As String) As Boolean
        Dim intCodePoint As Integer
        If FileName <> strFinalPDFName Then
            intCodePoint = 10
            If My.Computer.FileSystem.FileExists(FileName) = True Then
                intCodePoint = 20
                For index As Integer = 1 To 5
                    intCodePoint = 30
                    Try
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
        Return My.Computer.FileSystem.FileExists(FileName)
    End Function

    ''' <summary>
    ''' Kills every process with the given name and waits for each one to exit. Resume Next is
    ''' active, so a process that cannot be killed is skipped and the loop goes on to the next.
    ''' </summary>
    Public Sub KillServiceProcess(ByVal AppName As String)
        On Error Resume Next
        Dim objProcess() As Process

        objProcess = Process.GetProcessesByName(AppName)
        For i As Integer = 0 To objProcess.Count - 1
            objProcess(i).Kill()
            objProcess(i).WaitForExit()
        Next
        Err.Clear()
        Exit Sub
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.KillServiceProcess")
    End Sub
    ''' <summary>
    ''' Same cleaning as GetValidWindowsFileName, but reserved characters, ' and &amp; become
    ''' underscores instead of being removed. Because ReplaceNameWithValidSymbols runs first,
    ''' slashes and colons still end up as hyphens. Example: a?b*c gives a_b_c.
    ''' </summary>
    Public Function GetValidWindowsFileNameReplaceWithUnderscore(ByVal strRawFileName As String) As String

        '**Purpose : To make the FileName Windows compatible

        On Error Resume Next

        'No user editable variables in the function----------------

        Dim strFileName As String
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

    ''' <summary>
    ''' Tries to open the file for read-write with no sharing allowed. Any exception counts as in
    ''' use, including access being denied. A missing file gives False. The stream is closed
    ''' straight away by Using.
    ''' </summary>
    Public Function IsFileInUse(sFile As String) As Boolean

        Try

            If My.Computer.FileSystem.FileExists(sFile) Then
                Using stream As New FileStream(sFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)

                End Using
            End If
        Catch ex As Exception
            Return True
        End Try

        Return False

    End Function
    ''' <summary>
    ''' FormD splits accented letters into a base letter followed by combining marks, and the loop
    ''' drops those NonSpacingMark characters. Example: café gives cafe. If an error occurs, the
    ''' input is returned unchanged.
    ''' </summary>
    Function RemoveDiacritics(ByVal s As String) As String
        On Error GoTo L0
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
        Return s
    End Function
    ''' <summary>
    ''' Copies the source into a new random temp subfolder, naming the copy after the source's base
    ''' name with .pdf whatever its real extension. The copy does not overwrite. If the copy fails,
    ''' the path is cleared. In both cases ".PASSWORD" is then appended, and no file with that
    ''' suffix is created here.
    ''' </summary>
    Public Function CopyFileToTempFolder(ByVal strSourceFile As String) As String
        On Error GoTo L1

        'No user editable variables in the function----------------
        Dim strNewTempFile As String
        strNewTempFile = ""

        'End of No user editable variables in the function--------

        Dim strWindowsTempEpoSubFolder As String
        strWindowsTempEpoSubFolder = ""

        ''<-------------Derive a new temp file waiting to be converted----->

        strWindowsTempEpoSubFolder = GetWindowsTempEpoSubFolder()
        strNewTempFile = fncClearEndSlash(strWindowsTempEpoSubFolder) & "\" & GetFileNameWithoutExtension(strSourceFile) & ".pdf"

        On Error Resume Next
        My.Computer.FileSystem.CopyFile(strSourceFile, strNewTempFile)
        If Err.Number <> 0 Then
            strNewTempFile = ""
        End If
        Err.Clear()
        strNewTempFile = strNewTempFile + ".PASSWORD"


        CopyFileToTempFolder = strNewTempFile

        Exit Function
L1:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.CopyFileToTempFolder")

    End Function
    ''' <summary>
    ''' Cuts to 25 characters with no marker added.
    ''' </summary>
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
    ''' <summary>
    ''' Adds .pdf when the trimmed name does not end in it (case-insensitive), then always adds
    ''' .tmp. Examples: Report gives Report.pdf.tmp, and Report.PDF gives Report.PDF.tmp. Any folder
    ''' part is kept.
    ''' </summary>
    Function EnsurePDFExtensionInFileNameOrPath(ByVal strFileName As String) As String
        'Purpose : To ensure valid PDF file name extension .pdf.tmp
        On Error GoTo L0

        Dim strEnsurePDFFileName As String
        strEnsurePDFFileName = Trim(strFileName)

        Dim intLenPDF As Integer
        intLenPDF = 0

        Dim strNewFile As String
        strNewFile = ""

        intLenPDF = Len(".pdf")

        If Right(LCase(strEnsurePDFFileName), intLenPDF) <> ".pdf" Then
            strNewFile = strEnsurePDFFileName & ".pdf"
        Else
            strNewFile = strEnsurePDFFileName
        End If

        strNewFile = strNewFile & ".tmp"

        EnsurePDFExtensionInFileNameOrPath = strNewFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.EnsurePDFExtensionInFileNameOrPath")

    End Function

    ''' <summary>
    ''' Same as EnsurePDFExtensionInFileNameOrPath without the .tmp step: the trimmed name ends in
    ''' .pdf, and an existing .PDF is left as typed.
    ''' </summary>
    Function EnsurePDFExtension(ByVal strFileName As String) As String
        'Purpose : To ensure valid PDF file name extension .pdf
        On Error GoTo L0

        Dim strEnsurePDFFileName As String
        strEnsurePDFFileName = Trim(strFileName)

        Dim intLenPDF As Integer
        intLenPDF = 0

        Dim strNewFile As String
        strNewFile = ""

        intLenPDF = Len(".pdf")

        If Right(LCase(strEnsurePDFFileName), intLenPDF) <> ".pdf" Then
            strNewFile = strEnsurePDFFileName & ".pdf"
        Else
            strNewFile = strEnsurePDFFileName
        End If

        EnsurePDFExtension = strNewFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.EnsurePDFExtension")

    End Function
    ''' <summary>
    ''' The tail of the name is lowercased but the extension argument is not. So the argument should
    ''' be lowercase and include its dot: notes.TXT with .txt is left unchanged, while any extension
    ''' argument with capitals is always appended.
    ''' </summary>
    Function EnsureFileFExtension(ByVal strFileName As String, ByVal strdotExtension As String) As String
        'Purpose : To ensure the file name ends with the given extension
        On Error GoTo L0

        Dim strEnsurePDFFileName As String
        strEnsurePDFFileName = Trim(strFileName)

        Dim intLenPDF As Integer
        intLenPDF = 0

        Dim strNewFile As String
        strNewFile = ""

        intLenPDF = Len(strdotExtension)

        If Right(LCase(strEnsurePDFFileName), intLenPDF) <> strdotExtension Then
            strNewFile = strEnsurePDFFileName & strdotExtension
        Else
            strNewFile = strEnsurePDFFileName
        End If

        EnsureFileFExtension = strNewFile

        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.EnsureFileFExtension")

    End Function
    ''' <summary>
    ''' Checks, through IsProcessAppRunning, whether a process with the automation process name
    ''' fixed in the call is running.
    ''' </summary>
    Public Function IsPdfAutomationProcessRunning() As Boolean
        On Error GoTo L0

        Dim blnRunning As Boolean = False

        blnRunning = IsProcessAppRunning("PeldeNor.PdfAutomation")

        IsPdfAutomationProcessRunning = blnRunning
        Exit Function
L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IsPdfAutomationProcessRunning")

    End Function
    ''' <summary>
    ''' True when at least one process has this name; the name is given without .exe.
    ''' </summary>
    Public Function IsProcessAppRunning(ByVal AppName As String) As Boolean
        On Error GoTo L0
        ' returns IsRunning value (total application running)

        Dim blnIsRunning As Boolean = False
        Dim objProcess() As Process

        objProcess = Process.GetProcessesByName(AppName)
        If objProcess.Count > 0 Then
            blnIsRunning = True
        End If

        Return blnIsRunning
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IsProcessAppRunning")

    End Function
    ''' <summary>
    ''' Returns True only for major version 10 with a minor version above 0. Version 10.0 and any
    ''' other major version give False.
    ''' </summary>
    Public Function IsWin11OrHigher() As Boolean
        On Error GoTo L0
        Dim blnIsWin11Higher = False

        Dim osVersion As System.Version = System.Environment.OSVersion.Version
        If osVersion.Major = 10 And osVersion.Minor = 0 Then
            ' It's Windows 10
            blnIsWin11Higher = False
        ElseIf osVersion.Major = 10 And osVersion.Minor > 0 Then
            ' It's Windows 11 or above
            blnIsWin11Higher = True
        Else
            ' It's not Windows 10/11
        End If

        Return blnIsWin11Higher
        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mFileHandling.IsWin11OrHigher")

    End Function


    ''' <summary>
    ''' Deletes the file directly, with no prompt and no recycle bin. It returns True only when the
    ''' file existed and the delete did not throw. All exceptions are caught and give False, so
    ''' SafeFileDelete's retry Catch is never reached through this call.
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
#End Region

#Region "Folder"
    ''' <summary>
    ''' Deletes the folder and everything in it. True only when it existed and Directory.Delete
    ''' completed; a missing folder or any exception gives False.
    ''' </summary>
    Function DeleteFolderRobust(folderPath As String) As Boolean
        Dim success As Boolean = False
        Try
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

#End Region

    ''' <summary>
    ''' Splits the name at each "---", shortens every segment longer than intPartSize, and joins
    ''' them again with "---". A shortened segment keeps its first intPartSize characters plus "~",
    ''' and its extension after that when it has one. Example with intPartSize 5:
    ''' "Mail---LongInvoiceName.pdf" gives "Mail---LongI~.pdf". Names without "---" are returned
    ''' unchanged.
    ''' </summary>
    Public Function TruncateFileNamesWithInnerAttachmentSpace(ByVal strFileName As String, Optional ByVal intPartSize As Integer = 40) As String
        'Purpose: takes file name of inline attachment - file name - part test example "fdsbkfadsfafadafasdfasdfasdfadfsad---part1fasdafasdfasdfa-test.pdf"
        On Error GoTo L0

        Dim strFinalName As String = ""
        'if it contains "---" then split and shorten the parts
        If InStr(strFileName, "---") > 0 Then
            Dim strTempPart As String = ""
            For Each strPart As String In Split(strFileName, "---")
                strTempPart = ""
                If Len(strPart) > intPartSize Then
                    strTempPart = GetExtensionNameWithoutDotFromFileName(strPart)
                    ' The extension is kept only when it is non-empty and really ends the segment.
                    ' Segments without a dot are cut plainly and given "~".
                    If strTempPart <> "" And strTempPart = Right(strPart, Len(strTempPart)) Then
                        strTempPart = "." & strTempPart
                        Dim strTempName = GetFileNameWithoutExtension(strPart)
                        strTempPart = (Left(strTempName, intPartSize) + "~" + strTempPart)
                    Else
                        If Len(strPart) = intPartSize Then
                            strTempPart = strPart
                        Else
                            strTempPart = Left(strPart, intPartSize) + "~"
                        End If
                    End If
                Else
                    strTempPart = strPart
                End If
                If strFinalName = "" Then
                    strFinalName = strTempPart
                Else
                    strFinalName = strFinalName + "---" + strTempPart
                End If
            Next
        Else
            strFinalName = strFileName
        End If

        TruncateFileNamesWithInnerAttachmentSpace = strFinalName

        Exit Function

L0:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileModule.TruncateFileNamesWithInnerAttachmentSpace")

    End Function


End Module
