' Converts mail folders held in PST stores into MBOX files, and runs the application's start-up
' and shutdown. Main allows only one instance. When the process is 64-bit but Bit64Office is
' false, it relaunches a separate executable; otherwise it loads settings and shows either the
' advanced form or the batch form. Conversion runs on a BackgroundWorker: ExportMailboxToMBOXs and
' ProcessFolderToMBOX work out target paths and call ConvertRdoFolderToMbox, which saves each
' message to a temporary .msg file and passes batches of those paths to SaveMboxFile or
' SaveMboxCollection to be written with GemBox.Email. Folder identity travels as '|'-separated tag
' strings read by the Get...FromTag functions, and the module-level dictionaries and
' objMsgCollectionDic carry state shared across these calls.
Imports GemBox.Email
Imports GemBox.Email.Mime
Imports System.ComponentModel
Imports System.IO
Imports System.Threading

''' <summary>
''' Module members act as run-wide globals; the forms, collections and settings below are read and
''' cleared by several procedures.
''' </summary>
Public Module mMain

    ''' <summary>
    ''' Tears down run-wide state after a dialog is cancelled. It removes the temporary cache
    ''' entries, releases the selected item and every session in objRdoSessionCollection, then shuts
    ''' down the main session. Each collection is cleared before being set to Nothing, so any other
    ''' holder of the same instance sees it empty. objUISettings is released only when
    ''' colFoldersCollection was set.
    ''' </summary>
    Public Sub subEnd()

10:     On Error GoTo Err_Handler

        ' Cache cleanup has its own error handler, so a failure inside it returns here and the COM
        ' releases below still run.
        Call ClearDeleteCacheFolders()
30:     ReleaseCOM(objSelectedEmail, True)
40:     objSelectedEmail = Nothing

50:     frmMain = Nothing
60:     frmbatch = Nothing
70:     frmOutlookAlert = Nothing
80:     objGlobalSettings = Nothing

130:    If Not colItems Is Nothing Then
140:        colItems.Clear()
150:        colItems = Nothing
160:    End If
170:    If Not colPSTs Is Nothing Then
180:        colPSTs.Clear()
190:        colPSTs = Nothing
200:    End If
210:    If Not colFoldersCollection Is Nothing Then
220:        colFoldersCollection.Clear()
230:        colFoldersCollection = Nothing
240:        objUISettings = Nothing
250:    End If
260:    RedemptionLoaded = Nothing
270:    If Not objRdoSessionCollection Is Nothing Then
280:        For Each objSession As Object In objRdoSessionCollection
290:            ReleaseCOM(objSession, True)
300:            objSession = Nothing
310:        Next
320:    End If
330:    subShutdownRdoSession()
340:    objRdoSession = Nothing
380:    Exit Sub
' A failure in any release above jumps here, and every step after the failing one is skipped.
Err_Handler:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                             "DocumentProcess.subEnd")

    End Sub

    ''' <summary>
    ''' The outer key identifies a mailbox and is also the key into colPSTs and
    ''' objRdoSessionCollection. The inner dictionary maps each folder path under that mailbox to
    ''' its '|'-separated tag.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String,
                                Dictionary(Of String,
                                String))

    ''' <summary>
    ''' Held from start-up until Main finishes, so a second launch finds the named mutex already
    ''' owned.
    ''' </summary>
    Private m_Mutex As Mutex
    ''' <summary>
    ''' Machine-wide name of the single-instance mutex; processes that use a different name do not
    ''' block each other.
    ''' </summary>
    Private Const UniqueMutexName As String =
        "PeldeNorPstToMbox-b18ff4b2-1c9d-1344-9933-40c71266461d"

    ''' <summary>
    ''' Each key is passed with its value to GetMessageFromID by ExportEmailsToExistingMBOX, which
    ''' empties this same dictionary when it finishes.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    Public frmOutlookAlert As fProgress = Nothing
    ''' <summary>
    ''' Maps a mailbox key to its tag. ExportMailboxToMBOXs reads the parent folder path, name and
    ''' IDs from this tag.
    ''' </summary>
    Public colPSTs As New Dictionary(Of String, String)
    Public objSelectedEmail As Object = Nothing

    ''' <summary>
    ''' Assigning Nothing to a structure gives it default values: empty fields and zero dates.
    ''' </summary>
    Public enFilterData As structFilterData = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing

    Public Sql As String = ""

    ''' <summary>
    ''' The mutex is created already owned; blnCreated is false when another process holds the name,
    ''' and Main then returns without showing any UI. When the process is 64-bit but Bit64Office is
    ''' false, the command line is forwarded to a separate executable and this process does no
    ''' conversion. Otherwise the GemBox licence is set before any message is loaded, settings are
    ''' read, and the command line picks the form: exactly 'Advanced' opens fMain, and anything
    ''' else, including an empty line, opens frmBatchConvert. subEnd runs only when the chosen
    ''' dialog returns Cancel.
    ''' </summary>
    <STAThread>
    Sub Main()

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)

40:     Dim blnCreated As Boolean

50:     m_Mutex = New Mutex(True, UniqueMutexName, blnCreated)

60:     If Not blnCreated Then
70:         MsgBox("Another instance of this application is already running.", vbInformation, "PeldeNor PST to MBOX Converter")
80:         Return
90:     End If

100:    Bit64Office = IsOutlook64Bit()
110:    Bit64App = IsCurrentAppRunningIn64Bit()

120:    Dim CliParams As String = ""

130:    CliParams = Command()

140:    If Bit64App And Not Bit64Office Then

150:        Call Run32bitApp(CliParams)

160:    Else

170:        GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")

180:        objGlobalSettings = New cSettings

190:        objGlobalSettings.ReadSettings()
200:        If objGlobalSettings.strLicenseXML = "" Then
210:            Call subMarkItem(False)
220:        End If
230:        objUISettings = New cUISettings
            ' Reads UI Settings
240:        Call objUISettings.ReadUICommon()
250:        Call subGetLicense()

260:        If CliParams = "Advanced" Then

270:            frmMain = New fMain()
280:            If frmMain.ShowDialog() = DialogResult.Cancel Then
290:                frmMain = Nothing
300:                Call subEnd()
310:            End If

320:        Else

330:            frmbatch = New frmBatchConvert
340:            If frmbatch.ShowDialog() = DialogResult.Cancel Then
350:                frmbatch = Nothing
360:                Call subEnd()
370:            End If

380:        End If

390:    End If

400:    On Error Resume Next
410:    If Not m_Mutex Is Nothing Then
420:        m_Mutex.ReleaseMutex()
430:        m_Mutex.Dispose()
440:    End If
450:    Err.Clear()

460:    Exit Sub
' Errors raised before the cleanup block land here. The cleanup block runs under Resume Next, so a
' failed mutex release never reaches this handler.
Err_Handler:
470:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "DocumentProcess.Main")

    End Sub

    ''' <summary>
    ''' Starts the executable named in strAppPath from the application folder with the same
    ''' arguments and returns without waiting; Main then goes on to release its mutex.
    ''' UseShellExecute is True, which the 'runas' verb requires, and stream redirection stays off
    ''' because it cannot be combined with shell execution.
    ''' </summary>
    Private Sub Run32bitApp(strCommand As String)

        Const cERR_HEADER As String = "FileModule.subExecuteProcess"

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim strAppPath As String = ""
30:     Dim RunAsAdmin As Boolean = False
40:     Dim AppFolder As String = GetAppFolderPath()

50:     strAppPath = fncClearEndSlash(AppFolder) + "\PeldeNor.PstToMbox.exe"

' Retry target. A new Process object is built on each pass, so the elevated attempt starts from
' fresh StartInfo.
Again:

60:     Dim objProcess As New Process()
70:     objProcess.StartInfo.FileName = strAppPath
80:     objProcess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        ' Arguments are passed through unchanged, so 'Advanced' still selects the advanced form in
        ' the launched process.
        objProcess.StartInfo.Arguments = strCommand
90:     objProcess.StartInfo.WorkingDirectory = Path.GetDirectoryName(strAppPath)
100:    objProcess.StartInfo.UseShellExecute = True

110:    If RunAsAdmin Then
120:        objProcess.StartInfo.Verb = "runas"
130:    End If

140:    objProcess.StartInfo.RedirectStandardError = False
150:    objProcess.StartInfo.RedirectStandardOutput = False

160:    objProcess.Start()

170:    Exit Sub

' Error 5 triggers exactly one retry with RunAsAdmin set. Because RunAsAdmin is then True, a
' second error 5 is reported instead of looping. The report includes the path and whether the file
' exists, which separates a missing executable from a refused launch.
Err_Handler:
180:    If Err.Number = 5 And Not RunAsAdmin Then
190:        Err.Clear()
200:        RunAsAdmin = True
210:        GoTo Again
220:    Else
230:        Call subGlobalErrorHandler(Err.Description & ControlChars.NewLine & "Path:" & strAppPath & ControlChars.NewLine & My.Computer.FileSystem.FileExists(strAppPath), Err.Number, Erl(),
                                      cERR_HEADER)
240:    End If

    End Sub

    ''' <summary>
    ''' Deletes every path registered in dicTempfolders, then empties the list. Entries that exist
    ''' as files are deleted as files; any other entry is handed to the folder deletion. The
    ''' conversion code calls this after each batch is written, so whatever was registered up to
    ''' then is removed before the next batch.
    ''' </summary>
    Private Sub ClearDeleteCacheFolders()

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

        ' Delete temp cache directory
20:     If dicTempfolders.Count > 0 Then

30:         For Each fnames As String In dicTempfolders

40:             If My.Computer.FileSystem.FileExists(fnames) Then

50:                 Call DeleteFileIOWithoutConfirmation(fnames)

60:             Else
70:                 Call DeleteFolderRobust(fnames)

80:             End If

90:         Next

100:    End If
110:    dicTempfolders.Clear()

120:    Exit Sub
' After an error partway through the loop the Clear is skipped, so the remaining entries stay
' registered for the next call.
Err_Handler:
130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "DocumentProcess.ClearDeleteCacheFolders")

    End Sub

    ''' <summary>
    ''' Converts every selected mailbox in colFoldersCollection. For each mailbox it first writes
    ''' the root folder to '&lt;mailbox&gt;.mbox', then each sub-folder to '&lt;folder&gt;.mbox',
    ''' each under the folder returned by CreateFileFolderBasedOnMapiFolderPath. Sub-folder calls
    ''' pass blnCallFromAccount True so they do not prompt; iTrialCount counts the sub-folders that
    ''' hit the trial limit, and a single prompt is shown at the end. Cancellation is checked before
    ''' each mailbox and each folder, and e.Cancel is set so the worker reports a cancelled run.
    ''' </summary>
    Public Sub ExportMailboxToMBOXs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                     ByRef e As System.ComponentModel.DoWorkEventArgs,
                                     Optional lcoalSQL As String = "")

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim blnRet As Boolean
30:     Dim strItemFilePath As String
40:     Dim strTotalFiles As String
50:     Dim strPSTFilePath As String
60:     Dim strPSTFolderEntryID As String
70:     Dim strPSTFolderStoreID As String
80:     Dim strPSTBodyText As String
90:     Dim strSingleMailFile As String
100:    Dim strTempFolder As String
110:    Dim strPSTName As String
120:    Dim strPSTBackupFolder As String
130:    Dim itemcount As Integer = 0
140:    Dim strStatusMsg As String
150:    Dim strPSTSubject As String
160:    Dim strText As String
170:    Dim intTotalFiles As Integer = 0
180:    Dim MailCol As Dictionary(Of String, String)
190:    Dim MboxFilePath As String
200:    Dim i As Integer = 0
210:    Dim strPSTFolderName As String = ""
220:    Dim iTrialCount As Integer = 0
230:    Dim strParentFolderPath As String = ""

240:    For Each aMailbox As String In colFoldersCollection.Keys

250:        If BackgroundWorker1.CancellationPending Then
260:            e.Cancel = True
270:            Exit For
280:        End If

290:        i += 1

300:        strStatusMsg = "Processing PST (" & i & " of " & colFoldersCollection.Count & ") ... " & fncGetFileName(aMailbox) & " ..."

310:        MailCol = colFoldersCollection.Item(aMailbox)

320:        strItemFilePath = colPSTs.Item(aMailbox)
330:        strParentFolderPath = GetPstFolderPathFromTag(strItemFilePath)
340:        strPSTName = GetPstFolderNameFromTag(strItemFilePath)

            ' The store path is mapped onto the PST file name before the output directory is
            ' built. With strPSTName 'Archive.pst' and parent path '\\Archive\Inbox',
            ' strMailboxName becomes 'Archive' and the path becomes '\\Archive.pst\Inbox'. The
            ' root call below is not counted in iTrialCount; it omits blnCallFromAccount, so it
            ' shows its own trial prompt.
            Dim strMailboxName As String
            Dim strMailboxPath As String
            Dim strTargetFolder As String
            Dim strTargetPath As String
            Dim sttOpTargetMailbox As String

350:        strMailboxName = Replace(strPSTName, ".pst", "")
360:        strMailboxPath = Replace(strParentFolderPath, "\\" & strMailboxName & "\", "\\" & strPSTName & "\")

370:        strPSTFolderStoreID = GetPstFolderStoreIDFromTag(strItemFilePath)
380:        strPSTFolderEntryID = GetPstFolderEntryIDFromTag(strItemFilePath)

390:        sttOpTargetMailbox = CreateFileFolderBasedOnMapiFolderPath(strMailboxPath, fncClearEndSlash(strPdfDestinationFolder))

400:        MboxFilePath = fncClearEndSlash(sttOpTargetMailbox) + "\" + strMailboxName + ".mbox"

410:        MboxFilePath = GetFileNamePathWithoutOverwriting(MboxFilePath)

            'This is to save mailbox data in mbox
420:        Call ConvertRdoFolderToMbox(lcoalSQL, BackgroundWorker1, e, MboxFilePath, strPSTFolderEntryID, strPSTFolderStoreID, strParentFolderPath, aMailbox)

430:        itemcount = 0

            'Get total output file count
440:        Dim totalMailcount As Integer = MailCol.Count

450:        For Each strFolderPath As String In MailCol.Keys

460:            If BackgroundWorker1.CancellationPending Then
470:                e.Cancel = True
480:                Exit For
490:            End If

500:            itemcount += 1

510:            strItemFilePath = MailCol.Item(strFolderPath)
520:            strPSTFolderName = GetPstFolderNameFromTag(strItemFilePath)
530:            strPSTFolderStoreID = GetPstFolderStoreIDFromTag(strItemFilePath)
540:            strPSTFolderEntryID = GetPstFolderEntryIDFromTag(strItemFilePath)

550:            strPSTFilePath = colPSTs.Item(aMailbox)

560:            strMailboxName = Replace(strPSTFilePath, ".pst", "")
570:            strMailboxPath = Replace(strFolderPath, "\\" & strMailboxName & "\", "\\" & strPSTFilePath & "\")

580:            sttOpTargetMailbox = CreateFileFolderBasedOnMapiFolderPath(strMailboxPath, fncClearEndSlash(strPdfDestinationFolder))

590:            strText = itemcount & " of " & totalMailcount & " folders. Working on " & strFolderPath

600:            BackgroundWorker1.ReportProgress(itemcount, New ControlWithText(strText, totalMailcount, ControlWithText.eStatusBar.eFolder, strStatusMsg, ""))
610:            strPSTFolderName = RemoveBracketsFromName(GetFolderNameFromPath(strFolderPath))

620:            MboxFilePath = fncClearEndSlash(sttOpTargetMailbox) + "\" + strPSTFolderName + ".mbox"

630:            MboxFilePath = GetFileNamePathWithoutOverwriting(MboxFilePath)

640:            If ConvertRdoFolderToMbox(lcoalSQL, BackgroundWorker1, e, MboxFilePath, strPSTFolderEntryID, strPSTFolderStoreID, strFolderPath, aMailbox, True) Then

650:                iTrialCount += 1

660:            End If

670:            If BackgroundWorker1.CancellationPending Then
                    ' Leaves only the folder loop. The outer loop sees CancellationPending at its
                    ' top, sets e.Cancel and exits.
                    Exit For
680:            End If

690:        Next
710:    Next

720:    If iTrialCount > 0 Then

740:        Dim iAns As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", vbQuestion + vbYesNo, "PST to MBOX Converter")
750:        If iAns = vbYes Then
760:            PurchaseUrl()
770:        End If

780:    End If

790:    Exit Sub
' An error here abandons the remaining mailboxes and skips the trial prompt.
Err_Handler:
800:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "DocumentProcess.ExportMailboxToMBOXs")

    End Sub

    ''' <summary>
    ''' Writes one store folder's messages to MBOX and returns True when the trial limit cut the
    ''' folder short. The session is looked up by strPstFilePath, and the folder is found by path
    ''' first, falling back to entry and store ID. Lookup errors are suppressed, so a missing folder
    ''' leaves objRDOFolder Nothing and the function returns False. Items are optionally filtered
    ''' with Restrict(localSQL), sorted on ReceivedTime with the descending flag set, and each is
    ''' saved to a random temporary .msg path before the path is queued. If MboxFile already exists,
    ''' every message is appended to it whatever the splitting settings.
    ''' </summary>
    Public Function ConvertRdoFolderToMbox(ByVal localSQL As String, ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                      ByRef e As System.ComponentModel.DoWorkEventArgs,
                                      MboxFile As String,
                                      strPstFolderEntryID As String,
                                      strPstFolderStoreID As String,
                                      strPstFolderPath As String,
                                      strPstFilePath As String,
                                      Optional blnCallFromAccount As Boolean = False) As Boolean

10:     If objGlobalSettings Is Nothing Then Exit Function

20:     Dim cntItem As Integer = 0
30:     Dim i_ActualCount As Integer = 0
40:     Dim strPSTSubject As String = ""
50:     Dim strStatusMsg As String = ""
60:     Dim rdoItem As Object = Nothing
70:     Dim objRDOFolder As Object = Nothing
80:     Dim objRDOItems As Object = Nothing ' Collection
90:     Dim iCount As Integer = 0
100:    Dim strFolderName As String = ""
110:    Dim blnMultipleFileCreated As Boolean = False
120:    Dim i_CountPerFile As Integer = 0
130:    Dim iFilecount As Integer = 0
140:    Dim lFileSize As Long = 0
150:    Dim iFileStartCount As Integer = 0
160:    Dim intMultipleFileCount As Integer = 0
170:    Dim objMsgCol As New Collection
180:    Dim blnTrialFlag As Boolean = False

190:    On Error GoTo Err_Handler
200:    objRdoSession = objRdoSessionCollection.Item(strPstFilePath)

210:    On Error Resume Next

        ' Here on specific version of outlook folders could be processed targeting strPstFolderEntryID
220:    objRDOFolder = objRdoSession.GetFolderFromPath(strPstFolderPath)

230:    If objRDOFolder Is Nothing Then
240:        objRDOFolder = objRdoSession.GetFolderFromID(strPstFolderEntryID, strPstFolderStoreID)
250:    End If

260:    Err.Clear()

270:    On Error GoTo Err_Handler

280:    If Not objRDOFolder Is Nothing Then

290:        If localSQL <> "" Then
300:            objRDOItems = objRDOFolder.Items.Restrict(localSQL)
310:        Else
320:            objRDOItems = objRDOFolder.Items
330:        End If

340:        objRDOItems.Sort("ReceivedTime", True)

            'Get total output file count
350:        iCount = objRDOItems.Count

360:        If iCount > 0 Then

370:            objMsgCollectionDic = New Dictionary(Of String, Collection)

380:            blnMultipleFileCreated = My.Computer.FileSystem.FileExists(MboxFile)

390:            strFolderName = objRDOFolder.Name

400:            Dim strSender As String = ""
410:            Dim strOldCase As String = ""
420:            For Each rdoItem In objRDOItems

430:                If BackgroundWorker1.CancellationPending Then
440:                    e.Cancel = True ' Don't forget.
450:                    Exit For
460:                Else
470:                    i_ActualCount += 1

480:                    If Not rdoItem Is Nothing Then
490:                        strOldCase = UCase(rdoItem.MessageClass)

500:                        strPSTSubject = ""
510:                        strPSTSubject = GetValidWindowsFileName(rdoItem.Subject)

520:                        strStatusMsg = i_ActualCount & " of " & iCount & " emails converted to MBOX. Working on '" & strPSTSubject & "'"

530:                        BackgroundWorker1.ReportProgress(i_ActualCount, New ControlWithText(strStatusMsg, iCount, ControlWithText.eStatusBar.eEmail, "", ""))

540:                        Dim strSingleMailFile As String = ""
550:                        strSingleMailFile = GetTempFile(GenerateRandomString(8) + ".msg")
560:                        rdoItem.SaveAs(strSingleMailFile, 1035)

570:                        If File.Exists(strSingleMailFile) Then

580:                            iFilecount += 1

590:                            If blnMultipleFileCreated = False Then

600:                                If objGlobalSettings.intCreateMultipleMboxFiles <> 0 Then

610:                                    Select Case objGlobalSettings.intMboxCopies
                                            ' Splitting modes apply only when the target did not
                                            ' already exist and intCreateMultipleMboxFiles is
                                            ' non-zero. Case 0 sums queued .msg sizes and writes a
                                            ' batch once the total exceeds GetMboxSizeLimit,
                                            ' naming files '<name>-1.mbox', '<name>-2.mbox'. Case
                                            ' 1 splits by count: with intEmailsCount 100 the files
                                            ' are '<name> [1 to 100].mbox', then '[101 to 200]'.
                                            ' Case 2 groups by sender address, skipping empty
                                            ' senders, and Case 3 groups by received year. Both
                                            ' flush every 100 saved messages, and because
                                            ' SaveMboxFile appends, each later flush extends the
                                            ' same per-key files.
                                            Case 0

620:                                            lFileSize = lFileSize + GetFileSize(strSingleMailFile)

                                                ' Adding to MBoxCollection
630:                                            objMsgCol.Add(strSingleMailFile)

640:                                            If (lFileSize > GetMboxSizeLimit()) Then

650:                                                iFileStartCount += 1
660:                                                Dim strTempMBOXfilePath As String = ""
670:                                                strTempMBOXfilePath = GetFilePathWithoutExtension(MboxFile) + "-" + iFileStartCount.ToString() + ".mbox"

680:                                                Call SaveMboxFile(objMsgCol, strTempMBOXfilePath)
690:                                                ClearDeleteCacheFolders()
700:                                                objMsgCol.Clear()
710:                                                lFileSize = 0
720:                                                iFilecount = 0

730:                                            End If

740:                                        Case 1

                                                ' Adding to MBoxCollection
750:                                            objMsgCol.Add(strSingleMailFile)

760:                                            intMultipleFileCount += 1

770:                                            If (intMultipleFileCount >= objGlobalSettings.intEmailsCount) Then

780:                                                iFileStartCount += 1

790:                                                Dim strTempMBOXfilePath As String = ""

800:                                                strTempMBOXfilePath = GetFilePathWithoutExtension(MboxFile) + " [" + ((iFileStartCount - 1) * objGlobalSettings.intEmailsCount + 1).ToString() + " to " + (objGlobalSettings.intEmailsCount * iFileStartCount).ToString() + "].mbox"

810:                                                Call SaveMboxFile(objMsgCol, strTempMBOXfilePath)
820:                                                ClearDeleteCacheFolders()
830:                                                objMsgCol.Clear()
840:                                                intMultipleFileCount = 0
850:                                                i_CountPerFile += 1

860:                                            End If

870:                                        Case 2

880:                                            Dim strExMBOX As String = ""
890:                                            strExMBOX = rdoItem.SenderEmailAddress

900:                                            If strExMBOX <> "" Then

910:                                                If Not objMsgCollectionDic.ContainsKey(strExMBOX) Then

920:                                                    objMsgCol = New Collection

930:                                                    objMsgCol.Add(strSingleMailFile)
940:                                                    objMsgCollectionDic.Add(strExMBOX, objMsgCol)

950:                                                Else

960:                                                    objMsgCol = objMsgCollectionDic.Item(strExMBOX)

970:                                                    objMsgCol.Add(strSingleMailFile)

980:                                                End If

990:                                            End If

1000:                                           If iFilecount = 100 Then
1010:                                               Call SaveMboxCollection(MboxFile)
1020:                                               objMsgCollectionDic.Clear()
1030:                                               iFilecount = 0

1040:                                           End If

1050:                                       Case 3

1060:                                           Dim strExMBOX As String
1070:                                           strExMBOX = Year(rdoItem.ReceivedTime)

1080:                                           If Not objMsgCollectionDic.ContainsKey(strExMBOX) Then

1090:                                               objMsgCol = New Collection
1100:                                               objMsgCol.Add(strSingleMailFile)
1110:                                               objMsgCollectionDic.Add(strExMBOX, objMsgCol)

1120:                                           Else

1130:                                               objMsgCol = objMsgCollectionDic.Item(strExMBOX)
1140:                                               objMsgCol.Add(strSingleMailFile)

1150:                                           End If

1160:                                           If iFilecount = 100 Then
1170:                                               Call SaveMboxCollection(MboxFile)
1180:                                               objMsgCollectionDic.Clear()
1190:                                               iFilecount = 0

1200:                                           End If

1210:                                   End Select

                                    Else

1220:                                   objMsgCol.Add(strSingleMailFile)

1230:                                   If iFilecount = 100 Then
1240:                                       Call SaveMboxFile(objMsgCol, MboxFile)
1250:                                       ClearDeleteCacheFolders()
1260:                                       objMsgCol.Clear()
1270:                                       iFilecount = 0
1280:                                   End If

1290:                               End If

1300:                           Else
1310:                               objMsgCol.Add(strSingleMailFile)
1320:                               If iFilecount = 100 Then
1330:                                   Call SaveMboxFile(objMsgCol, MboxFile)
1340:                                   ClearDeleteCacheFolders()
1350:                                   objMsgCol.Clear()
1360:                                   iFilecount = 0
1370:                               End If
1380:                           End If

1390:                       End If
1400:                   End If

1410:                   ReleaseCOM(rdoItem, True)

1420:                   rdoItem = Nothing

1430:                   If (blnEval And Not blnRegistered) Then
1440:                       If i_ActualCount > 500 Then

                                ' In evaluation mode without registration, processing stops once
                                ' i_ActualCount passes 500. Messages already queued are still
                                ' written by the flush after the loop.
                                blnTrialFlag = True

                                Exit For

                            End If
1450:                   End If

1460:                   If BackgroundWorker1.CancellationPending Then
                            ' Cancelling after an item was queued still lets the flush below write
                            ' what has been queued so far.
                            Exit For
                        End If

1470:               End If

1480:           Next

1490:           ReleaseCOM(objRDOItems, True)
1500:           objRDOItems = Nothing

                ' Saving remaining emails for specific Mbox configuration
1510:           If blnMultipleFileCreated = False Then

1520:               If objGlobalSettings.intCreateMultipleMboxFiles <> 0 Then
1530:                   Select Case objGlobalSettings.intMboxCopies
                            ' Final flush of what the loop left queued. Size splitting always
                            ' takes one more file number here, but an empty queue makes
                            ' SaveMboxFile write nothing. For count splitting the last name ends
                            ' at iCount: with 250 items and intEmailsCount 100, the last file is
                            ' '<name> [201 to 250].mbox'.
                            Case 0
1540:                           iFileStartCount += 1
1550:                           Dim strTempMBOXfilePath As String = ""
1560:                           strTempMBOXfilePath = GetFilePathWithoutExtension(MboxFile) + "-" + iFileStartCount.ToString() + ".mbox"

1570:                           Call SaveMboxFile(objMsgCol, strTempMBOXfilePath)

1580:                       Case 1
1590:                           iFileStartCount += 1

1600:                           Dim strTempMBOXfilePath As String = ""
1610:                           strTempMBOXfilePath = GetFilePathWithoutExtension(MboxFile) + " [" + ((iFileStartCount - 1) * objGlobalSettings.intEmailsCount + 1).ToString() + " to " + iCount.ToString() + "].mbox"

1620:                           Call SaveMboxFile(objMsgCol, strTempMBOXfilePath)

1630:                       Case 2, 3
1640:                           Call SaveMboxCollection(MboxFile)

1650:                   End Select
                    Else

1660:                   Call SaveMboxFile(objMsgCol, MboxFile)

1670:               End If

1680:           Else

1690:               Call SaveMboxFile(objMsgCol, MboxFile)

1700:           End If

1710:           objMsgCol.Clear()

1720:           objMsgCollectionDic.Clear()

1730:           If (blnTrialFlag = True And blnCallFromAccount = False) Then
1750:               Dim iAns As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", vbQuestion + vbYesNo, "PST to MBOX Converter")
1760:               If iAns = vbYes Then
1770:                   PurchaseUrl()
1780:               End If
1790:           End If

1800:           ClearDeleteCacheFolders()

1810:       End If

1820:   End If

1830:   ReleaseCOM(objRDOFolder, True)

1840:   objRDOFolder = Nothing

1850:   objRDOItems = Nothing

1860:   Return blnTrialFlag

1870:   Exit Function

' Errors outside the lookup block land here and the function returns False, so callers count no
' trial hit for this folder.
Err_Handler:
1880:   subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "DocumentProcess.ConvertRdoFolderToMbox")

    End Function

    ''' <summary>
    ''' Converts the single folder chosen in the UI, identified by the Chosen... globals; nothing
    ''' happens when ChosenPstFolderPath is empty. With splitting on, the base name is the folder
    ''' name with brackets removed, placed directly in strPdfDestinationFolder. With splitting off,
    ''' all messages go to ChosenMboxFile and are appended if it exists. The return value is not
    ''' used, because the call is made without blnCallFromAccount and therefore prompts about the
    ''' trial limit itself.
    ''' </summary>
    Public Sub ProcessFolderToMBOX(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                    ByRef e As System.ComponentModel.DoWorkEventArgs,
                                    Optional ByVal localSQL As String = "")

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     If ChosenPstFolderPath <> "" Then

            ' Progress is reported once as 1 of 1 before conversion; per-message progress then
            ' comes from ConvertRdoFolderToMbox.
            Dim blnRet As Boolean

30:         Dim strAccount As String = ""
40:         Dim strStatusMsg As String = ""

50:         strStatusMsg = "Converting folder (" & ChosenPstFolderPath & ") to MBOX ...."

60:         strAccount = "Processing Account (1 of 1) ... " + fncGetFileName(ChosenPstFilePath) + " ..."
70:         Call BackgroundWorker1.ReportProgress(1, (New ControlWithText(strStatusMsg, 1, ControlWithText.eStatusBar.eFolder, strAccount, "")))

80:         Dim strMboxFilePath As String = ""

90:         If objGlobalSettings.intCreateMultipleMboxFiles <> 0 Then

100:            Dim strMboxFileName As String = ""

110:            strMboxFileName = RemoveBracketsFromName(GetFolderNameFromPath(ChosenPstFolderPath))

120:            strMboxFilePath = fncClearEndSlash(strPdfDestinationFolder) + "\" + strMboxFileName + ".mbox"
130:            strMboxFilePath = GetFileNamePathWithoutOverwriting(strMboxFilePath)
140:        Else
150:            strMboxFilePath = ChosenMboxFile
160:        End If

170:        Call ConvertRdoFolderToMbox(localSQL, BackgroundWorker1, e, strMboxFilePath, ChosenPstFolderEntryID, ChosenPstFolderStoreID, ChosenPstFolderPath, ChosenPstFilePath)

180:    End If

190:    Exit Sub
Err_Handler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "mMain.ProcessFolderToMBOX")

    End Sub

    ''' <summary>
    ''' Writes each group in objMsgCollectionDic to '&lt;name&gt; (&lt;key&gt;).mbox' beside
    ''' MboxFile, so 'Inbox.mbox' with key 'x' gives 'Inbox (x).mbox'. The dictionary and the cache
    ''' list are cleared afterwards, so the queued paths cannot be reused.
    ''' </summary>
    Private Sub SaveMboxCollection(MboxFile As String)

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim objMsgCol As Collection = Nothing

30:     For Each strKey As String In objMsgCollectionDic.Keys

40:         objMsgCol = objMsgCollectionDic(strKey)
50:         Dim strTempMBOXfilePath As String = ""
60:         strTempMBOXfilePath = GetFilePathWithoutExtension(MboxFile) + " (" + strKey + ").mbox"

70:         Call SaveMboxFile(objMsgCol, strTempMBOXfilePath)

80:     Next

90:     objMsgCollectionDic.Clear()

100:    ClearDeleteCacheFolders()

110:    Exit Sub
' An error here leaves objMsgCollectionDic uncleared; both callers clear it themselves after the
' flush.
Err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "mMain.SaveMboxCollection")

    End Sub

    ''' <summary>
    ''' Appends queued messages to an MBOX file. It loads MboxFile when it exists, adds each queued
    ''' .msg path that still exists, and rewrites the whole file. Paths that no longer exist are
    ''' skipped without error, and an empty queue writes nothing, so no file is created. The save
    ''' runs under Resume Next, so a failed write is not reported.
    ''' </summary>
    Private Sub SaveMboxFile(objMsgCol As Collection, MboxFile As String)

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim objMailCollection As MailMessageCollection = Nothing
30:     If My.Computer.FileSystem.FileExists(MboxFile) Then
40:         objMailCollection = GemBox.Email.MailMessageCollection.Load(MboxFile)
50:     Else
60:         objMailCollection = New MailMessageCollection
70:     End If

80:     If objMsgCol.Count > 0 Then
90:         For Each aMsg As String In objMsgCol

100:            If My.Computer.FileSystem.FileExists(aMsg) Then
                    ' Each temporary file is read in Msg format, and the resulting message object
                    ' is what gets added and saved.
                    Dim GmbMsg As MailMessage

110:                GmbMsg = MailMessage.Load(aMsg, MailMessageFormat.Msg)

120:                objMailCollection.Add(GmbMsg)
130:                ReleaseCOM(GmbMsg, True)

140:                GmbMsg = Nothing
150:            End If

160:        Next

            'Save the MBOX file
170:        On Error Resume Next
180:        objMailCollection.Save(MboxFile, MailMessageFormat.Mbox)
190:    End If

200:    objMailCollection = Nothing

210:    Exit Sub
' A load error on one message ends the whole batch here, and the messages added before it are not
' saved.
Err_Handler:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "mMain.SaveMboxFile")

    End Sub

    ''' <summary>
    ''' Returns the size threshold for Case 0 splitting as 70% of the chosen setting. It is compared
    ''' with summed .msg file sizes, not with the size of the written MBOX.
    ''' </summary>
    Public Function GetMboxSizeLimit() As Long
        Dim lSize As Long = 0

        ' intSize values 0 to 10 select 50 MB to 1 GB in binary megabytes. Any other value leaves
        ' lSize at 0, so the limit is 0 and every batch closes after its first message with a
        ' non-zero size.
        Select Case objGlobalSettings.intSize

            Case 0 '50 MB
                lSize = 1024 * 1024 * 50

            Case 1 '100 MB
                lSize = 1024 * 1024 * 100

            Case 2 '200 MB
                lSize = 1024 * 1024 * 200

            Case 3 '300 MB
                lSize = 1024 * 1024 * 300

            Case 4 '400 MB
                lSize = 1024 * 1024 * 400

            Case 5 '500 MB
                lSize = 1024 * 1024 * 500

            Case 6 '600 MB
                lSize = 1024 * 1024 * 600

            Case 7 '700 MB
                lSize = 1024 * 1024 * 700

            Case 8 '800 MB
                lSize = 1024 * 1024 * 800

            Case 9 '900 MB
                lSize = 1024 * 1024 * 900

            ' 1024 cubed is 1,073,741,824, still inside Integer range, so the product does not
            ' overflow before it widens to Long.
            Case 10 '1 GB
                lSize = 1024 * 1024 * 1024

        End Select

        ' The 0.3 product is computed in Double and converted back to Long. Setting 0 gives
        ' 52,428,800 − 15,728,640 = 36,700,160 bytes; setting 10 gives 751,619,276.8, rounded to
        ' 751,619,277.
        Return lSize - (lSize * 0.3)

    End Function

    ''' <summary>
    ''' Exports the individually selected messages in colItems into ChosenMboxFile with a single
    ''' write after the loop. The session stored for ChosenPstFilePath is used when present;
    ''' otherwise the current objRdoSession is kept. Lookup errors are suppressed, so keys that no
    ''' longer resolve are skipped but still counted for progress and the trial limit. colItemsLocal
    ''' refers to the same dictionary as colItems, so the Clear at the end empties colItems too.
    ''' </summary>
    Public Sub ExportEmailsToExistingMBOX(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker,
                                    ByRef e As System.ComponentModel.DoWorkEventArgs)

10:     If objGlobalSettings Is Nothing Then Exit Sub

20:     Dim itemcount As Integer = 0
30:     Dim strPSTSubject As String = ""
40:     Dim strStatusMsg As String
50:     Dim iCount As Integer = 0

60:     Dim objRDOItem As Object = Nothing
70:     Dim objMsgCol As New Collection
80:     Dim blnTrialFlag As Boolean = False

90:     On Error GoTo Err_Handler

        'Get total output file count
100:    Dim colItemsLocal As New Dictionary(Of String, String)
110:    colItemsLocal = colItems
120:    iCount = colItemsLocal.Count

130:    If iCount > 0 Then

140:        Dim strEntryID As String = ""
150:        Dim strStoreID As String = ""
160:        Dim strAppColpath As String = GetWindowsTempPTPCSubFolder()

170:        If objRdoSessionCollection.Contains(ChosenPstFilePath) Then
180:            objRdoSession = objRdoSessionCollection.Item(ChosenPstFilePath)
190:        End If

200:        For Each strItem As String In colItemsLocal.Keys

210:            If BackgroundWorker1.CancellationPending Then
220:                e.Cancel = True
230:                Exit For
240:            Else
250:                itemcount += 1
260:                strEntryID = colItemsLocal.Item(strItem)

270:                On Error Resume Next
280:                objRDOItem = objRdoSession.GetMessageFromID(strItem, strEntryID)

290:                Err.Clear()

300:                If Not objRDOItem Is Nothing Then

310:                    On Error GoTo Err_Handler

320:                    strPSTSubject = GetValidWindowsFileName(objRDOItem.Subject)

330:                    strStatusMsg = "Emails : " & itemcount & " of " & iCount
340:                    BackgroundWorker1.ReportProgress(itemcount, New ControlWithText(strStatusMsg, iCount, ControlWithText.eStatusBar.eEmail, "Converting to MBOX ...", strPSTSubject))

350:                    Dim strSingleMailFile As String = ""
360:                    strSingleMailFile = GetTempFile(GenerateRandomString(8) + ".msg")
370:                    objRDOItem.SaveAs(strSingleMailFile, 1035)

380:                    objMsgCol.Add(strSingleMailFile)

390:                End If

400:                ReleaseCOM(objRDOItem, True)

410:                objRDOItem = Nothing

420:                If (blnEval And Not blnRegistered) Then
440:                    If itemcount > 500 Then

                            ' The trial limit counts looked-up keys, found or not, and stops once
                            ' more than 500 have been counted; the queued messages are still
                            ' written below.
                            blnTrialFlag = True

                            Exit For

                        End If
450:                End If

460:                If BackgroundWorker1.CancellationPending Then
                        ' Cancelling exits with whatever has been queued, and that is still saved
                        ' to ChosenMboxFile.
                        Exit For
                    End If

470:            End If

480:        Next

490:        If objMsgCol.Count > 0 Then

500:            Call SaveMboxFile(objMsgCol, ChosenMboxFile)

510:        End If

520:        objMsgCol.Clear()
530:        objMsgCol = Nothing

540:        If blnTrialFlag Then
560:            Dim iAns As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails are supported for export per MBOX." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", vbQuestion + vbYesNo, "PST to MBOX Converter")
570:            If iAns = vbYes Then
580:                PurchaseUrl()
590:            End If
600:        End If

610:    End If

620:    colItemsLocal.Clear()

630:    colItemsLocal = Nothing

640:    ClearDeleteCacheFolders()

650:    Exit Sub

' An error here skips the save, the clearing of colItems and the cache cleanup.
Err_Handler:

660:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "DocumentProcess.ProcesEmailsToPdfs")

    End Sub

    ''' <summary>
    ''' Groups the filter criteria in one value type; enFilterData is the module's shared instance.
    ''' </summary>
    Public Structure structFilterData

        Dim fKeyword As String
        Dim fFrom As String
        Dim fTo As String
        Dim fIn As Integer
        Dim fTime As String
        Dim fTimeValue As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date

    End Structure

    ''' <summary>
    ''' Tag fields split on '|': 0 file path, 1 folder name, 2 folder path, 3 store ID, 4 entry ID,
    ''' as read by the five Get...FromTag functions. A tag without '|' returns Nothing. A tag with
    ''' fewer than five fields raises an index error that goes to the global handler, and the
    ''' function still returns Nothing.
    ''' </summary>
    Public Function GetPstFolderEntryIDFromTag(strTag As String) As String
        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim arrTag() As String = Split(strTag, "|")

30:     If arrTag.Count > 1 Then
40:         GetPstFolderEntryIDFromTag = arrTag(4)
50:     End If

60:     Exit Function

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                          "FileToPDFMain.GetPstFolderEntryIDFromTag")

    End Function

    ''' <summary>
    ''' Returns field 3 of the tag, or Nothing when the tag contains no '|'.
    ''' </summary>
    Public Function GetPstFolderStoreIDFromTag(strTag As String) As String

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim arrTag() As String = Split(strTag, "|")

30:     If arrTag.Count > 1 Then
40:         GetPstFolderStoreIDFromTag = arrTag(3)
50:     End If

60:     Exit Function

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                          "FileToPDFMain.GetPstFolderStoreIDFromTag")

    End Function

    ''' <summary>
    ''' Returns field 2 of the tag, or Nothing when the tag contains no '|'.
    ''' </summary>
    Public Function GetPstFolderPathFromTag(strTag As String) As String

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim arrTag() As String = Split(strTag, "|")

30:     If arrTag.Count > 1 Then
40:         GetPstFolderPathFromTag = arrTag(2)
50:     End If

60:     Exit Function

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                          "FileToPDFMain.GetFolderPathFromTag")

    End Function

    ''' <summary>
    ''' Returns field 1 of the tag, or Nothing when the tag contains no '|'.
    ''' </summary>
    Public Function GetPstFolderNameFromTag(strTag As String) As String

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim arrTag() As String = Split(strTag, "|")

30:     If arrTag.Count > 1 Then
40:         GetPstFolderNameFromTag = arrTag(1)
50:     End If

60:     Exit Function

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                          "FileToPDFMain.GetPstFolderNameFromTag")

    End Function

    ''' <summary>
    ''' Field 0 is returned only when the tag has at least one '|'; a plain path with no separator
    ''' yields Nothing rather than the path itself.
    ''' </summary>
    Public Function GetPstFilePathFromTag(strTag As String) As String

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim arrTag() As String = Split(strTag, "|")

30:     If arrTag.Count > 1 Then
40:         GetPstFilePathFromTag = arrTag(0)
50:     End If

60:     Exit Function

Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                          "FileToPDFMain.GetPstFilePathFromTag")

    End Function

    ''' <summary>
    ''' Opens the manual from the application folder through the shell. When the file is absent
    ''' nothing happens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

        Dim strHelPPDFPath As String

20:     strHelPPDFPath = fncClearEndSlash(GetAppFolderPath()) + "\PstToMboxManual.pdf"

30:     If My.Computer.FileSystem.FileExists(strHelPPDFPath) Then
40:         Call ExecuteShell(strHelPPDFPath)
50:     End If

60:     Exit Sub
Err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "Toolbar.cmdHelpTopics.Click")

    End Sub

    ''' <summary>
    ''' Gives a tree node an open-state icon for when it is selected by mapping the six known image
    ''' keys to their '-open' variants, so 'folder' becomes 'folder-open'. Any other key is reused
    ''' unchanged, so such nodes keep the same icon when selected.
    ''' </summary>
    Public Sub setSelectedNodeImage(objNode As TreeNode)

        ' Setup global error handling for this method.
10:     On Error GoTo Err_Handler

20:     Dim strImageKey As String = ""

30:     Select Case objNode.ImageKey

            Case "folder"
40:             strImageKey = "folder-open"
50:         Case "appointment"
60:             strImageKey = "appointment-open"
70:         Case "task"
80:             strImageKey = "task-open"
90:         Case "journal"
100:            strImageKey = "journal-open"
110:        Case "contact"
120:            strImageKey = "contact-open"
130:        Case "pst"
140:            strImageKey = "pst-open"
150:        Case Else
160:            strImageKey = objNode.ImageKey
170:    End Select

        ' Only SelectedImageKey changes; ImageKey stays as it was, so the node shows its normal
        ' icon when not selected.
        objNode.SelectedImageKey = strImageKey

180:    Exit Sub
Err_Handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(),
                              "FileOI.setSelectedNodeImage")

    End Sub

End Module
