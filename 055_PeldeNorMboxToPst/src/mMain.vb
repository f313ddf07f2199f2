' Runs the converter's startup and shutdown and holds the state shared by its export routines.
' Main allows a single instance through a named mutex. If the process is 64-bit but Outlook is
' not, it relaunches a separate executable with the same command line. Otherwise it loads settings
' and the license, then shows the advanced or the batch form modally. The form fills the
' root-folder and MBOX-file dictionaries, and the export wrappers read them on a BackgroundWorker
' thread. subEnd then clears that state and the RDO session.
Imports System.ComponentModel
Imports System.Threading
Imports GemBox.Email

Public Module mMain
    Private m_Mutex As Mutex
    Const UniqueMutexName As String = "PeldeNorMboxToPst-d18ff4b4-3c9d-1234-9933-40c73266461d"

    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing


    ''' <summary>
    ''' Keys are root MBOX folder paths; the multiple-folder export walks the keys in order, one
    ''' pass per root folder.
    ''' </summary>
    Public colRootMBOXFolders As New Generic.Dictionary(Of String, String)
    ''' <summary>
    ''' Its count only gates PST creation in the multiple-folder export: with no MBOX files, no PST
    ''' is created.
    ''' </summary>
    Public colMboxFiles As New Generic.Dictionary(Of String, String)
    Public colItems As New Generic.Dictionary(Of Integer, Integer)

    Public messages As List(Of GemBox.Email.Mime.HeaderCollection) = Nothing

    ''' <summary>
    ''' Cleanup runs temp-folder deletion first, then drops forms, settings and collections, then
    ''' shuts down the RDO session. After it runs, the collections are Nothing, so no export may run
    ''' after it.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo Error_Handler

        ClearDeleteCacheFolders()

        frmMain = Nothing
        frmbatch = Nothing
        frmOutlookAlert = Nothing

        objGlobalSettings = Nothing

        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If


        If colMboxFiles IsNot Nothing Then
            colMboxFiles.Clear()
            colMboxFiles = Nothing
        End If


        If colRootMBOXFolders IsNot Nothing Then
            colRootMBOXFolders.Clear()
            colRootMBOXFolders = Nothing
        End If

        RedemptionLoaded = Nothing
        subShutdownRdoSession()
        objRdoSession = Nothing

        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub


    <STAThread>
    Public Sub Main()

        On Error GoTo Error_Handler

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim blnTarget As Boolean
        ' Requests initial ownership; blnTarget comes back True only when this call created the
        ' mutex, so False means another process already holds the name.
        m_Mutex = New Mutex(True, UniqueMutexName, blnTarget)


        If Not blnTarget Then
            'Only allow a single instance to run
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor MBOX to PST Converter")
            Exit Sub
        End If


        'Check if Outlook is 64-bit or 32-bit
        Bit64Office = IsOutlook64Bit()

        'Check if the current app is 64-bit or 32-bit
        Bit64App = IsCurrentAppRunningIn64Bit()

        Dim strCommand As String = ""
        strCommand = Command()


        ' A 64-bit process with 32-bit Outlook cannot run the conversion itself, so it starts the
        ' other executable and then falls through to release the mutex and exit.
        If Bit64App And Not Bit64Office Then
            Run32bitApp(strCommand)

        Else
            GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")

            objGlobalSettings = New cSettings()
            objGlobalSettings.ReadSettings()

            ' An empty stored license XML makes it call subMarkItem(False) before the UI settings
            ' and license check load.
            If objGlobalSettings.strLicenseXML = "" Then
                subMarkItem(False)
            End If


            'Load UI Settings
            objUISettings = New cUISettings
            objUISettings.ReadUICommon()

            'Check for valid license
            subGetLicense()

            ' Only the exact argument "Advanced" opens the full form; any other command line,
            ' including none, opens the batch form.
            If strCommand = "Advanced" Then

                frmMain = New fMain()
                If frmMain.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    frmMain = Nothing
                    subEnd()
                End If

            Else

                frmbatch = New frmBatchConvert
                If frmbatch.ShowDialog() = DialogResult.Cancel Then
                    frmbatch = Nothing
                    subEnd()
                End If


            End If

        End If

        ' From here on, errors are ignored so a failed mutex release cannot reach the error
        ' handler at the end of Main.
        On Error Resume Next

        If Not m_Mutex Is Nothing Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If

        Err.Clear()
        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    Private Sub Run32bitApp(strCommand As String)
        On Error GoTo Error_Handler

        Dim StartProgram As String = ""
        Dim trunAsAdmin As Boolean = False
        'this is the application's folder
        Dim strAppFolder As String = GetAppFolderPath()
        'assign the location and name of the program

        StartProgram = fncClearEndSlash(strAppFolder) & "\" & "PeldeNor.MboxToPst.exe"

' Retry target for the error handler: the second pass rebuilds the Process with the runas verb
' set.
checkagain:

        Dim myProcess As New Process

        'set up the programs file name
        myProcess.StartInfo.FileName = StartProgram

        'set up the window style for the program.
        myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal

        'set up any command line information you want to pass to the program
        myProcess.StartInfo.Arguments = strCommand

        'set up the working directory
        myProcess.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(StartProgram)

        'start using the shell
        myProcess.StartInfo.UseShellExecute = True

        If trunAsAdmin Then
            'via this verb
            myProcess.StartInfo.Verb = "runas"
        End If

        myProcess.StartInfo.RedirectStandardError = False
        myProcess.StartInfo.RedirectStandardOutput = False

        ' Start returns without waiting for the new process, so Main goes on to release the mutex
        ' straight away.
        myProcess.Start()
        Exit Sub
Error_Handler:
        'deal with errors here

        If Err.Number = 5 And trunAsAdmin = False Then
            'it failed, now let's try asking the user for admin permission
            Err.Clear()
            trunAsAdmin = True
            GoTo checkagain
        Else
            'now it's really a problem. Log it, handle it, etc
            Call subGlobalErrorHandler(Err.Description & vbCrLf & "Path:" & StartProgram & vbCrLf & My.Computer.FileSystem.FileExists(StartProgram), Err.Number, Erl, "FileModule." & "subExecuteProcess")
        End If
    End Sub

    Private Sub ClearDeleteCacheFolders()
        On Error GoTo Error_Handler

        ' Each entry is removed as a file if one exists at that path, otherwise as a folder. The
        ' dictionary is then cleared even if it was empty.
        If dicTempfolders.Count > 0 Then
            For Each strKey As String In dicTempfolders
                If My.Computer.FileSystem.FileExists(strKey) Then
                    DeleteFileIOWithoutConfirmation(strKey)
                Else
                    DeleteFolderRobust(strKey)
                End If
            Next

        End If
        dicTempfolders.Clear()
        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ClearDeleteCacheFolders")
    End Sub

    ''' <summary>
    ''' Writes every root MBOX folder into one PST, running on the BackgroundWorker thread, so
    ''' cancellation and progress go through BackgroundWorker1 and e.
    ''' </summary>
    Public Sub ExportMultipleMboxFoldersToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo Error_Handler

        Dim strMbodyString As String = ""
        Dim strProcessingMessage As String = ""
        Dim intTotalRootFolders As Integer = 0
        Dim intCount As Integer = 0
        Dim strPstFile As String = ""
        Dim rdoExportPstFolder As Object = Nothing


        strPstFile = OutputPstFile


        intTotalRootFolders = colRootMBOXFolders.Count

        If strPstFile <> "" Then
            ' The PST is created only when an output path is set and both dictionaries have
            ' entries; otherwise rdoExportPstFolder stays Nothing while the loop still runs.
            If intTotalRootFolders > 0 And colMboxFiles.Count > 0 Then
                rdoExportPstFolder = CreatePstFile(strPstFile)
            End If
        End If

        For Each strRootFolder As String In colRootMBOXFolders.Keys
            intCount = intCount + 1

            strProcessingMessage = "(" & intCount & " of " & colRootMBOXFolders.Count & " Root MBOX Folders) Processing " & GetFolderNameFromPath(strRootFolder) & " ..."
            ' Cancellation is checked before progress is reported and again afterwards, so a
            ' cancel made during reporting stops the loop before that folder's export starts.
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            ' With 3 root folders, the second pass reports progress value 2 and the text "2 of 3
            ' folders. Working on <path>".
            strMbodyString = intCount & " of " & intTotalRootFolders & " folders" & ". Working on " & strRootFolder
            BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strMbodyString, intTotalRootFolders, ControlWithText.eStatusBar.eRootFolder, strProcessingMessage, "")) ' to indicate progress

            If BackgroundWorker1.CancellationPending Then
                Exit For
            End If

            Call ExportMsgFoldersToPst(BackgroundWorker1, e, strRootFolder, rdoExportPstFolder, RdoFolderPath)
        Next

        'Release the PST folder
        ReleaseCOM(rdoExportPstFolder, True)
        rdoExportPstFolder = Nothing

        'Report the result
        If intCount > 0 And strPstFile <> "" Then
            Dim strMessgae As String = ""

            ' The trial note is added only when the build is in evaluation mode and not
            ' registered.
            If blnEval And Not blnRegistered Then
                strMessgae = vbCrLf & vbCrLf & "NOTE: In trial mode, export to PST is limited to 50 emails per MBOX file. This limitation is removed in registered version"
            End If

            MsgBox((fncGetFileName(strPstFile) & " successfully created in folder '" & fncGetFolderPath(strPstFile) & "'") & strMessgae, MsgBoxStyle.Information, "MBOX to PST Converter")
        End If


        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMultipleMboxFoldersToPst")
    End Sub

    ''' <summary>
    ''' Passes the selected MBOX file and output PST path to ExportMboxToPst. Errors go to the
    ''' global handler instead of reaching the worker.
    ''' </summary>
    Public Sub ExportSingleMboxFileToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo Error_Handler

        Dim strPstFile As String = ""

        strPstFile = OutputPstFile

        Call ExportMboxToPst(BackgroundWorker1, e, ChosenMboxFile, strPstFile, RdoFolderPath)
        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportSingleMboxFileToPst")
    End Sub

    ''' <summary>
    ''' Exports to the PST folder in RdoFolderPath, not to a new file, so no output path is read
    ''' here.
    ''' </summary>
    Public Sub ExportSelectedEmailsToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
        On Error GoTo Error_Handler

        Call ExportEmailsToExistingPstFolder(BackgroundWorker1, e, RdoFolderPath)
        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportSelectedEmailsToPst")
    End Sub

    Public Sub OpenHelpPDFFile()
        On Error GoTo Error_Handler

        Dim strFilePath As String = ""
        Dim strAppFolder As String = GetAppFolderPath()

        strFilePath = fncClearEndSlash(strAppFolder) & "\" & "MboxToPstManual.pdf"

        ' If the manual is not next to the executable, nothing happens and no message is shown.
        If My.Computer.FileSystem.FileExists(strFilePath) Then
            ExecuteShell(strFilePath)
        End If

        Exit Sub
Error_Handler:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub
End Module
