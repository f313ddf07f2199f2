' Runs the converter as a single instance and either relaunches a companion executable or works in
' this process, and also holds the background export entry points and shutdown cleanup. Main takes
' a named mutex and compares Outlook's bitness with this process's bitness. It then either hands
' the command line to Run32bitApp or reads settings and the licence and shows the main or batch
' dialog. The export routines read module-level state such as colPSTs, colFolders, OutputPstFile
' and RdoFolderPath. subEnd sets the collections to Nothing, so nothing that reads them may run
' after it.
Imports System.ComponentModel
Module mMain

    ''' <summary>
    ''' Created with initial ownership at the start of Main, and released and disposed at its normal
    ''' end.
    ''' </summary>
    Private m_Mutex As System.Threading.Mutex
    ''' <summary>
    ''' The name is system-wide, so any other process that opens this same name counts as a running
    ''' instance.
    ''' </summary>
    Private Const UniqueMutexName As String = "PeldeNorMsgToPst-e18ff4b4-3c9d-1344-9933-40c73266461d"
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Each key is a root MSG folder path. ExportMsgRootFolderToPst creates the PST only when this
    ''' and colFolders both hold entries.
    ''' </summary>
    Public colPSTs As New Collections.Generic.Dictionary(Of String, String)
    Public colFolders As New Collections.Generic.Dictionary(Of String, String)
    Public colItems As New Collections.Generic.Dictionary(Of String, String)

    ''' <summary>
    ''' Frees state in a fixed order. Temporary cache paths are deleted first, then forms and
    ''' settings are dropped, then the collections are cleared and set to Nothing, and the
    ''' Redemption session is shut down before its reference is cleared. Main calls this only when a
    ''' dialog returns Cancel.
    ''' </summary>
    Public Sub subEnd()
10:     On Error GoTo subError

20:     Call ClearDeleteCacheFolders()

50:     frmMain = Nothing
60:     frmbatch = Nothing
70:     frmOutlookAlert = Nothing
80:     objGlobalSettings = Nothing

90:     If colItems IsNot Nothing Then
100:        colItems.Clear()
110:        colItems = Nothing
120:    End If
130:    If colFolders IsNot Nothing Then
140:        colFolders.Clear()
150:        colFolders = Nothing
160:    End If

170:    If colPSTs IsNot Nothing Then
180:        colPSTs.Clear()
190:        colPSTs = Nothing
200:    End If

210:    RedemptionLoaded = Nothing
220:    Call subShutdownRdoSession()

230:    objRdoSession = Nothing

240:    Exit Sub
subError:
250:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subEnd")
    End Sub

    ''' <summary>
    ''' WinForms dialogs and the COM objects used here need a single-threaded apartment.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
10:     On Error GoTo subError

20:     System.Windows.Forms.Application.EnableVisualStyles()
30:     System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

        'CHECK FOR MULTIPLE INSTANCES
        'CHECK FOR MULTIPLE INSTANCES
        'CHECK FOR MULTIPLE INSTANCES
50:     Dim createdNew As Boolean = False
        ' When another process already created the name, createdNew is False and this instance
        ' exits without owning the mutex. The owner releases it at the end of Main under Resume
        ' Next, so a failure there is ignored.
        m_Mutex = New System.Threading.Mutex(True, UniqueMutexName, createdNew)

60:     If Not createdNew Then
70:         MsgBox("Another instance of this application is already running.", vbInformation, "PeldeNor MSG to PST Converter")
80:         Exit Sub
90:     End If

        '====================================================================================================
150:    Bit64Office = IsOutlook64Bit()
160:    Bit64App = IsCurrentAppRunningIn64Bit()

280:    Dim strArg As String = ""
290:    strArg = Microsoft.VisualBasic.Command()

170:    If Bit64App = True And Bit64Office = False Then
180:        Call Run32bitApp(strArg)
190:    Else
            '=====================================================================================================

200:        objGlobalSettings = New cSettings
210:        objGlobalSettings.ReadSettings()

220:        If objGlobalSettings.strLicenseXML = "" Then
230:            Call subMarkItem(False)
240:        End If

250:        objUISettings = New cUISettings
260:        objUISettings.ReadUICommon()

270:        Call subGetLicense()

300:        Select Case strArg

                ' This is matched against the whole raw command line, case-sensitively. Only an
                ' exact "Advanced" opens fMain, and an empty or any other command line opens the
                ' batch form.
                Case "Advanced"
310:                frmMain = New fMain
320:                If frmMain.ShowDialog = Windows.Forms.DialogResult.Cancel Then
330:                    frmMain = Nothing
340:                    Call subEnd()
350:                End If
                Case Else 'Batch
370:                frmbatch = New frmBatchConvert()
380:                If frmbatch.ShowDialog = Windows.Forms.DialogResult.Cancel Then
390:                    frmbatch = Nothing
400:                    Call subEnd()
410:                End If

420:        End Select
430:    End If

440:    On Error Resume Next

        ' Release the mutex before exiting
450:    If m_Mutex IsNot Nothing Then
460:        m_Mutex.ReleaseMutex()
470:        m_Mutex.Dispose()
480:    End If
490:    Err.Clear()

500:    Exit Sub
subError:
510:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.Main")
    End Sub

    ''' <summary>
    ''' Starts PeldeNor.MsgToPst.exe from the application folder with the same command line and
    ''' returns without waiting for it.
    ''' </summary>
    Private Sub Run32bitApp(strCommand As String)
10:     On Error GoTo subError

20:     Dim strPath As String = ""
30:     Dim blnAdmin As Boolean = False
40:     Dim strAppFolder As String = Nothing

        strAppFolder = GetAppFolderPath()
50:     strPath = fncClearEndSlash(strAppFolder) & "\PeldeNor.MsgToPst.exe"
tryAgain:

60:     Dim myProcess As System.Diagnostics.Process = New System.Diagnostics.Process()
70:     myProcess.StartInfo.FileName = strPath
80:     myProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        myProcess.StartInfo.Arguments = strCommand
90:     myProcess.StartInfo.WorkingDirectory = System.IO.Path.GetDirectoryName(strPath)
100:    myProcess.StartInfo.UseShellExecute = True

110:    If blnAdmin Then
120:        myProcess.StartInfo.Verb = "runas"
130:    End If

140:    myProcess.StartInfo.RedirectStandardError = False
150:    myProcess.StartInfo.RedirectStandardOutput = False

160:    myProcess.Start()
170:    Exit Sub

' Error 5 on the first attempt causes one retry with elevation: blnAdmin goes from False to True
' and the start repeats with the runas verb. A second failure, or any other error, is reported
' together with the path and whether that file exists.
subError:
180:    If Err.Number = 5 And blnAdmin = False Then
190:        Err.Clear()
200:        blnAdmin = True
210:        GoTo tryAgain
        Else
230:        Call subGlobalErrorHandler(Err.Description & vbNewLine & "Path:" & strPath & vbNewLine & My.Computer.FileSystem.FileExists(strPath), Err.Number, Erl(), "FileModule.subExecuteProcess")
240:    End If
    End Sub
    ''' <summary>
    ''' Each entry of dicTempfolders is deleted as a file when a file exists at that path, and as a
    ''' folder otherwise. An error partway through jumps to the handler, which skips the remaining
    ''' entries and the Clear.
    ''' </summary>
    Private Sub ClearDeleteCacheFolders()
10:     On Error GoTo subError

20:     If dicTempfolders.Count > 0 Then
30:         For Each path As String In dicTempfolders
40:             If My.Computer.FileSystem.FileExists(path) Then
50:                 Call DeleteFileIOWithoutConfirmation(path)
60:             Else
70:                 Call DeleteFolderRobust(path)
80:             End If
90:         Next
100:    End If


110:    dicTempfolders.Clear()


120:    Exit Sub
subError:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ClearDeleteCacheFolders")
    End Sub

    ''' <summary>
    ''' Creates one PST only when OutputPstFile is set and both collections hold entries, then
    ''' exports each root key into it through the shared store object. ReportProgress receives
    ''' intCounter rather than a percentage: the second of three roots reports 2 with the text "2 of
    ''' 3 folders". The trial note is added when blnEval is True and blnRegistered is False.
    ''' </summary>
    Public Sub ExportMsgRootFolderToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo subError

20:     Dim strProgress As String = ""
30:     Dim strSubProgress As String = ""
40:     Dim intTotalMsgRoots As Integer = 0
50:     Dim intCounter As Integer = 0
60:     Dim strOutputPst As String = ""
70:     Dim strRdoShortcutID As Object = Nothing


80:     strOutputPst = OutputPstFile
90:     intTotalMsgRoots = colPSTs.Count

100:    If strOutputPst <> "" Then
110:        If intTotalMsgRoots > 0 And colFolders.Count > 0 Then
120:            strRdoShortcutID = CreatePstFile(strOutputPst)
130:        End If

140:    End If
150:    For Each key As String In colPSTs.Keys
160:        intCounter = intCounter + 1
170:        strSubProgress = "(" & intCounter & " of " & colPSTs.Count & " Root MSG Folders) Processing " & GetFolderNameFromPath(key) & " ..."
180:        If BackgroundWorker1.CancellationPending Then
190:            e.Cancel = True
200:            Exit For
            Else
220:            strProgress = intCounter & " of " & intTotalMsgRoots & " folders. Working on " & key
230:            BackgroundWorker1.ReportProgress(intCounter, New ControlWithText(strProgress, intTotalMsgRoots, ControlWithText.eStatusBar.eRootFolder, strSubProgress, ""))

240:            If BackgroundWorker1.CancellationPending Then
                    ' Cancellation is checked again after ReportProgress, so a cancel posted
                    ' meanwhile skips this root's export.
                    Exit For
                Else
250:                Call ExportMsgFoldersToPst(BackgroundWorker1, e, key, strRdoShortcutID, RdoFolderPath)
260:            End If

270:        End If
        Next key

280:    Call ReleaseCOM(strRdoShortcutID, True)
290:    strRdoShortcutID = Nothing
300:    If intCounter > 0 And strOutputPst <> "" Then
310:        Dim strW As String = ""
320:        If blnEval = True And blnRegistered = False Then
330:            strW = vbCrLf & vbCrLf & "NOTE: In trial mode, export to PST is limited to 50 MSG files per folder. This limitation is removed in registered version"
340:        End If
350:        MsgBox(fncGetFileName(strOutputPst) & " successfully created in folder '" & fncGetFolderPath(strOutputPst) & "'" & strW, vbInformation, "MSG to PST Converter")
360:    End If


370:    Exit Sub
subError:
380:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcessMailboxToPdf")
    End Sub
    ''' <summary>
    ''' Passes ChosenMsgFileFolder, OutputPstFile and RdoFolderPath straight to
    ''' ExportMsgFolderToPst.
    ''' </summary>
    Public Sub ExportSingleMsgFolderToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo subError

20:     Dim strOutputPst As String = ""

30:     strOutputPst = OutputPstFile

40:     Call ExportMsgFolderToPst(BackgroundWorker1, e, ChosenMsgFileFolder, strOutputPst, RdoFolderPath)

90:     Exit Sub
subError:
100:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesEmailsToPdfs")
    End Sub
    ''' <summary>
    ''' Adds MSG files to the existing PST folder given by RdoFolderPath, and chooses no output file
    ''' here.
    ''' </summary>
    Public Sub ExportMsgFilesToPst(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:     On Error GoTo subError

20:     Call ExportMsgFilesToExistingPstFolder(BackgroundWorker1, e, RdoFolderPath)

70:     Exit Sub
subError:
80:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportMsgFilesToPst")
    End Sub

    ''' <summary>
    ''' When the manual file is absent, nothing opens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo subError

20:     Dim myPath As String = fncClearEndSlash(mFileHandling.GetAppFolderPath()) & "\MsgToPstManual.pdf"

30:     If My.Computer.FileSystem.FileExists(myPath) Then
40:         Call ExecuteShell(myPath)
50:     End If

60:     Exit Sub
subError:
70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.cmdHelpTopics.Click")
    End Sub
End Module
