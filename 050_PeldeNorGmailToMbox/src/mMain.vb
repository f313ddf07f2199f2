' Exports Gmail IMAP folders or chosen messages into MBOX files, and holds the program's shared
' state along with its startup and shutdown paths. Main allows only one running copy, loads
' settings and opens either the advanced or the batch form, whose background workers call
' ExportMailboxToMBOXs, ProcessFolderToMBOX or ExportEmailsToExistingMBOX. Each export fetches
' messages through a cImapConnector, writes each one to a temporary .eml file, buffers the paths
' in a Collection and flushes them through SaveMboxFile, which loads any existing MBOX, appends
' the messages and saves it back. Settings in objGlobalSettings choose one file, numbered files by
' size or count, or per-sender or per-year files built in objMsgCollectionDic. After each flush
' ClearDeleteCacheFolders deletes every path listed in dicTempfolders, and subEnd disconnects
' every connector and releases the shared collections.
Option Explicit On

Imports System.IO
Imports System.Threading
Imports GemBox.Email

''' <summary>
''' Module members are shared by the whole program, so every Public field below is global state that
''' the forms and the export routines read and reset.
''' </summary>
Public Module mMain

    ''' <summary>
    ''' Filter criteria shared through the single instance enFilterData; in this module only
    ''' GetTimePeriod writes to it, and it sets only the two date fields.
    ''' </summary>
    Public Structure structFilterData
        Dim fKeyword As String
        Dim fFrom As String
        Dim fTo As String
        Dim fIn As Integer
        Dim fTimeValue As String
        ''' <summary>
        ''' Start of the range; for periods taken from Now() it carries the current time of day, not
        ''' midnight.
        ''' </summary>
        Dim dteStartDate As Date
        ''' <summary>
        ''' End of the range; the "On" period leaves it at whatever an earlier call stored.
        ''' </summary>
        Dim dteEndDate As Date
    End Structure

    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Keys are the message identifiers that ExportEmailsToExistingMBOX passes one by one to
    ''' GetImapMailMessage; the values are not read in this module, and that routine empties the
    ''' dictionary when it ends.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    Public colBasketItems As New Dictionary(Of String, sBasketItem)
    Public colMailboxes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Outer key is an account name that must match a key of objImapConnectors; inner keys are the
    ''' IMAP folder paths to export. It is declared without New, so it stays Nothing until another
    ''' part of the program assigns it.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Connectors keyed by account; ExportMailboxToMBOXs skips any account in colFoldersCollection
    ''' that has no entry here, and subEnd disconnects each one before it clears the dictionary.
    ''' </summary>
    Public objImapConnectors As New Dictionary(Of String, cImapConnector)
    Public enImapLogin As New sIMAPLogin
    ''' <summary>
    ''' A single shared filter instance, so each GetTimePeriod call overwrites the range that the
    ''' previous call stored.
    ''' </summary>
    Public enFilterData As New structFilterData
    ''' <summary>
    ''' Connector used by the single-folder export and the selected-message export;
    ''' ProcessFolderToMBOX also reads its UserName for the status line.
    ''' </summary>
    Public objSelectedImapConnector As cImapConnector

    Public Structure sIMAPLogin
        Dim UserName As String
        Dim Password As String
        Dim AuthenticationType As Integer
    End Structure

    Public Structure sBasketItem
        Dim ImapAccount As String
        Dim ImapFolder As String
        Dim UidOrFilePath As String
    End Structure

    ''' <summary>
    ''' Tears down in a fixed order: temporary paths are deleted first, while dicTempfolders is
    ''' still filled, and then each IMAP connector is disconnected before its dictionary is cleared
    ''' and set to Nothing. Every collection is checked for Nothing first, so a second call skips
    ''' the ones already released. Once objGlobalSettings is Nothing, both folder export functions
    ''' return at once if they are called again.
    ''' </summary>
    Public Sub subEnd()
10:     On Error GoTo err_Handler

        'code before exit
20:     ClearDeleteCacheFolders()

30:     frmMain = Nothing
40:     frmOutlookAlert = Nothing
50:     objGlobalSettings = Nothing

70:     If objImapConnectors IsNot Nothing Then
80:         For Each objImapConnector In objImapConnectors.Values
90:             objImapConnector.Disconnect()
100:            objImapConnector = Nothing
110:        Next

120:        objImapConnectors.Clear()
130:        objImapConnectors = Nothing
140:    End If

150:    If colBasketItems IsNot Nothing Then
160:        colBasketItems.Clear()
170:        colBasketItems = Nothing
180:    End If

190:    If colItems IsNot Nothing Then
200:        colItems.Clear()
210:        colItems = Nothing
220:    End If

230:    If colMailboxes IsNot Nothing Then
240:        colMailboxes.Clear()
250:        colMailboxes = Nothing
260:    End If

270:    If colFoldersCollection IsNot Nothing Then
280:        colFoldersCollection.Clear()
290:        colFoldersCollection = Nothing

300:        objUISettings = Nothing
310:    End If

350:    objSelectedImapConnector = Nothing

360:    Exit Sub
' A failure during teardown is reported with Erl, the numeric line label, and every step after the
' failing one is skipped.
err_Handler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
    End Sub

    ''' <summary>
    ''' Held at module level so the named mutex stays referenced, and owned, for the whole run of
    ''' Main.
    ''' </summary>
    Private m_Mutex As System.Threading.Mutex
    ''' <summary>
    ''' The system-wide name that every copy of the program opens; a second process finds the mutex
    ''' already created and stops.
    ''' </summary>
    Private Const UniqueMutexName As String = "PeldeNorGmailToMbox-e58ff4c2-2c9d-4074-9931-90c71566461d"

    ''' <summary>
    ''' Entry point on an STA thread, as Windows Forms requires. Visual styles are set before any
    ''' form exists, the single-instance check runs before any settings are read, and the
    ''' GemBox.Email license is set before any GemBox type is used. Command() returns the raw
    ''' command line, so only the exact text Advanced opens fMain; anything else, an empty line
    ''' included, opens frmBatchConvert. subEnd runs only when the dialog returns Cancel. The mutex
    ''' is released under On Error Resume Next, so a failure during release cannot reach the error
    ''' handler at exit.
    ''' </summary>
    <STAThread()>
    Public Sub Main()

10:     On Error GoTo err_Handler

        'startup instructions
20:     Application.EnableVisualStyles()
30:     Application.SetCompatibleTextRenderingDefault(False)

40:     Dim isNewInstance As Boolean
50:     m_Mutex = New Mutex(True, UniqueMutexName, isNewInstance)
60:     If Not isNewInstance Then
70:         MsgBox("Another instance of this application is already running.", vbInformation, "PeldeNor Gmail to MBOX Converter")
80:         Exit Sub
90:     End If

        'license instructions
110:    GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")

150:    objGlobalSettings = New cSettings

160:    objGlobalSettings.ReadSettings()
170:    If objGlobalSettings.strLicenseXML = "" Then
180:        subMarkItem(False)
190:    End If

200:    objUISettings = New cUISettings
210:    objUISettings.ReadUICommon()

220:    subGetLicense()

230:    Dim strMode = ""
240:    strMode = Command()

250:    If strMode = "Advanced" Then
260:        frmMain = New fMain

270:        If frmMain.ShowDialog() = DialogResult.Cancel Then
280:            frmMain = Nothing
290:            subEnd()
300:        End If
310:    Else
320:        frmbatch = New frmBatchConvert

330:        If frmbatch.ShowDialog() = DialogResult.Cancel Then
340:            frmbatch = Nothing
350:            subEnd()
360:        End If
370:    End If

380:    On Error Resume Next
390:    If m_Mutex IsNot Nothing Then
400:        m_Mutex.ReleaseMutex()
410:        m_Mutex.Dispose()
420:    End If
430:    Err.Clear()

440:    Exit Sub
' A startup error is reported here and Main returns, which skips the block that releases and
' disposes of the mutex.
err_Handler:
450:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    ''' <summary>
    ''' Deletes each path listed in dicTempfolders and then empties the list. A path that exists as
    ''' a file goes through DeleteFileIOWithoutConfirmation; anything else, including a path that no
    ''' longer exists, goes through DeleteFolderRobust. The exporters call it right after each
    ''' SaveMboxFile, once the buffered .eml contents have been merged into an MBOX.
    ''' </summary>
    Private Sub ClearDeleteCacheFolders()

10:     On Error GoTo err_Handler

20:     If dicTempfolders.Count > 0 Then
30:         For Each item As String In dicTempfolders
40:             If My.Computer.FileSystem.FileExists(item) Then
50:                 DeleteFileIOWithoutConfirmation(item)
60:             Else
70:                 DeleteFolderRobust(item)
80:             End If
90:         Next
100:    End If
110:    dicTempfolders.Clear()

120:    Exit Sub
' An error inside the loop skips dicTempfolders.Clear(), so the remaining entries stay listed
' until the next call.
err_Handler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ClearDeleteCacheFolders")
    End Sub

    ''' <summary>
    ''' Exports every folder of every account listed in colFoldersCollection, one MBOX per folder,
    ''' under strPdfDestinationFolder. The relative directory is the account name followed by the
    ''' folder path with "/" mapped to "_" and "." mapped to "\": account "a" with folder
    ''' "Work.Projects" becomes "a\Work\Projects", while "[Gmail]/Sent Mail" stays one level as
    ''' "[Gmail]_Sent Mail". blnFilteredApplied picks the search-filter export or the full export.
    ''' Each call passes blnCallFromAccount True, so the trial prompt is shown once here, and
    ''' intCount counts the folders whose export returned True because the trial cap stopped them. A
    ''' cancel inside the folder loop exits only that loop; the check at the top of the account loop
    ''' then ends the run.
    ''' </summary>
    Public Sub ExportMailboxToMBOXs(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)

10:     On Error GoTo err_Handler

20:     Dim strKey = ""
30:     Dim DestinationSubFolder = ""
40:     Dim MBoxFolderName = ""
50:     Dim strCurrentMapiFolderPath As String = ""
60:     Dim MBOXDestinationFolder As String = ""
70:     Dim strFolderName As String = ""
80:     Dim strStatusBar As String = ""
90:     Dim intFolderCount As Integer = 0
100:    Dim strStatusBar2 As String = ""
110:    Dim strAccount As String = ""
120:    Dim intFolderCount2 As Integer = 0
130:    Dim objFoldersCol As Dictionary(Of String, String) = Nothing
140:    Dim intAccountCount As Integer = 0
150:    Dim strAttachNameFile As String = ""
160:    Dim intCount As Integer = 0

170:    For Each strKey In colFoldersCollection.Keys

            'cancel if escape pressed
180:        If BackgroundWorker1.CancellationPending Then
190:            e.Cancel = True
200:            Exit For
            End If

220:
230:        If objImapConnectors.ContainsKey(strKey) Then

240:            Dim objImapConnector = objImapConnectors(strKey)

250:            intAccountCount += 1

260:            strStatusBar2 = "Processing Accounts (" & intAccountCount & " of " & colFoldersCollection.Count & ") ... " & strKey & " ..."
270:            objFoldersCol = colFoldersCollection(strKey)

280:            intFolderCount = 0
290:            intFolderCount2 = objFoldersCol.Count

300:            For Each strCurrentMapiFolderPath In objFoldersCol.Keys

310:                strAttachNameFile = strKey & "\" & Replace(Replace(strCurrentMapiFolderPath, "/", "_"), ".", "\")

                    'cancel if escape pressed
320:                If BackgroundWorker1.CancellationPending Then
330:                    e.Cancel = True
340:                    Exit For
                    End If

360:                intFolderCount += 1

370:                strStatusBar = Replace(Replace(strCurrentMapiFolderPath, "/", "_"), ".", "\")
380:                MBOXDestinationFolder = CreateFileFolderBasedOnMapiFolderPath(strAttachNameFile, fncClearEndSlash(strPdfDestinationFolder))
390:                MBoxFolderName = RemoveBracketsFromName(GetFolderNameFromPath(strCurrentMapiFolderPath))

400:                Dim strStatus As String = intFolderCount & " of " & intFolderCount2 & " folders. Working on " & strStatusBar
410:                BackgroundWorker1.ReportProgress(intFolderCount, New ControlWithText(strStatus, intFolderCount2, ControlWithText.eStatusBar.eFolder, strStatusBar2, ""))

420:                Dim mboxPathToUse = ""
430:                mboxPathToUse = fncClearEndSlash(MBOXDestinationFolder) & "\" & MBoxFolderName & ".mbox"
440:                mboxPathToUse = GetFileNamePathWithoutOverwriting(mboxPathToUse)

450:                If blnFilteredApplied Then
460:                    If ExportFolderToMBOX_Filtered(objImapConnector, BackgroundWorker1, e, mboxPathToUse, strCurrentMapiFolderPath, True) Then
470:                        intCount += 1
480:                    End If
490:                Else
500:                    If ExportFolderToMBOX(objImapConnector, BackgroundWorker1, e, mboxPathToUse, strCurrentMapiFolderPath, True) Then
510:                        intCount += 1
520:                    End If
530:                End If

540:                If BackgroundWorker1.CancellationPending Then Exit For

550:
560:            Next

570:        End If

580:        ClearDeleteCacheFolders()

590:
600:    Next

610:    If intCount > 0 Then
620:
630:        Dim result As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", MsgBoxStyle.YesNo + vbQuestion, "Gmail to MBOX Converter")
640:        If result = MsgBoxResult.Yes Then
650:            PurchaseUrl()
660:        End If
670:    End If

680:    Exit Sub
' An error ends the whole multi-account run here, so folders not yet reached are not exported and
' the trial prompt is not shown.
err_Handler:
690:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportMailboxToMBOXs")
    End Sub

    ''' <summary>
    ''' Uses the same buffering and flushing as ExportFolderToMBOX, but the messages come from
    ''' GetEmailsAfterSearchFilter. intNumMessages is therefore the number of matches, while the
    ''' count from ConnectImapFolder only decides whether anything runs. Identifiers are processed
    ''' in the order the connector returns them. If MboxFile already exists, the split settings are
    ''' bypassed and messages are appended to that file 100 at a time. Returns True only when the
    ''' trial cap ended the loop; an empty folder, missing settings or an error all give False.
    ''' </summary>
    Public Function ExportFolderToMBOX_Filtered(objImapConnector As cImapConnector, ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, _
                                                ByRef e As System.ComponentModel.DoWorkEventArgs, MboxFile As String, strFolderPath As String, _
                                                Optional blnCallFromAccount As Boolean = False) As Boolean
10:     If objGlobalSettings Is Nothing Then
            ' Without settings there is no split mode to follow, so the function returns False
            ' here.
            Exit Function
        End If

20:     Dim intCount As Integer = 0
30:     Dim strSubject As String = ""
40:     Dim strWorkingOnMessage As String = ""
50:     Dim Message As GemBox.Email.MailMessage = Nothing
60:     Dim intTotalMsgs As Integer = 0
70:     Dim intNumMessages As Integer
80:     Dim blnFileExists As Boolean = False
90:     Dim CountMessageBatchFiles As Integer = 0
100:    Dim intMessageCounter As Integer = 0
110:    Dim lngTotalFilessizeEML As Long = 0
120:    Dim MboxCounter As Integer = 0
130:    Dim intMessageCount As Integer = 0
140:    Dim col As New Collection
150:    Dim blnEvaluationLimitExceeded As Boolean = False

160:    On Error GoTo err_Handler


170:    intTotalMsgs = objImapConnector.ConnectImapFolder(strFolderPath)

180:    If intTotalMsgs > 0 Then
190:        objMsgCollectionDic = New Dictionary(Of String, Collection)

200:        blnFileExists = My.Computer.FileSystem.FileExists(MboxFile)

210:        Dim IdCollection As IList(Of String) = Nothing

220:        IdCollection = objImapConnector.GetEmailsAfterSearchFilter()
230:        If IdCollection IsNot Nothing Then

240:            intNumMessages = IdCollection.Count

250:            If IdCollection.Count > 0 Then
260:                For Each id As String In IdCollection

                        'exit if escape pressed
270:                    If BackgroundWorker1.CancellationPending Then
280:                        e.Cancel = True
290:                        Exit For
                        End If

310:                    intCount += 1

320:                    Message = objImapConnector.GetImapMailMessage(id)
330:                    If Message IsNot Nothing Then

340:                        strSubject = ""
350:                        strSubject = Replace(Message.Subject, "|", "")

360:                        strWorkingOnMessage = intCount & " of " & intNumMessages & " emails exported to MBOX. Working on '" & strSubject & "'"
370:                        BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strWorkingOnMessage, intNumMessages, ControlWithText.eStatusBar.eEmail, "", ""))

380:                        If Message.ReplyTo.Count > 0 Then
390:                            Message.ReplyTo.Clear()
400:                        End If

410:                        Dim strTmpfile As String = ""
420:                        strTmpfile = GetTempFile(GenerateRandomString(8) & ".eml")

430:                        SaveToEmlFromMessage(Message, strTmpfile)

440:                        If File.Exists(strTmpfile) Then

450:                            intMessageCount = intMessageCount + 1

460:                            If Not blnFileExists Then

470:                                If objGlobalSettings.intCreateMultipleMboxFiles Then

480:                                    Select Case objGlobalSettings.intMboxCopies
                                            'Size [52428800,104857600,209715200,314572800,419430400,524288000,629145600,734003200,838860800,943718400,1073741824]
                                            Case 0
490:                                            lngTotalFilessizeEML += GetFileSize(strTmpfile)
500:                                            col.Add(strTmpfile)
510:                                            If lngTotalFilessizeEML > GetMboxSizeLimit() Then

520:                                                MboxCounter += 1

530:                                                Dim newmbox = ""
540:                                                newmbox = GetFilePathWithoutExtension(MboxFile) & "-" & MboxCounter & ".mbox"
550:                                                SaveMboxFile(col, newmbox)
560:                                                ClearDeleteCacheFolders()
570:                                                col.Clear()
580:                                                lngTotalFilessizeEML = 0
590:                                                intMessageCount = 0
600:                                            End If
610:
                                            ' Count mode: every intEmailsCount messages make one
                                            ' file named by its range. With intEmailsCount 100,
                                            ' the first flush has CountMessageBatchFiles 0 and
                                            ' MboxCounter 1, giving "Name [1 to 100].mbox"; the
                                            ' second gives "Name [101 to 200].mbox". Any leftover
                                            ' messages are saved after the loop.
                                            Case 1
620:                                            col.Add(strTmpfile)
630:                                            intMessageCounter += 1
640:                                            If intMessageCounter >= objGlobalSettings.intEmailsCount Then

650:                                                MboxCounter += 1
660:                                                Dim newmbox = ""
670:                                                newmbox = GetFilePathWithoutExtension(MboxFile) & " [" & (CountMessageBatchFiles * objGlobalSettings.intEmailsCount) + 1 & " to " & (objGlobalSettings.intEmailsCount * MboxCounter) & "].mbox"
680:                                                SaveMboxFile(col, newmbox)
690:                                                ClearDeleteCacheFolders()
700:                                                col.Clear()
710:                                                intMessageCounter = 0
720:                                                CountMessageBatchFiles += 1
730:                                            End If
740:
                                            ' Sender mode: temporary files are grouped in
                                            ' objMsgCollectionDic by the plain From address, and
                                            ' col is pointed at the current sender's list. Every
                                            ' 100 saved messages, all groups are flushed through
                                            ' SaveMboxCollection. Because SaveMboxFile loads an
                                            ' existing file before saving, later flushes for the
                                            ' same sender append to the same "Name (sender).mbox".
                                            Case 2
750:                                            Dim strKey As String = ""
760:                                            strKey = GetFromPlainAddressFromMessage(Message)

770:                                            If Not strKey = "" Then
780:                                                If Not (objMsgCollectionDic.ContainsKey(strKey)) Then
790:                                                    col = New Collection
800:                                                    col.Add(strTmpfile)
810:                                                    objMsgCollectionDic.Add(strKey, col)
820:                                                Else
830:                                                    col = objMsgCollectionDic(strKey)
840:                                                    col.Add(strTmpfile)
850:                                                End If
860:                                            End If
870:                                            If intMessageCount = 100 Then
880:                                                SaveMboxCollection(MboxFile)
890:                                                objMsgCollectionDic.Clear()
900:                                                intMessageCount = 0
910:                                            End If
920:
                                            ' Year mode groups the same way, keyed on
                                            ' Year(Message.Date) as text, so a 2014 message goes
                                            ' to "Name (2014).mbox". intMessageCount counts all
                                            ' saved messages, not messages per group, so each
                                            ' 100-message flush writes every year at once.
                                            Case 3
930:                                            'Year (2015, 2014, etc.)
940:                                            Dim strKey As String = Year(Message.Date)

950:                                            If Not (objMsgCollectionDic.ContainsKey(strKey)) Then
960:                                                col = New Collection
970:                                                col.Add(strTmpfile)
980:                                                objMsgCollectionDic.Add(strKey, col)
990:                                            Else
1000:                                               col = objMsgCollectionDic(strKey)
1010:                                               col.Add(strTmpfile)
1020:                                           End If
1030:                                           If intMessageCount = 100 Then
1040:                                               SaveMboxCollection(MboxFile)
1050:                                               objMsgCollectionDic.Clear()
1060:                                               intMessageCount = 0
1070:                                           End If
1080:
                                    End Select

                                Else
1090:                               col.Add(strTmpfile)

1100:                               If intMessageCount = 100 Then
1110:                                   SaveMboxFile(col, MboxFile)
1120:                                   ClearDeleteCacheFolders()
1130:                                   col.Clear()
1140:                                   intMessageCount = 0
1150:                               End If
1160:                           End If

1170:                       Else
1180:                           col.Add(strTmpfile)
1190:                           If intMessageCount = 100 Then
1200:                               SaveMboxFile(col, MboxFile)
1210:                               ClearDeleteCacheFolders()
1220:                               col.Clear()
1230:                               intMessageCount = 0
1240:                           End If

1250:                       End If

1260:                   End If
1270:               End If
1280:               ReleaseCOM(Message, True)
1290:               Message = Nothing

1300:               If blnEval And Not blnRegistered Then

1320:                   If intCount > 500 Then
                            ' Trial cap: the check runs after the message has been handled, so the
                            ' message that brings intCount to 501 is still buffered before the
                            ' loop stops, and the flag makes the function return True.
                            blnEvaluationLimitExceeded = True
                            ' Leaving the loop still reaches the final save below, so everything
                            ' buffered so far is written.
                            Exit For
                        End If
1330:               End If

1340:               'exit if escape pressed
1350:               If BackgroundWorker1.CancellationPending Then
                        ' A cancel noticed after a message ends the loop without setting e.Cancel;
                        ' the buffered messages are still saved below.
                        Exit For
                    End If

1360:           Next
1370:           If Not blnFileExists Then
1380:               If objGlobalSettings.intCreateMultipleMboxFiles Then

1390:                   Select Case objGlobalSettings.intMboxCopies

                            ' Final flush in size mode: the leftover files take the next number,
                            ' for example "-3.mbox" after two full files. If col is empty,
                            ' SaveMboxFile writes nothing.
                            Case 0
1400:                           MboxCounter += 1
1410:                           Dim newmbox = ""
1420:                           newmbox = GetFilePathWithoutExtension(MboxFile) & "-" & MboxCounter & ".mbox"
1430:                           SaveMboxFile(col, newmbox)
1440:
                            ' The last count-mode file ends at intCount, the number of identifiers
                            ' visited: 250 matches with intEmailsCount 100 give "[201 to 250]".
                            Case 1
1450:                           MboxCounter += 1
1460:                           Dim newmbox = ""
1470:                           newmbox = GetFilePathWithoutExtension(MboxFile) & " [" & (CountMessageBatchFiles * objGlobalSettings.intEmailsCount) + 1 & " to " & intCount & "].mbox"
1480:                           SaveMboxFile(col, newmbox)
1490:
                            ' Writes the remaining sender or year groups; SaveMboxCollection also
                            ' empties objMsgCollectionDic and deletes the temporary paths.
                            Case 2, 3
1500:                           SaveMboxCollection(MboxFile)
1510:
                        End Select

                    Else
1520:                   SaveMboxFile(col, MboxFile)
1530:               End If

1540:           Else
1550:               SaveMboxFile(col, MboxFile)
1560:           End If
1570:           col.Clear()
1580:           objMsgCollectionDic.Clear()

1590:           If blnEvaluationLimitExceeded And Not blnCallFromAccount Then
1600:
1610:               Dim result As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", MsgBoxStyle.YesNo + vbQuestion, "Gmail to MBOX Converter")
1620:               If result = MsgBoxResult.Yes Then
1630:                   PurchaseUrl()
1640:               End If
1650:           End If

1660:           ClearDeleteCacheFolders()

1670:       End If

1680:   End If

1690:   End If

1700:   Return blnEvaluationLimitExceeded
' On an error the function reports it and returns False, so ExportMailboxToMBOXs does not count a
' failed folder as one stopped by the trial cap.
err_Handler:
1710:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportFolderToMBOX_filtered")
    End Function

    ''' <summary>
    ''' Exports the single folder in ChosenFolderPath through objSelectedImapConnector, and does
    ''' nothing when that path is empty. When multiple-file output is on, the target is built under
    ''' strPdfDestinationFolder from the folder path after the "/" to "_" and "." to "\" mapping.
    ''' Otherwise ChosenMboxFile is used as it is, so an existing file there is appended to.
    ''' blnCallFromAccount stays False, so the export routine shows the trial prompt itself and its
    ''' return value is not needed here.
    ''' </summary>
    Public Sub ProcessFolderToMBOX(ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)

10:     On Error GoTo err_Handler

20:     Dim strFolderPath As String = ChosenFolderPath

30:     If Not strFolderPath = "" Then

40:         Dim strWorkingOn1 As String = ""
50:         Dim strWorkingOn2 As String = ""

60:         strWorkingOn1 = "Converting folder (" + ChosenFolderPath + ") to MBOX ...."
70:         strWorkingOn2 = "Processing Account (1 of 1) ... " & objSelectedImapConnector.UserName & " ..."

80:         BackgroundWorker1.ReportProgress(1, New ControlWithText(strWorkingOn1, 1, ControlWithText.eStatusBar.eFolder, strWorkingOn2, ""))

90:         Dim mboxPathToUse = ""

100:        If objGlobalSettings.intCreateMultipleMboxFiles Then

110:            Dim MBoxFolderName = ""
120:            MBoxFolderName = RemoveBracketsFromName(GetFolderNameFromPath(Replace(Replace(strFolderPath, "/", "_"), ".", "\")))

130:            mboxPathToUse = fncClearEndSlash(strPdfDestinationFolder) & "\" & MBoxFolderName & ".mbox"
140:            mboxPathToUse = GetFileNamePathWithoutOverwriting(mboxPathToUse)

150:        Else
160:            mboxPathToUse = ChosenMboxFile

170:        End If

180:        If blnFilteredApplied Then
190:            ExportFolderToMBOX_Filtered(objSelectedImapConnector, BackgroundWorker1, e, mboxPathToUse, strFolderPath)
200:        Else
210:            ExportFolderToMBOX(objSelectedImapConnector, BackgroundWorker1, e, mboxPathToUse, strFolderPath)
220:        End If
230:    End If

240:    Exit Sub
' Errors are reported here, including the one raised when objSelectedImapConnector is Nothing and
' its UserName is read for the status text.
err_Handler:
250:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessFolderToMBOX")
    End Sub

    ''' <summary>
    ''' Exports one IMAP folder in full. The count from ConnectImapFolder sets the message range,
    ''' and the loop walks message numbers from that count down to 1; intCount1 counts the messages
    ''' visited, for progress and for the trial cap. Each message has its Reply-To list cleared, is
    ''' saved to a randomly named temporary .eml file, and the file's path is added to col. If
    ''' MboxFile already exists, every split setting is bypassed and messages are appended 100 at a
    ''' time. Otherwise intCreateMultipleMboxFiles and intMboxCopies choose one file, or splitting
    ''' by size, count, sender or year. Returns True only when the trial cap ended the loop.
    ''' </summary>
    Public Function ExportFolderToMBOX(objImapConnector As cImapConnector, ByRef BackgroundWorker1 As ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs, MboxFile As String, _
                                       strFolderPath As String, Optional blnCallFromAccount As Boolean = False) As Boolean

10:     If objGlobalSettings Is Nothing Then
            ' Returning here gives False, which the caller treats as no trial-cap stop.
            Exit Function
        End If

20:     Dim intCount As Integer = 0
30:     Dim intCount1 As Integer = 0
50:     Dim strSubject As String = ""
60:     Dim strWorkingOnMessage As String = ""
70:     Dim Message As GemBox.Email.MailMessage = Nothing
90:     Dim intTotalMsgs As Integer = 0
110:    Dim lngTotalFilessizeEML As Long = 0
120:    Dim intMessageCounter As Integer = 0
130:    Dim MboxCounter As Integer = 0
140:    Dim col As New Collection
150:    Dim blnFileExists As Boolean = False
160:    Dim CountMessageBatchFiles As Integer = 0
170:    Dim intMessageCount As Integer = 0
180:    Dim blnEvaluationLimitExceeded As Boolean = False


190:    On Error GoTo err_Handler

200:    intTotalMsgs = objImapConnector.ConnectImapFolder(strFolderPath)

210:    If intTotalMsgs > 0 Then

220:        objMsgCollectionDic = New Dictionary(Of String, Collection)

230:        blnFileExists = My.Computer.FileSystem.FileExists(MboxFile)

240:        For intCount = intTotalMsgs To 1 Step -1

                'exit if escape pressed
250:            If BackgroundWorker1.CancellationPending Then
260:                e.Cancel = True
270:                Exit For
                End If

290:            intCount1 += 1

300:            Message = objImapConnector.GetImapMailMessage(intCount)
310:            If Message IsNot Nothing Then

320:                strSubject = ""
330:                strSubject = Replace(Message.Subject, "|", "")

340:                strWorkingOnMessage = intCount1 & " of " & intTotalMsgs & " emails exported to MBOX. Working on '" & strSubject & "'"
350:                BackgroundWorker1.ReportProgress(intCount1, New ControlWithText(strWorkingOnMessage, intTotalMsgs, ControlWithText.eStatusBar.eEmail, "", ""))

360:                If Message.ReplyTo.Count > 0 Then
370:                    Message.ReplyTo.Clear()
380:                End If

390:                Dim strTmpfile As String = ""
400:                strTmpfile = GetTempFile(GenerateRandomString(8) & ".eml")

410:                SaveToEmlFromMessage(Message, strTmpfile)

420:                If File.Exists(strTmpfile) Then

430:                    intMessageCount = intMessageCount + 1

440:                    If Not blnFileExists Then

450:                        If objGlobalSettings.intCreateMultipleMboxFiles Then

460:                            Select Case objGlobalSettings.intMboxCopies
                                    'Size [52428800,104857600,209715200,314572800,419430400,524288000,629145600,734003200,838860800,943718400,1073741824]
                                    Case 0
470:                                    lngTotalFilessizeEML += GetFileSize(strTmpfile)
480:                                    col.Add(strTmpfile)
490:                                    If lngTotalFilessizeEML > GetMboxSizeLimit() Then

500:                                        MboxCounter += 1

510:                                        Dim newmbox = ""
520:                                        newmbox = GetFilePathWithoutExtension(MboxFile) & "-" & MboxCounter & ".mbox"
530:                                        SaveMboxFile(col, newmbox)
540:                                        ClearDeleteCacheFolders()
550:                                        col.Clear()
560:                                        lngTotalFilessizeEML = 0
570:                                        intMessageCount = 0
580:                                    End If
590:
                                    ' Count mode, worked through: with intEmailsCount 100 and 250
                                    ' messages, flushes write "[1 to 100]" and then "[101 to
                                    ' 200]", since the start is CountMessageBatchFiles times the
                                    ' count plus 1 and the end is the count times MboxCounter.
                                    Case 1
600:                                    col.Add(strTmpfile)
610:                                    intMessageCounter += 1
620:                                    If intMessageCounter >= objGlobalSettings.intEmailsCount Then

630:                                        MboxCounter += 1
640:                                        Dim newmbox = ""
650:                                        newmbox = GetFilePathWithoutExtension(MboxFile) & " [" & (CountMessageBatchFiles * objGlobalSettings.intEmailsCount) + 1 & " to " & (objGlobalSettings.intEmailsCount * MboxCounter) & "].mbox"
660:                                        SaveMboxFile(col, newmbox)
670:                                        ClearDeleteCacheFolders()
680:                                        col.Clear()
690:                                        intMessageCounter = 0
700:                                        CountMessageBatchFiles += 1
710:                                    End If
720:
                                    ' Groups temporary files by sender in objMsgCollectionDic.
                                    ' Every 100 saved messages all groups are flushed, and since
                                    ' SaveMboxFile appends to an existing file, each sender keeps
                                    ' a single "Name (sender).mbox".
                                    Case 2
730:                                    Dim strKey As String = ""
740:                                    strKey = GetFromPlainAddressFromMessage(Message)

750:                                    If Not strKey = "" Then
760:                                        If Not (objMsgCollectionDic.ContainsKey(strKey)) Then
770:                                            col = New Collection
780:                                            col.Add(strTmpfile)
790:                                            objMsgCollectionDic.Add(strKey, col)
800:                                        Else
810:                                            col = objMsgCollectionDic(strKey)
820:                                            col.Add(strTmpfile)
830:                                        End If
840:                                    End If
850:                                    If intMessageCount = 100 Then
860:                                        SaveMboxCollection(MboxFile)
870:                                        objMsgCollectionDic.Clear()
880:                                        intMessageCount = 0
890:                                    End If
900:
                                    ' Groups by the year of Message.Date. The 100-message flush
                                    ' counter covers all years together, so each flush writes
                                    ' every year's file.
                                    Case 3
910:                                    'Year (2015, 2014, etc.)
920:                                    Dim strKey As String = Year(Message.Date)

930:                                    If Not (objMsgCollectionDic.ContainsKey(strKey)) Then
940:                                        col = New Collection
950:                                        col.Add(strTmpfile)
960:                                        objMsgCollectionDic.Add(strKey, col)
970:                                    Else
980:                                        col = objMsgCollectionDic(strKey)
990:                                        col.Add(strTmpfile)
1000:                                   End If
1010:                                   If intMessageCount = 100 Then
1020:                                       SaveMboxCollection(MboxFile)
1030:                                       objMsgCollectionDic.Clear()
1040:                                       intMessageCount = 0
1050:                                   End If
1060:
                            End Select

                        Else
1070:                       col.Add(strTmpfile)

1080:                       If intMessageCount = 100 Then
1090:                           SaveMboxFile(col, MboxFile)
1100:                           ClearDeleteCacheFolders()
1110:                           col.Clear()
1120:                           intMessageCount = 0
1130:                       End If
1140:                   End If

1150:               Else
1160:                   col.Add(strTmpfile)
1170:                   If intMessageCount = 100 Then
1180:                       SaveMboxFile(col, MboxFile)
1190:                       ClearDeleteCacheFolders()
1200:                       col.Clear()
1210:                       intMessageCount = 0
1220:                   End If

1230:               End If

1240:           End If
1250:       End If
1260:       ReleaseCOM(Message, True)
1270:       Message = Nothing

1280:       If blnEval And Not blnRegistered Then

1300:           If intCount1 > 500 Then
                    ' The cap is checked after the message has been buffered, so the message that
                    ' makes intCount1 501 is still included.
                    blnEvaluationLimitExceeded = True
                    ' Leaving here still reaches the final save, so the messages already buffered
                    ' are written before the function returns True.
                    Exit For

                End If
1310:       End If

            'cancel if escape pressed
1320:       If BackgroundWorker1.CancellationPending Then Exit For

1330:
1340:   Next
1350:   If Not blnFileExists Then
1360:       If objGlobalSettings.intCreateMultipleMboxFiles Then

1370:           Select Case objGlobalSettings.intMboxCopies

                    ' Size mode: inside the loop the .eml sizes are added up, and once the total
                    ' exceeds GetMboxSizeLimit() the batch goes to "<name>-N.mbox" with N counting
                    ' up, so a file can go over the limit by its last message. Here the leftovers
                    ' take the next N; with col empty, nothing is written.
                    Case 0
1380:                   MboxCounter += 1
1390:                   Dim newmbox = ""
1400:                   newmbox = GetFilePathWithoutExtension(MboxFile) & "-" & MboxCounter & ".mbox"
1410:                   SaveMboxFile(col, newmbox)
1420:
                    ' The last count-mode file ends at intCount1: 250 messages with intEmailsCount
                    ' 100 give "[201 to 250]" after the two full files.
                    Case 1
1430:                   MboxCounter += 1
1440:                   Dim newmbox = ""
1450:                   newmbox = GetFilePathWithoutExtension(MboxFile) & " [" & (CountMessageBatchFiles * objGlobalSettings.intEmailsCount) + 1 & " to " & intCount1 & "].mbox"
1460:                   SaveMboxFile(col, newmbox)
1470:
                    ' Writes the remaining sender or year groups, each to its own "Name
                    ' (key).mbox".
                    Case 2, 3
1480:                   SaveMboxCollection(MboxFile)
1490:
                End Select


            Else
1500:           SaveMboxFile(col, MboxFile)
1510:       End If
1520:   Else
1530:       SaveMboxFile(col, MboxFile)
1540:   End If

1550:   col.Clear()
1560:   objMsgCollectionDic.Clear()

1570:   If blnEvaluationLimitExceeded And Not blnCallFromAccount Then
1580:
1590:       Dim result As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", MsgBoxStyle.YesNo + vbQuestion, "Gmail to MBOX Converter")
1600:       If result = MsgBoxResult.Yes Then
1610:           PurchaseUrl()
1620:       End If
1630:   End If

1640:   ClearDeleteCacheFolders()

1650:   End If

1660:   Return blnEvaluationLimitExceeded
' On an error the function reports it and returns False, so a failed folder is not counted as one
' stopped by the trial cap.
err_Handler:
1670:   subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportFolderToMBOX")
    End Function


    ''' <summary>
    ''' Writes each group in objMsgCollectionDic to "&lt;MboxFile without extension&gt;
    ''' (&lt;key&gt;).mbox", so for an MboxFile of "Inbox.mbox" the 2014 group goes to "Inbox
    ''' (2014).mbox". It then empties the dictionary and deletes the temporary paths, so the
    ''' caller's own Clear finds nothing left.
    ''' </summary>
    Private Sub SaveMboxCollection(MboxFile As String)


10:     On Error GoTo err_Handler

20:     Dim col1 As Collection = Nothing
30:     For Each key As String In objMsgCollectionDic.Keys
40:         col1 = objMsgCollectionDic(key)
50:         Dim newmbox As String = ""
60:         newmbox = GetFilePathWithoutExtension(MboxFile) & " (" & key & ").mbox"
70:         SaveMboxFile(col1, newmbox)
80:     Next

90:     objMsgCollectionDic.Clear()

100:    ClearDeleteCacheFolders()

110:    Exit Sub
' An error stops the remaining groups from being written and skips both the dictionary clear and
' the temporary-file cleanup.
err_Handler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveMboxCollection")
    End Sub

    ''' <summary>
    ''' Merges the .eml files listed in objMsgCol into MboxFile. An existing MBOX is loaded first
    ''' and the new messages are appended, which is what lets repeated flushes to the same path
    ''' build up one file. Paths that are no longer on disk are skipped, and an empty list leaves
    ''' the file untouched. The whole collection is saved again on every call, so each flush rereads
    ''' and rewrites everything already in the file. Save errors are absorbed by On Error Resume
    ''' Next and never reach the handler.
    ''' </summary>
    Private Sub SaveMboxFile(objMsgCol As Collection, MboxFile As String)
10:     On Error GoTo err_Handler

20:     Dim objMailMessageCollection As GemBox.Email.MailMessageCollection = Nothing

30:     If My.Computer.FileSystem.FileExists(MboxFile) Then
40:         objMailMessageCollection = GemBox.Email.MailMessageCollection.Load(MboxFile)
50:     Else
60:         objMailMessageCollection = New GemBox.Email.MailMessageCollection
70:     End If

80:     If objMsgCol.Count > 0 Then
90:         For Each msgFilename As String In objMsgCol
100:            If My.Computer.FileSystem.FileExists(msgFilename) Then
110:                Dim singleMessage = GemBox.Email.MailMessage.Load(msgFilename, GemBox.Email.MailMessageFormat.Eml)
120:                objMailMessageCollection.Add(singleMessage)
130:                ReleaseCOM(singleMessage, True)
140:                singleMessage = Nothing
150:            End If
160:        Next

170:        On Error Resume Next
180:        objMailMessageCollection.Save(MboxFile, GemBox.Email.MailMessageFormat.Mbox)
190:    End If

200:    objMailMessageCollection = Nothing

210:    Exit Sub
' Errors that occur while loading messages, before the save step, are reported here.
err_Handler:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.SaveMboxFile")
    End Sub

    ''' <summary>
    ''' Appends the messages whose keys are in colItems to ChosenMboxFile, using
    ''' objSelectedImapConnector. Unlike the folder exports, it keeps every temporary .eml until the
    ''' loop ends and then makes a single SaveMboxFile call, which loads the existing MBOX and adds
    ''' to it. objItemCol is only a second reference to colItems, not a copy, so the final Clear
    ''' also empties the shared colItems. There is no caller flag here, so the trial prompt appears
    ''' whenever the cap is reached.
    ''' </summary>
    Public Sub ExportEmailsToExistingMBOX(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     If objGlobalSettings Is Nothing Then
            ' Returning here leaves colItems and any temporary paths as they were.
            Exit Sub
        End If

20:     On Error GoTo err_Handler

30:     Dim intCount As Integer = 0
40:     Dim strSubject As String = ""
50:     Dim strWorkingOn As String
60:     Dim intTotalMessages As Integer = 0
70:     Dim Message As GemBox.Email.MailMessage = Nothing

80:     Dim objItemCol As New Dictionary(Of String, String)
90:     objItemCol = colItems
100:    intTotalMessages = objItemCol.Count

110:    Dim blnEvaluationLimitExceeded As Boolean = False
120:    Dim col As New Collection

130:    If intTotalMessages > 0 Then
140:        For Each strKey As String In colItems.Keys

                'exit if escape pressed
150:            If BackgroundWorker1.CancellationPending Then
160:                e.Cancel = True
170:                Exit For
180:            Else

190:                intCount += 1

                    'problem with reading from imap from some emails.
200:                On Error Resume Next
210:                Message = objSelectedImapConnector.GetImapMailMessage(strKey)
220:                Err.Clear()

230:                On Error GoTo err_Handler
240:                If Message IsNot Nothing Then

250:                    strSubject = ""
260:                    strSubject = Replace(Message.Subject, "|", "")

270:                    strWorkingOn = "Emails : " & intCount & " of " & intTotalMessages
280:                    BackgroundWorker1.ReportProgress(intCount, New ControlWithText(strWorkingOn, intTotalMessages, ControlWithText.eStatusBar.eEmail, strSubject, ""))

290:                    If Message.ReplyTo.Count > 0 Then
300:                        Message.ReplyTo.Clear()
310:                    End If

320:                    Dim strTmpfile As String = ""

330:                    strTmpfile = GetTempFile(GenerateRandomString(8) & ".eml")
340:                    SaveToEmlFromMessage(Message, strTmpfile)
350:                    col.Add(strTmpfile)

360:                End If

370:                ReleaseCOM(Message, True)
380:                Message = Nothing

390:                If blnEval And Not blnRegistered Then
410:                    If intCount > 500 Then
                            ' Reaching the cap: the 501st key has already been collected, and the
                            ' messages gathered so far are still saved after the loop.
                            blnEvaluationLimitExceeded = True
                            ' A fetch error is ignored for each message because Message was reset
                            ' to Nothing after the previous one, so a failed fetch simply skips
                            ' that key.
                            Exit For
                        End If
420:                End If

470:                If BackgroundWorker1.CancellationPending Then
                        ' A cancel noticed after a message leaves the loop without setting
                        ' e.Cancel; the collected messages are still saved.
                        Exit For
                    End If

480:            End If
490:        Next

500:        If col.Count > 0 Then
510:            SaveMboxFile(col, ChosenMboxFile)
520:        End If

530:        If blnEvaluationLimitExceeded Then
540:
550:            Dim result As MsgBoxResult = MsgBox("Trial Mode: Only " & 500 & " emails are supported for export per MBOX." & vbNewLine & vbNewLine & "Once registered, this limit is removed." & vbNewLine & vbNewLine & "Do you want to know more?", MsgBoxStyle.YesNo + vbQuestion, "Gmail to MBOX Converter")
560:            If result = MsgBoxResult.Yes Then
570:                PurchaseUrl()
580:            End If
590:        End If

600:    End If

610:    objItemCol.Clear()
620:    objItemCol = Nothing

630:    ClearDeleteCacheFolders()

640:    Exit Sub
' An error jumps past the clearing of colItems and the temporary-file cleanup, so both remain for
' later.
err_Handler:
650:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ExportEmailsToExistingMBOX")
    End Sub


    ''' <summary>
    ''' Opens the manual that sits beside the program through ExecuteShell; if the PDF is missing,
    ''' nothing happens and no message is shown.
    ''' </summary>
    Public Sub OpenHelpPDFFile()

10:     On Error GoTo err_Handler

20:     Dim strFilePath = fncClearEndSlash(GetAppFolderPath()) + "\GmailToMboxManual.pdf"

30:     If My.Computer.FileSystem.FileExists(strFilePath) Then
40:         ExecuteShell(strFilePath)
50:     End If

60:     Exit Sub
err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub

    ''' <summary>
    ''' Turns a period name into start and end dates stored in the shared enFilterData, and returns
    ''' a label such as "Last 7 Days [start to end]" in short date format. Dates taken from Now()
    ''' keep the current time of day, while those built by DateSerial are at midnight. "Custom" and
    ''' "On" read the filter form's pickers and return an empty label; an unknown name changes
    ''' nothing and also returns an empty label.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
10:     On Error GoTo err_Handler
20:     Dim strTimePeriod As String = ""

30:     Select Case TimePeriod
            ' Start and end are the same moment, Now(), so the label shows a single date.
            Case "Today"

40:             enFilterData.dteStartDate = Now()
50:             enFilterData.dteEndDate = Now()
60:             strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & "]"
70:
            ' Both ends are one day back, at the current time of day.
            Case "Yesterday"

80:             enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now())
90:             enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now())
100:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & "]"
110:
            ' Start is seven days back and end is yesterday, so today is left out: run on the
            ' 10th, the range is the 3rd to the 9th.
            Case "Last 7 Days"

120:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now())
130:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now())
140:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
150:
            ' Weekday with Sunday as day 1 aligns the range to Sunday through Saturday: on a
            ' Wednesday Weekday returns 4, so the start is Now minus 3 days and the end is Now
            ' plus 3 days.
            Case "This Week"
160:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now(), FirstDayOfWeek.Sunday) - 1), Now())
170:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), FirstDayOfWeek.Sunday), Now())

180:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
190:
            ' Works out this week's Sunday and Saturday as above, then moves both back seven days.
            Case "Last Week"
200:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now(), FirstDayOfWeek.Sunday) - 1), Now())
210:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), FirstDayOfWeek.Sunday), Now())

220:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
230:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)

240:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
250:
            ' From the first of the month at midnight up to now.
            Case "This Month"
260:            enFilterData.dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
270:            enFilterData.dteEndDate = Now()
280:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
290:
            ' Moves the first of this month back one month, then ends on the day that TotalDays
            ' gives for that month. In January the start becomes 1 December of the previous year,
            ' and Year(start) keeps the end in that same year.
            Case "Last Month"
300:            enFilterData.dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
310:            enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)
320:            enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate), TotalDays(Month(enFilterData.dteStartDate)))
330:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
340:
            ' From 1 January of the current year, at midnight, up to now.
            Case "This Year"
350:            enFilterData.dteStartDate = DateSerial(Year(Now()), 1, 1)
360:            enFilterData.dteEndDate = Now()
370:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
380:
            ' The whole previous calendar year, with both ends at midnight.
            Case "Last Year"
390:            enFilterData.dteStartDate = DateSerial(Year(Now()) - 1, 1, 1)
400:            enFilterData.dteEndDate = DateSerial(Year(Now()) - 1, 12, 31)
410:            strTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, vbShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, vbShortDate) & "]"
420:
            ' Both dates are copied from the form's pickers, and no label is built.
            Case "Custom"
430:            enFilterData.dteStartDate = fFilters.dtStart.Value
440:            enFilterData.dteEndDate = fFilters.dtEnd.Value
450:
            ' Only the start date is set; dteEndDate keeps whatever an earlier call stored.
            Case "On"
460:            enFilterData.dteStartDate = fFilters.dtStart.Value
470:
        End Select

480:    Return strTimePeriod

490:    Exit Function
' On an error the function returns Nothing, and enFilterData may hold a range that was only partly
' updated.
err_Handler:
500:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetTimePeriod")
    End Function


    ''' <summary>
    ''' Gives a selected "folder" node the "folder-open" image; every other node shows its own image
    ''' when selected, so selection never switches it to a different icon.
    ''' </summary>
    Public Sub setSelectedNodeImage(ByVal objNode As TreeNode)

10:     On Error GoTo err_Handler

20:     Dim strSelectedNodeImage As String = ""
30:     Select Case objNode.ImageKey
            Case "folder"
40:             strSelectedNodeImage = "folder-open"
130:
140:
150:
            Case Else
160:            strSelectedNodeImage = objNode.ImageKey
        End Select

170:    objNode.SelectedImageKey = strSelectedNodeImage

180:    Exit Sub
err_Handler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.setSelectedNodeImage")
    End Sub

    ''' <summary>
    ''' Follows Parent links until it reaches a node with no parent and returns that root; a node
    ''' that is already a root comes back unchanged. A Nothing argument fails on .Parent, and after
    ''' the error is reported the function returns Nothing.
    ''' </summary>
    Public Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode

10:     On Error GoTo err_Handler

20:     Do While treeNode.Parent IsNot Nothing
30:         treeNode = treeNode.Parent
40:     Loop

50:     Return treeNode

60:     Exit Function
err_Handler:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")
    End Function

    ''' <summary>
    ''' Maps the intSize setting index, 0 through 10, to the threshold that size-split mode compares
    ''' against summed GetFileSize results; the values match the list noted in the export routines
    ''' and grow with the index, from 52428800 at 0 to 1073741824 at 10. An index outside 0 to 10
    ''' returns 0, so any non-empty .eml pushes the total over the limit and each message gets its
    ''' own numbered file.
    ''' </summary>
    Public Function GetMboxSizeLimit() As Long
        Dim SizeLimit As Long = 0
        ' There is no error handler here, so a failure, such as objGlobalSettings being Nothing,
        ' is passed up to the calling export routine's handler.
        Select Case objGlobalSettings.intSize
            Case 0
                SizeLimit = 52428800
            Case 1
                SizeLimit = 104857600
            Case 2
                SizeLimit = 209715200
            Case 3
                SizeLimit = 314572800
            Case 4
                SizeLimit = 419430400
            Case 5
                SizeLimit = 524288000
            Case 6
                SizeLimit = 629145600
            Case 7
                SizeLimit = 734003200
            Case 8
                SizeLimit = 838860800
            Case 9
                SizeLimit = 943718400
            Case 10
                SizeLimit = 1073741824
        End Select

        Return SizeLimit
    End Function


End Module
