' Drives the conversion of IMAP mail into .eml files and holds the process-wide state that the
' forms share. Main allows only one running instance through a named mutex, loads settings and
' license data, then opens either the advanced window or the batch window depending on the command
' line. A caller's BackgroundWorker runs one of three entry routines: a pass over every account
' folder in colFoldersCollection, a single chosen folder, or the keyed items in colItems. Each one
' fetches messages from a cImapConnector, builds a file name from the configured naming fields and
' passes the message to SaveToMsgFromMessage, reporting progress and checking for cancellation
' between messages. subEnd and ClearDeleteCacheFolders release connectors, collections and
' temporary files.
Option Explicit On
Imports System.ComponentModel
Imports System.Reflection
Imports System.Security
Imports System.Threading
Imports PeldeNor.GmailToEml.mLicense
Imports PeldeNor.GmailToEml.mGlobal
Imports PeldeNor.GmailToEml.mFileHandling
Imports PeldeNor.GmailToEml.mFilter
Imports PeldeNor.GmailToEml.mErrorHandling
Imports PeldeNor.GmailToEml.mGemBoxEmail
Imports GemBox.Email
''' <summary>
''' Everything here lives at module level, so forms and worker code reach these collections and
''' routines without qualification, and one set of state is shared by the whole process.
''' </summary>
Public Module mMain


    'Global objects
    Public colItems As New Dictionary(Of String, String)
    ''' <summary>
    ''' Emptied and set to Nothing by subEnd; after that call, any code that touches it needs a
    ''' fresh instance first.
    ''' </summary>
    Public colBasketItems As New Dictionary(Of String, sBasketItem)
    ''' <summary>
    ''' Cleared and dropped by subEnd along with the other collections.
    ''' </summary>
    Public colMailboxes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Has no New, so it stays Nothing until something else assigns it. ProcessMailboxToMsgFiles
    ''' loops over its keys with no Nothing check. Outer keys must match keys of objImapConnectors
    ''' or the folder set is skipped. Inner keys are IMAP folder paths, which become output
    ''' subfolders by turning "/" into "_" and "." into "\": for account key "acct", folder
    ''' "Work/Projects.Old" maps to "acct\Work_Projects\Old".
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Keyed by the same account keys as colFoldersCollection, which lets ProcessMailboxToMsgFiles
    ''' pick the connector for each folder set. subEnd disconnects every entry before it clears the
    ''' dictionary.
    ''' </summary>
    Public objImapConnectors As New Dictionary(Of String, cImapConnector)
    ''' <summary>
    ''' The one connector used by ProcessFolderToMsgFiles and ProcesEmailsToMsgFiles. Both read
    ''' UserName or call GetImapMailMessage on it directly, so it must be set before either runs.
    ''' </summary>
    Public objSelectedImapConnector As cImapConnector
    ''' <summary>
    ''' Set to Nothing in subEnd; it is never closed or disposed here.
    ''' </summary>
    Public frmOutlookAlert As fProgress = Nothing
    ''' <summary>
    ''' Shown modally by Main when the command line is "Advanced"; set to Nothing when that dialog
    ''' returns Cancel and again in subEnd.
    ''' </summary>
    Public frmMain As fMain = Nothing
    ''' <summary>
    ''' Shown modally by Main for any command line other than "Advanced".
    ''' </summary>
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' The shared filter values. GetTimePeriod writes its start and end dates in place, so later
    ''' readers see whatever period was picked last.
    ''' </summary>
    Public enFilterData As New structFilterData
    ''' <summary>
    ''' Shared login values for the IMAP side; nothing in this module reads or writes it.
    ''' </summary>
    Public enImapLogin As New sIMAPLogin
    ''' <summary>
    ''' Creating a mutex under this name is how Main detects a second copy. Changing the string lets
    ''' an older and a newer build run at the same time. With no "Global\" prefix, Windows scopes
    ''' the name to the current logon session.
    ''' </summary>
    Private Const UniqueMutexName = "PeldeNorGmailToEml-b18ff3c2-2c9d-1274-9967-40d71566461d"
    ''' <summary>
    ''' Created and owned by Main's thread for the whole run. It is released and disposed at the end
    ''' of Main on that same thread, because Mutex.ReleaseMutex fails when called from a thread that
    ''' does not own it.
    ''' </summary>
    Private m_Mutex As Mutex
    ''' <summary>
    ''' Teardown order matters: temporary files are deleted first, then settings are dropped, then
    ''' each connector is disconnected before the connector dictionary is cleared. objUISettings is
    ''' cleared only when colFoldersCollection exists, so it survives if no folders were ever
    ''' loaded.
    ''' </summary>
    Public Sub subEnd()
10:     On Error GoTo Err_Handler

20:     ClearDeleteCacheFolders()

30:     frmMain = Nothing

40:     frmOutlookAlert = Nothing
50:     objGlobalSettings = Nothing

70:     If objImapConnectors IsNot Nothing Then
80:         For Each objImapConnector In objImapConnectors.Values
90:             objImapConnector.Disconnect()

                'Release our object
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

230:    If Not colMailboxes Is Nothing Then
240:        colMailboxes.Clear()
250:        colMailboxes = Nothing
260:    End If
270:    If Not colFoldersCollection Is Nothing Then
280:        colFoldersCollection.Clear()
290:        colFoldersCollection = Nothing
300:        objUISettings = Nothing
310:    End If
350:    objSelectedImapConnector = Nothing


360:    Exit Sub
' Any failure partway through teardown is only reported; whatever was not yet released stays in
' place.
Err_Handler:
370:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")

    End Sub

    ''' <summary>
    ''' STAThread is required for WinForms dialogs and the shell or clipboard calls they make;
    ''' without it, some ShowDialog scenarios fail.
    ''' </summary>
    <STAThread>
    Public Sub Main()


10:     On Error GoTo Err_Handler

20:     System.Windows.Forms.Application.EnableVisualStyles()
30:     System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)

40:     Dim createdNew As Boolean
50:     m_Mutex = New Mutex(True, UniqueMutexName, createdNew)


60:     If Not createdNew Then
            ' Application is already running.
70:         MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor Gmail to EML Converter")
80:         Return
90:     End If


110:    GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-LICENSE-KEY")

150:    objGlobalSettings = New cSettings
160:    objGlobalSettings.ReadSettings()

170:    If objGlobalSettings.strLicenseXML = "" Then
180:        Call subMarkItem(False)
190:    End If
200:    objUISettings = New cUISettings
210:    objUISettings.ReadUICommon()

220:    Call subGetLicense()

230:    Dim strParameter As String = ""
240:    strParameter = Command()

250:    If strParameter = "Advanced" Then

260:        frmMain = New fMain
270:        If frmMain.ShowDialog = DialogResult.Cancel Then
280:            frmMain = Nothing
290:            subEnd()
300:        End If

310:    Else

320:        frmbatch = New frmBatchConvert
330:        If frmbatch.ShowDialog = DialogResult.Cancel Then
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


' Startup errors are reported, and then Main returns without reaching the mutex release. The mutex
' is then freed only when the process exits.
Err_Handler:
450:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")


    End Sub
    'This function is used to remove older temp files, i.e. clean-up
    Private Sub ClearDeleteCacheFolders()
10:     On Error GoTo Err_Handler

20:     If dicTempfolders.Count > 0 Then
30:         For Each strTempFolder As String In dicTempFolders

40:             If My.Computer.FileSystem.FileExists(strTempFolder) = True Then

50:                 Call DeleteFileIOWithoutConfirmation(strTempFolder)

60:             Else
70:                 Call DeleteFolderRobust(strTempFolder)
80:             End If

90:         Next
100:    End If

110:    dicTempFolders.Clear()

120:    Exit Sub

' A failure on one entry stops the loop and skips dicTempFolders.Clear, so the entries that were
' not processed stay listed and are retried on the next call.
Err_Handler:

130:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ClearDeleteCacheFolders")

    End Sub

    'This function will process all the emails/files based on user selection
    Public Sub ProcessMailboxToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)

10:     On Error GoTo Err_Handler


20:     Dim strFolderKey As String = ""
30:     Dim strFolderPath As String = ""

40:     Dim strNewFolderPath As String = ""
50:     Dim strStatusbar1 As String = ""
60:     Dim strStatusbar2 As String = ""
70:     Dim intFileCount As Integer = 0
80:     Dim strMailBoxName As String = ""
90:     Dim strMailBoxFolder As String = ""


100:    Dim strTotalMailboxControl As String = ""
110:    Dim intFolderCount As Integer = 0

120:    Dim dicFolderCollection As Dictionary(Of String, String) = Nothing

130:    Dim intFolderIndex As Integer = 0

140:    Dim strItemsExported As String = ""
150:    Dim intItemsExported As Integer = 0
160:    For Each strFolderKey In colFoldersCollection.Keys

170:        If BackgroundWorker1.CancellationPending Then
180:            e.Cancel = True
190:            Exit For
200:        End If


220:        If objImapConnectors.ContainsKey(strFolderKey) Then
230:            Dim objProcessConnector = objImapConnectors(strFolderKey)

240:            intFolderIndex += 1

250:            strTotalMailboxControl = "(" & intFolderIndex & " of " & colFoldersCollection.Count & ") Processing " & strFolderKey & " ..."

260:            dicFolderCollection = colFoldersCollection(strFolderKey)
270:            intFileCount = 0
280:            intFolderCount = dicFolderCollection.Count

290:            For Each strFolderPath In dicFolderCollection.Keys


300:                strMailBoxFolder = strFolderKey & "\" & Replace(Replace(strFolderPath, "/", "_"), ".", "\")


310:                If BackgroundWorker1.CancellationPending Then
320:                    e.Cancel = True
330:                    Exit For
340:                End If

350:                intFileCount = intFileCount + 1

360:                strMailBoxName = Replace(Replace(strFolderPath, "/", "_"), ".", "\")
370:                strNewFolderPath = CreateFileFolderBasedOnMapiFolderPath(strMailBoxFolder, fncClearEndSlash(strPdfDestinationFolder))
380:                strStatusbar1 = intFileCount & " of " & intFolderCount & " folders. Working on " & strMailBoxName

390:                BackgroundWorker1.ReportProgress(intFileCount, New ControlWithText(strStatusbar1, intFolderCount, ControlWithText.eStatusBar.eFolder, strTotalMailboxControl, ""))
400:                If blnFilteredApplied = True Then
410:                    If ConvertFolderToMSG_Filtered(objProcessConnector, BackgroundWorker1, e, strNewFolderPath, strFolderPath, True) = True Then
420:                        intItemsExported += 1
430:                    End If


440:                Else
450:                    If ConvertFolderToMSG(objProcessConnector, BackgroundWorker1, e, strNewFolderPath, strFolderPath, True) = True Then
460:                        intItemsExported += 1
470:                    End If

480:                End If


490:                If BackgroundWorker1.CancellationPending Then Exit For
510:            Next

520:        End If
530:        Call ClearDeleteCacheFolders()

550:    Next

560:    If intItemsExported > 0 Then

570:        Dim strMessage As String = "Trial Mode: Only " & 500 & " emails per folder are supported for PDF export." _
                & vbCrLf & vbCrLf _
                & "Once registered, this limit is removed." _
                & vbCrLf & vbCrLf _
                & "Do you want to know more?"

580:        Dim yesno = MsgBox(strMessage, MsgBoxStyle.Question + vbYesNo, "Gmail to EML Converter")
590:        If yesno = 6 Then
600:            Call PurchaseUrl()
610:        End If


620:    End If


630:    Exit Sub

' ProcessMailboxToMsgFiles lands here on any untrapped error and stops the remaining folders. Its
' intItemsExported counts the folders whose convert call returned True, meaning folders that hit
' the trial cap. With 3 folders where two hit the cap, it ends at 2 and the trial prompt appears
' once, not per folder, because it passes True for blnCallFromAccount.
Err_Handler:

640:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessMailboxToPdf")

    End Sub
    ''' <summary>
    ''' Converts only the messages that the connector's current search filter returns, after
    ''' ConnectImapFolder has opened the folder and reported a non-zero count. If that count is 0
    ''' nothing is fetched, even when the filter would match. Returns True only when the evaluation
    ''' cap cut the folder short. The trial prompt is shown here only when blnCallFromAccount is
    ''' False. It exits with False when objGlobalSettings is Nothing.
    ''' </summary>
    Public Function ConvertFolderToMSG_Filtered(ByVal objImapConnector As cImapConnector, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, strFolderOutputPdf As String, strFolderPath As String,
                                                         Optional blnCallFromAccount As Boolean = False) As Boolean

10:     If objGlobalSettings Is Nothing Then Exit Function
20:     Dim intItemCounter As Integer = 0
30:     Dim strFileNamePath As String = ""
40:     Dim strStatusbar1 As String = ""
60:     Dim objMessage As GemBox.Email.MailMessage = Nothing

70:     Dim strTempFolder As String = ""

80:     Dim intNoOfItemsToProcess As Integer = 0

90:     Dim intItemIndex As Integer
100:    Dim blnMaximumFound As Boolean = False

110:    On Error GoTo Err_Handler

120:    intNoOfItemsToProcess = objImapConnector.ConnectImapFolder(strFolderPath)

130:    If intNoOfItemsToProcess > 0 Then

140:        strTempFolder = strFolderOutputPdf


150:        Dim strDefaultNameField1 As String = ""
160:        Dim strDefaultNameField2 As String = ""
170:        Dim strDefaultNameField3 As String = ""
180:        Dim strDefaultNameField4 As String = ""
190:        Dim strDefaultNameField5 As String = ""

200:        Dim strDefaultNameSeparator As String = ""
210:        Dim strDefaultNameSeparator2 As String = ""
220:        Dim strDefaultNameSeparator3 As String = ""
230:        Dim strDefaultNameSeparator4 As String = ""

240:        Dim strDefaultSubject As String = ""


            ' The subject with "|" stripped appears only in the status text, not in the file name.
            Dim strSubject As String = ""
            Dim strEmailSubject As String = ""
            ' The text reads "n of m" where m becomes the filtered UID count, replacing the folder
            ' count returned by ConnectImapFolder.
            Dim strStatusBar2 As String = ""

            Dim strConstructedName As String = ""


250:        Dim lstUIDs As IList(Of String) = Nothing

260:        lstUIDs = objImapConnector.GetEmailsAfterSearchFilter()
270:        If lstUIDs IsNot Nothing Then

280:            intNoOfItemsToProcess = lstUIDs.Count

290:            If lstUIDs.Count > 0 Then

300:                For Each strUID In lstUIDs

310:                    If BackgroundWorker1.CancellationPending Then
320:                        e.Cancel = True
330:                        Exit For
340:                    End If

350:                    intItemCounter = intItemCounter + 1

360:                    objMessage = objImapConnector.GetImapMailMessage(strUID)


370:                    If objMessage IsNot Nothing Then


380:                        strDefaultNameField1 = objGlobalSettings.strDefaultNameMail1
390:                        strDefaultNameField2 = objGlobalSettings.strDefaultNameMail2
400:                        strDefaultNameField3 = objGlobalSettings.strDefaultNameMail3
410:                        strDefaultNameField4 = objGlobalSettings.strDefaultNameMail4
420:                        strDefaultNameField5 = objGlobalSettings.strDefaultNameMail5

430:                        strDefaultNameSeparator = objGlobalSettings.strDefaultNameSeparatorMail
440:                        strDefaultNameSeparator2 = objGlobalSettings.strDefaultNameSeparatorMail2
450:                        strDefaultNameSeparator3 = objGlobalSettings.strDefaultNameSeparatorMail3
460:                        strDefaultNameSeparator4 = objGlobalSettings.strDefaultNameSeparatorMail4
470:                        If strDefaultNameField1 = "" Then
                                ' With no first naming field configured, names fall back to the
                                ' subject so that GetBatchDefaultNameForDocument has at least one
                                ' field to use.
                                strDefaultNameField1 = "Subject"
                            End If


480:                        strFileNamePath = ""
490:                        strSubject = ""
500:                        strSubject = Replace(objMessage.Subject, "|", "")
510:                        strStatusBar2 = intItemCounter & " of " & intNoOfItemsToProcess & " emails converted to EML. Working on '" & strSubject & "'"
520:                        BackgroundWorker1.ReportProgress(intItemCounter, New ControlWithText(strStatusBar2, intNoOfItemsToProcess, ControlWithText.eStatusBar.eEmail, "", ""))

530:                        strDefaultSubject = GetBatchDefaultNameForDocument(objMessage, strDefaultNameField1, strDefaultNameField2, strDefaultNameField3, strDefaultNameField4, strDefaultNameField5, strDefaultNameSeparator, strDefaultNameSeparator2, strDefaultNameSeparator3, strDefaultNameSeparator4)

540:                        If strDefaultSubject <> "" Then

550:                            strFileNamePath = fncClearEndSlash(strTempFolder) & "\" & GetValidWindowsFileName(strDefaultSubject)
560:                            strFileNamePath = GetTruncatedFullFilePath200(strFileNamePath)


570:                            strFileNamePath = strFileNamePath & ".eml"


580:                            If My.Computer.FileSystem.FileExists(strFileNamePath) Then

590:                                strFileNamePath = GetFileNamePathAfterOverwritePolicy(strFileNamePath)


600:                            End If

610:                        End If

620:                        Call SaveToMsgFromMessage(objMessage, strFileNamePath)

630:                    End If

640:                    Call ReleaseCOM(objMessage, True)
650:                    objMessage = Nothing

                        'If Trial mode then restrict number of emails per folder
660:                    If blnEval And Not blnRegistered Then
670:                        If intItemCounter > 500 Then

                                ' The counter is tested after the save, so the message that pushes
                                ' it past 500 is still written. A folder with 600 matches yields
                                ' 501 files.
                                blnMaximumFound = True

                                ' Exits the UID loop and skips the rest of the folder. The caller
                                ' learns of this through the True return value.
                                Exit For

                            End If
680:                    End If

690:                    If BackgroundWorker1.CancellationPending Then
                            ' Checked again after the save so that a cancel requested during a
                            ' slow fetch or write stops before the next message is fetched.
                            Exit For

700:                    End If

710:                Next

720:                If blnMaximumFound = True And blnCallFromAccount = False Then

730:                    Dim strMessage As String = "Trial Mode: Only " & 500 & " emails per folder are supported for EML export." _
                & vbCrLf & vbCrLf _
                & "Once registered, this limit is removed." _
                & vbCrLf & vbCrLf _
                & "Do you want to know more?"

740:                    Dim yesno = MsgBox(strMessage, MsgBoxStyle.Question + vbYesNo, "Gmail to EML Converter")
750:                    If yesno = 6 Then
760:                        Call PurchaseUrl()
770:                    End If
780:                End If

790:            End If


800:        End If

810:    End If

820:    Return blnMaximumFound


' After an error the function returns False, its Boolean default, so callers treat the folder as
' not capped.
Err_Handler:

830:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToMSG_filtered")

    End Function
    ''' <summary>
    ''' Converts the single folder held in ChosenFolderPath through objSelectedImapConnector,
    ''' writing straight into strPdfDestinationFolder with no per-account subfolder. It passes False
    ''' for blnCallFromAccount so that the trial prompt appears inside the convert routine, and it
    ''' ignores the returned flag. An empty ChosenFolderPath does nothing.
    ''' </summary>
    Public Sub ProcessFolderToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)

10:     On Error GoTo Err_Handler

20:     Dim strFolderPath As String = ChosenFolderPath
        ' Sent as the progress text; the count and maximum are fixed at 1, because only one folder
        ' is handled.
        Dim strStatusbar1 As String = ""
        Dim strStatusbar2 As String = ""

30:     If strFolderPath <> "" Then

60:         strStatusbar1 = "Converting Exchange folder (" & ChosenFolderPath & ") to EML ...."
70:         strStatusbar2 = "Processing Mailbox (1 of 1) ... " & objSelectedImapConnector.UserName & " ..."

80:         BackgroundWorker1.ReportProgress(1, New ControlWithText(strStatusbar1, 1, ControlWithText.eStatusBar.eFolder, strStatusbar2, ""))

90:         If blnFilteredApplied Then
100:            ConvertFolderToMSG_Filtered(objSelectedImapConnector, BackgroundWorker1, e, strPdfDestinationFolder, strFolderPath, False)
110:        Else
120:            ConvertFolderToMSG(objSelectedImapConnector, BackgroundWorker1, e, strPdfDestinationFolder, strFolderPath, False)

130:        End If

140:    End If


150:    Exit Sub

' Errors from the convert call are trapped inside that function. This handler only catches
' failures in building the status text or reporting progress.
Err_Handler:

160:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessFolderToMsgFiles")

    End Sub
    ''' <summary>
    ''' Unfiltered conversion of a whole folder. ConnectImapFolder returns the message count n, and
    ''' messages are fetched by index from n down to 1, so the first one saved is the one at index
    ''' n. The file name rules, trial cap and cancel handling match ConvertFolderToMSG_Filtered.
    ''' Returns True only when the cap stopped the loop early.
    ''' </summary>
    Public Function ConvertFolderToMSG(ByVal objImapConnector As cImapConnector, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, strFolderOutputPdf As String, strFolderPath As String,
                                                         Optional blnCallFromAccount As Boolean = False) As Boolean

10:     If objGlobalSettings Is Nothing Then Exit Function
20:     Dim intItemCounter As Integer = 0
30:     Dim intItemCount As Integer = 0
40:     Dim strFileNamePath As String = ""
50:     Dim strStatusbar1 As String = ""
70:     Dim objMessage As GemBox.Email.MailMessage = Nothing

80:     Dim strTempFolder As String = ""

90:     Dim intNoOfItemsToProcess As Integer = 0

100:    Dim intItemIndex As Integer
110:    Dim blnMaximumFound As Boolean = False

120:    On Error GoTo Err_Handler

130:    intNoOfItemsToProcess = objImapConnector.ConnectImapFolder(strFolderPath)

140:    If intNoOfItemsToProcess > 0 Then

150:        strTempFolder = strFolderOutputPdf

160:        Dim strDefaultNameField1 As String = ""
170:        Dim strDefaultNameField2 As String = ""
180:        Dim strDefaultNameField3 As String = ""
190:        Dim strDefaultNameField4 As String = ""
200:        Dim strDefaultNameField5 As String = ""

210:        Dim strDefaultNameSeparator As String = ""
220:        Dim strDefaultNameSeparator2 As String = ""
230:        Dim strDefaultNameSeparator3 As String = ""
240:        Dim strDefaultNameSeparator4 As String = ""

250:        Dim strDefaultSubject As String = ""


            ' Pipes are removed only for the status line; the file name comes from
            ' GetBatchDefaultNameForDocument.
            Dim strSubject As String = ""
            Dim strEmailSubject As String = ""
            ' The progress counter rises from 1 while the index falls. With n = 3, the status
            ' reads "1 of 3" for index 3 and "3 of 3" for index 1.
            Dim strStatusBar2 As String = ""

            Dim strConstructedName As String = ""


260:        Dim intRecipientTo As Integer = 0
            Dim intRecipientCC As Integer = 0
            Dim intRecipientBCC As Integer = 0


            Dim lstUIDs As IList(Of String) = Nothing

270:        For intItemIndex = intNoOfItemsToProcess To 1 Step -1

280:            If BackgroundWorker1.CancellationPending Then
290:                e.Cancel = True
300:                Exit For
310:            End If

320:            intItemCounter = intItemCounter + 1

330:            objMessage = objImapConnector.GetImapMailMessage(intItemIndex)

340:            If objMessage IsNot Nothing Then


350:                strDefaultNameField1 = objGlobalSettings.strDefaultNameMail1
360:                strDefaultNameField2 = objGlobalSettings.strDefaultNameMail2
370:                strDefaultNameField3 = objGlobalSettings.strDefaultNameMail3
380:                strDefaultNameField4 = objGlobalSettings.strDefaultNameMail4
390:                strDefaultNameField5 = objGlobalSettings.strDefaultNameMail5

400:                strDefaultNameSeparator = objGlobalSettings.strDefaultNameSeparatorMail
410:                strDefaultNameSeparator2 = objGlobalSettings.strDefaultNameSeparatorMail2
420:                strDefaultNameSeparator3 = objGlobalSettings.strDefaultNameSeparatorMail3
430:                strDefaultNameSeparator4 = objGlobalSettings.strDefaultNameSeparatorMail4
440:                If strDefaultNameField1 = "" Then
                        ' Same fallback as the filtered path: an empty first field means the file
                        ' is named by subject.
                        strDefaultNameField1 = "Subject"
                    End If

450:                strFileNamePath = ""
460:                strSubject = ""

470:                strSubject = Replace(objMessage.Subject, "|", "")
480:                strStatusBar2 = intItemCounter & " of " & intNoOfItemsToProcess & " emails converted to EML. Working on '" & strSubject & "'"
490:                BackgroundWorker1.ReportProgress(intItemCounter, New ControlWithText(strStatusBar2, intNoOfItemsToProcess, ControlWithText.eStatusBar.eEmail, "", ""))

500:                strDefaultSubject = GetBatchDefaultNameForDocument(objMessage, strDefaultNameField1, strDefaultNameField2, strDefaultNameField3, strDefaultNameField4, strDefaultNameField5, strDefaultNameSeparator, strDefaultNameSeparator2, strDefaultNameSeparator3, strDefaultNameSeparator4)

510:                If strDefaultSubject <> "" Then

520:                    strFileNamePath = fncClearEndSlash(strTempFolder) & "\" & GetValidWindowsFileName(strDefaultSubject)
530:                    strFileNamePath = GetTruncatedFullFilePath200(strFileNamePath)


540:                    strFileNamePath = strFileNamePath & ".eml"


550:                    If My.Computer.FileSystem.FileExists(strFileNamePath) Then

560:                        strFileNamePath = GetFileNamePathAfterOverwritePolicy(strFileNamePath)


570:                    End If

580:                End If

590:                Call SaveToMsgFromMessage(objMessage, strFileNamePath)

600:            End If

610:            Call ReleaseCOM(objMessage, True)
620:            objMessage = Nothing

                'If Trial mode then restrict number of emails per folder
630:            If blnEval And Not blnRegistered Then
640:                If intItemCounter > 500 Then

                        ' The cap counts messages processed, not messages saved, because
                        ' intItemCounter also rises when a fetch returns Nothing.
                        blnMaximumFound = True

                        ' The remaining lower indexes are never fetched; with n = 800, indexes 800
                        ' down to 300 are processed and 299 to 1 are skipped.
                        Exit For

                    End If
650:            End If

660:            If BackgroundWorker1.CancellationPending Then
                    ' A second cancel check, placed after the message was written, avoids starting
                    ' another fetch once the user has asked to stop.
                    Exit For

670:            End If

680:        Next intItemIndex

690:        If blnMaximumFound = True And blnCallFromAccount = False Then

700:            Dim strMessage As String = "Trial Mode: Only " & 500 & " emails per folder are supported for EML export." _
                    & vbCrLf & vbCrLf _
                    & "Once registered, this limit is removed." _
                    & vbCrLf & vbCrLf _
                    & "Do you want to know more?"

710:            Dim yesno = MsgBox(strMessage, MsgBoxStyle.Question + vbYesNo, "Gmail to EML Converter")
720:            If yesno = 6 Then
730:                Call PurchaseUrl()
740:            End If

750:        End If

760:    End If

770:    Return blnMaximumFound


' Returns False after logging. The message that failed is not released at this point, because
' execution jumps past ReleaseCOM.
Err_Handler:

780:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToMSG")

    End Function
    ''' <summary>
    ''' Converts each key of colItems by looking it up through objSelectedImapConnector, writing
    ''' flat into strPdfDestinationFolder. dicCollection is assigned the same dictionary object as
    ''' colItems, so the Clear at the end empties the global colItems as well. A later call sees
    ''' zero items unless the list is filled again. The cache folders are cleared afterwards whether
    ''' or not anything was converted.
    ''' </summary>
    Public Sub ProcesEmailsToMsgFiles(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)

10:     If objGlobalSettings Is Nothing Then Exit Sub

20:     Dim intItemCounter As Integer = 0
30:     Dim strStatusbar1 As String = ""
40:     Dim strStatusbar2 As String = ""

50:     Dim strProgressText As String = ""

        ' Unlike the folder routines, this path appends ".eml" before GetTruncatedFullFilePath200,
        ' so the extension is inside the length that gets truncated.
        Dim strFileNamePath As String = ""

60:     Dim intNoOfItemsToProcess As Integer = 0

70:     Dim blnMaximumFound As Boolean = False
80:     Dim objMessage As GemBox.Email.MailMessage = Nothing

90:     On Error GoTo Err_Handler

100:    Dim dicCollection As New Dictionary(Of String, String)

110:    dicCollection = colItems

120:    intNoOfItemsToProcess = dicCollection.Count

130:    If intNoOfItemsToProcess > 0 Then

140:        Dim strDefaultNameField1 As String = ""
150:        Dim strDefaultNameField2 As String = ""
160:        Dim strDefaultNameField3 As String = ""
170:        Dim strDefaultNameField4 As String = ""
180:        Dim strDefaultNameField5 As String = ""


190:        Dim strDefaultNameSeparator As String = ""
200:        Dim strDefaultNameSeparator2 As String = ""
210:        Dim strDefaultNameSeparator3 As String = ""
220:        Dim strDefaultNameSeparator4 As String = ""


            ' Pipe-free subject, passed as the secondary progress text.
            Dim strSubject As String = ""

230:        Dim strDefaultSubject As String = ""

240:        For Each strItemKey As String In colItems.Keys


250:            If BackgroundWorker1.CancellationPending Then
260:                e.Cancel = True
270:                Exit For
280:            Else
290:                intItemCounter = intItemCounter + 1


300:                On Error Resume Next
310:                objMessage = objSelectedImapConnector.GetImapMailMessage(strItemKey)
320:                Err.Clear()
330:                On Error GoTo Err_Handler

340:                If objMessage IsNot Nothing Then

350:                    strDefaultNameField1 = objGlobalSettings.strDefaultNameMail1
360:                    strDefaultNameField2 = objGlobalSettings.strDefaultNameMail2
370:                    strDefaultNameField3 = objGlobalSettings.strDefaultNameMail3
380:                    strDefaultNameField4 = objGlobalSettings.strDefaultNameMail4
390:                    strDefaultNameField5 = objGlobalSettings.strDefaultNameMail5

400:                    strDefaultNameSeparator = objGlobalSettings.strDefaultNameSeparatorMail
410:                    strDefaultNameSeparator2 = objGlobalSettings.strDefaultNameSeparatorMail2
420:                    strDefaultNameSeparator3 = objGlobalSettings.strDefaultNameSeparatorMail3
430:                    strDefaultNameSeparator4 = objGlobalSettings.strDefaultNameSeparatorMail4


440:                    If strDefaultNameField1 = "" Then
                            ' Same subject fallback for the naming fields as the folder routines.
                            strDefaultNameField1 = "Subject"
                        End If


450:                    strStatusbar2 = ""
460:                    strFileNamePath = ""
                        ' Reset each pass so that a message which fails to fetch cannot reuse the
                        ' previous subject.
                        strSubject = ""

470:                    strSubject = Replace(objMessage.Subject, "|", "")
480:                    strProgressText = "Emails : " & intItemCounter & " of " & intNoOfItemsToProcess
490:                    BackgroundWorker1.ReportProgress(intItemCounter, New ControlWithText(strProgressText, intNoOfItemsToProcess, ControlWithText.eStatusBar.eEmail, strSubject, ""))

500:                    strDefaultSubject = GetBatchDefaultNameForDocument(objMessage, strDefaultNameField1, strDefaultNameField2, strDefaultNameField3, strDefaultNameField4, strDefaultNameField5, strDefaultNameSeparator, strDefaultNameSeparator2, strDefaultNameSeparator3, strDefaultNameSeparator4)

510:                    If strDefaultSubject <> "" Then

520:                        strFileNamePath = fncClearEndSlash(strPdfDestinationFolder) & "\" & GetValidWindowsFileName(strDefaultSubject) & ".eml"
530:                        strFileNamePath = GetTruncatedFullFilePath200(strFileNamePath)

540:                        If My.Computer.FileSystem.FileExists(strFileNamePath) Then
550:                            strFileNamePath = GetFileNamePathAfterOverwritePolicy(strFileNamePath)


560:                        End If

570:                    End If


580:                    Call SaveToMsgFromMessage(objMessage, strFileNamePath)

590:                End If

600:                Call ReleaseCOM(objMessage, True)

610:                objMessage = Nothing

                    'If Trial mode then restrict number of emails per folder
620:                If blnEval And Not blnRegistered Then
630:                    If intItemCounter > 500 Then

                            ' A single list of items is treated as one "folder" for the cap: item
                            ' 501 is saved, and then the loop stops.
                            blnMaximumFound = True

                            ' The trial prompt below always runs here, because this routine has no
                            ' blnCallFromAccount switch.
                            Exit For

                        End If
640:                End If

650:                If BackgroundWorker1.CancellationPending Then
                        ' Cancel checked after the save so that no further fetch starts; e.Cancel
                        ' is set only when the check at the top of the loop catches the request.
                        Exit For
                    End If

660:            End If
670:        Next

680:        If blnMaximumFound = True Then
690:            Dim strMessage As String = "Trial Mode: Only " & 500 & " emails per folder are supported for EML export." _
                    & vbCrLf & vbCrLf _
                    & "Once registered, this limit is removed." _
                    & vbCrLf & vbCrLf _
                    & "Do you want to know more?"

700:            Dim yesno = MsgBox(strMessage, MsgBoxStyle.Question + vbYesNo, "Gmail to EML Converter")
710:            If yesno = 6 Then
720:                Call PurchaseUrl()
730:            End If


740:        End If

750:    End If

760:    dicCollection.Clear()
770:    dicCollection = Nothing
780:    Call ClearDeleteCacheFolders()

790:    Exit Sub

' On error, the cleanup lines are skipped, so colItems keeps its entries and the temporary folders
' stay listed.
Err_Handler:

800:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToMsgFiles")


    End Sub
    ''' <summary>
    ''' Opens GmailToEmlManual.pdf from the application folder through ExecuteShell. If the file is
    ''' absent it does nothing, with no message.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
10:     On Error GoTo Err_Handler

20:     Dim strPath As String = fncClearEndSlash(GetAppFolderPath) & "\GmailToEmlManual.pdf"

30:     If My.Computer.FileSystem.FileExists(strPath) Then

40:         ExecuteShell(strPath)

50:     End If


60:     Exit Sub

' Shell failures, such as no program registered for PDF files, end up here.
Err_Handler:

70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")


    End Sub


    ''' <summary>
    ''' Filter criteria shared through enFilterData. Only the two date fields are written in this
    ''' module, by GetTimePeriod.
    ''' </summary>
    Public Structure structFilterData
        Public fKeyword As String
        Public fFrom As String
        Public fTo As String
        Public fIn As Integer
        Public fTimeValue As String


        ''' <summary>
        ''' Set by GetTimePeriod from Now or from the dialog's pickers. The values keep the time of
        ''' day from Now, except where DateSerial builds them at midnight.
        ''' </summary>
        Public dteStartDate As Date
        ''' <summary>
        ''' The "On" case leaves this unchanged, so it keeps whatever end date was set before.
        ''' </summary>
        Public dteEndDate As Date
    End Structure
    ''' <summary>
    ''' Login values held in enImapLogin.
    ''' </summary>
    Public Structure sIMAPLogin
        Public UserName As String
        Public Password As String
        Public AuthenticationType As Integer

    End Structure
    ''' <summary>
    ''' The value type of colBasketItems, grouping an account, a folder and one more identifying
    ''' string per entry.
    ''' </summary>
    Public Structure sBasketItem
        Public ImapAccount As String
        Public ImapFolder As String
        Public UidOrFilePath As String
    End Structure
    ''' <summary>
    ''' Sets enFilterData's start and end dates for a named period and returns a label such as
    ''' "Yesterday [short date]". "Custom" and "On" copy from the filter form's pickers and return
    ''' an empty label. An unknown name changes nothing and also returns "". If the day is a
    ''' Wednesday, Weekday with Sunday first gives 4, so "This Week" runs from Now minus 3 days
    ''' (Sunday) to Now plus 3 days (Saturday). "Last Week" shifts both ends back 7 days.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String

10:     On Error GoTo Err_Handler

20:     Dim strTimePeriodText As String = ""

30:     Select Case TimePeriod

            ' Start and end are both Now, so the range holds a single instant until a later step
            ' trims the time of day.
            Case "Today"

40:             enFilterData.dteStartDate = Now
50:             enFilterData.dteEndDate = Now

60:             strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"

70:         Case "Yesterday"

80:             enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now)
90:             enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)

100:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"


110:        Case "Last 7 Days"

120:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now)
130:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)

140:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

150:        Case "This Week"

160:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
170:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

180:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

190:        Case "Last Week"

200:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
210:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

220:            enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
230:            enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)

240:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

250:        Case "This Month"

260:            enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
270:            enFilterData.dteEndDate = Now

280:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

290:        Case "Last Month"

300:            enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
310:            enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)

320:            enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate), TotalDays(Month(enFilterData.dteStartDate)))

330:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

340:        Case "This Year"

350:            enFilterData.dteStartDate = DateSerial(Year(Now), 1, 1)
360:            enFilterData.dteEndDate = Now

370:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

380:        Case "Last Year"

390:            enFilterData.dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
400:            enFilterData.dteEndDate = DateSerial(Year(Now) - 1, 12, 31)

410:            strTimePeriodText = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"

420:        Case "Custom"
430:            enFilterData.dteStartDate = fFilters.dtStart.Value
440:            enFilterData.dteEndDate = fFilters.dtEnd.Value


450:        Case "On"

460:            enFilterData.dteStartDate = fFilters.dtStart.Value


        End Select

480:    Return strTimePeriodText


' On error the function returns Nothing rather than a label, and enFilterData may hold a
' half-updated range.
Err_Handler:

500:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetTimePeriod")


    End Function
    ''' <summary>
    ''' A closed folder image changes to the open one only for the selected state; every other key
    ''' is reused as is, so other node types look the same when selected.
    ''' </summary>
    Public Sub setSelectedNodeImage(ByVal objNode As TreeNode)
10:     On Error GoTo Err_Handler

        'When a treenode is selected, need to replace folder-closed to folder-open

20:     Dim strImageKey As String = ""


30:     Select Case objNode.ImageKey


            ' Only the exact key "folder" is mapped; keys are case-sensitive, so "Folder" falls
            ' through to Case Else.
            Case "folder"
40:             strImageKey = "folder-open"

150:        Case Else
160:            strImageKey = objNode.ImageKey

        End Select

170:    objNode.SelectedImageKey = strImageKey

180:    Exit Sub


' Reached when objNode is Nothing, because reading ImageKey then throws.
Err_Handler:
190:    Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "FileOI.setSelectedNodeImage")


    End Sub
    ''' <summary>
    ''' Walks Parent links up to the top node, which under the tree layout here is the account node,
    ''' so searches stay inside one account. Passing Nothing throws on the first Parent read; the
    ''' handler then returns Nothing.
    ''' </summary>
    Public Function FindRootNode(ByVal treeNode As TreeNode) As TreeNode


10:     On Error GoTo Err_Handler

        'Get root node of selected item to ensure search is in same folder
        'The root node is the account folder....each children is the respective folder
20:     While (treeNode.Parent IsNot Nothing)
30:         treeNode = treeNode.Parent
40:     End While

50:     Return treeNode


' After logging, the function returns Nothing, so callers must check for it before use.
Err_Handler:

70:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.FindRootNode")

    End Function


End Module
