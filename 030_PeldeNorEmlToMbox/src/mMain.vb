' Starts the application and holds the state shared by its conversion forms. Main allows a single
' running instance through a named system mutex, loads settings, writes a first trial marker if
' none is stored, runs the license check and then opens either the advanced form or the batch form
' depending on the command line. The export routines are run by a BackgroundWorker and read their
' input and output paths from shared globals. subEnd tears the shared state down when a form is
' cancelled.
Imports System.Threading

''' <summary>
''' Module : Main
''' </summary>
''' <remarks></remarks>
Public Module mMain

    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing

    ''' <summary>
    ''' Keyed by root folder path; ExportMsgFoldersToMboxes exports each key in turn.
    ''' </summary>
    Public colPSTs As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public colFolders As Dictionary(Of String, String) = New Dictionary(Of String, String)
    Public colItems As New Collection
    ' Use a mutex to ensure only one instance of this application
    ' can be open at once.
    Private m_Mutex As Mutex

    ' Unique identifier for this application instance.
    ' NOTE: Please generate a new GUID for your own application.
    Private Const UniqueMutexName As String =
          "PeldeNorEmlToMbox-c18ff4b4-3c1d-1322-2211-40c73266461d"

    ''' <summary>
    ''' Deletes temporary cache paths, then drops forms, settings and collections; afterwards the
    ''' license read and write routines exit early because objGlobalSettings is Nothing, and the
    ''' collections must be recreated before any reuse.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo L0

        Call ClearDeleteCacheFolders()
        frmMain = Nothing
        frmbatch = Nothing
        frmOutlookAlert = Nothing
        objGlobalSettings = Nothing

        If Not colItems Is Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If

        If Not (colFolders Is Nothing) Then
            colFolders.Clear()
            colFolders = Nothing
        End If

        If Not colPSTs Is Nothing Then
            colPSTs.Clear()
            colPSTs = Nothing
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub

    ''' <summary>
    ''' Main
    ''' </summary>
    ''' <remarks></remarks>
    <STAThread()>
    Sub Main()
        On Error GoTo L1

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim strCmd As String
        Dim blnNew As Boolean

        ' Create a new mutex object to use a named system mutex,
        ' so that only one instance of the application can be
        ' open at once. This code is required to be in Sub Main.
        m_Mutex = New Mutex(True, UniqueMutexName, blnNew)

        ' Check if the return value from creating the mutex indicates
        ' that this instance created the new mutex, meaning
        ' that no other instance is running.
        If blnNew = False Then
            MsgBox("Another instance of this application is already running.",
                MsgBoxStyle.Information, "PeldeNor EML to MBOX Converter")
            Exit Sub
        End If

        'Check the command request
        strCmd = Command()

        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")

        ' Read settings
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()
        ' The trial marker is written only when no license XML is stored yet, and before
        ' subGetLicense, which reads it back to count the remaining days.
        If objGlobalSettings.strLicenseXML = "" Then
            subMarkItem(False)
        End If

        objUISettings = New cUISettings
        objUISettings.ReadUICommon()

        subGetLicense()

        ' Only the exact argument "Advanced" opens the main form; anything else, including no
        ' argument, opens the batch converter.
        If strCmd = "Advanced" Then
            frmMain = New fMain
            If frmMain.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                frmMain = Nothing
                subEnd()
            End If
        Else
            frmbatch = New frmBatchConvert
            If frmbatch.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                frmbatch = Nothing
                subEnd()
            End If
        End If

        ' The mutex was created with initial ownership on this thread, so it is released here,
        ' letting a later instance start; errors at this stage are ignored.
        On Error Resume Next
        If Not (m_Mutex Is Nothing) Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    Private Sub ClearDeleteCacheFolders()
        On Error GoTo L0

        ' Each entry may be a file or a folder: existing files are deleted as files and every
        ' other path goes to DeleteFolderRobust; the list is cleared only when the loop finishes
        ' without an error.
        If (dicTempfolders.Count > 0) Then
            For Each dir As String In dicTempfolders
                If My.Computer.FileSystem.FileExists(dir) Then
                    Call DeleteFileIOWithoutConfirmation(dir)
                Else
                    DeleteFolderRobust(dir)
                End If
            Next
        End If

        dicTempfolders.Clear()
        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ClearDeleteCacheFolders")
    End Sub

    ''' <summary>
    ''' Runs on the worker thread and checks for cancellation before reporting progress and again
    ''' before exporting, so a cancel stops at the next folder boundary; the progress value passed
    ''' is the folder count so far, not a percentage.
    ''' </summary>
    Public Sub ExportMsgFoldersToMboxes(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo L0

        Dim strStatusBarText As String = ""
        Dim strSubStatusbar As String = ""
        Dim intTotalFolders As Integer = 0
        Dim intItemCount As Integer = 0

        intTotalFolders = colPSTs.Count

        For Each phItemPath In colPSTs.Keys
            intItemCount = intItemCount + 1
            strSubStatusbar = "(" & intItemCount & " of " & colPSTs.Count & " Root EML Folders) Processing " & GetFolderNameFromPath(phItemPath) & " ..."
            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                strStatusBarText = intItemCount & " of " & intTotalFolders & " folders. Working on " & phItemPath
                BackgroundWorker1.ReportProgress(intItemCount, New ControlWithText(strStatusBarText, intTotalFolders, ControlWithText.eStatusBar.eRootFolder, strSubStatusbar, ""))
            End If

            If BackgroundWorker1.CancellationPending Then
                Exit For
            Else
                ExportMsgRootFolderToMboxes(BackgroundWorker1, e, phItemPath, strPdfDestinationFolder)
            End If
        Next

        ' The completion message appears whenever at least one folder was started and an output
        ' path is set, including after a cancel; trial users also get the 50-file note.
        If intItemCount > 0 And OutputPstFile <> "" Then
            Dim emailmsg As String = ""
            If blnEval = True And blnRegistered = False Then emailmsg = vbNewLine & vbNewLine & "NOTE: In trial mode, export to MBOX is limited to 50 EML files per folder. This limitation is removed in registered version"
            MsgBox(fncGetFileName(OutputPstFile) & " successfully created in folder '" & fncGetFolderPath(OutputPstFile) & "'" & emailmsg, MsgBoxStyle.Information, "EML to MBOX Converter")
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMsgRootFolderToMboxes")
    End Sub

    ''' <summary>
    ''' Exports only the folder in ChosenMsgFileFolder, with OutputPstFile as the MBOX parent
    ''' folder.
    ''' </summary>
    Public Sub ExportSingleMsgFolderToMbox(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo L0

        Dim strMboxParentFolder As String = ""

        strMboxParentFolder = OutputPstFile
        ExportMsgFolderToMbox(BackgroundWorker1, e, ChosenMsgFileFolder, strMboxParentFolder)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportSingleMsgFolderToMbox")
    End Sub

    Public Sub ExportMsgFilesToMbox(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
        On Error GoTo L0

        ' Passes OutputPstFile as the target MBOX to ExportMsgFilesToExistingMbox.
        ExportMsgFilesToExistingMbox(BackgroundWorker1, e, OutputPstFile)
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMsgFilesToMbox")
    End Sub

    ''' <summary>
    ''' Opens the manual in the application folder and does nothing if the file is missing.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
        On Error GoTo L0

        Dim strFile As String = ""
        strFile = fncClearEndSlash(GetAppFolderPath()) & "\EmlToMboxManual.pdf"

        If My.Computer.FileSystem.FileExists(strFile) Then
            ExecuteShell(strFile)
        End If

        Exit Sub

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub
End Module
