' Runs a single-instance IMAP-to-EML export tool. Main allows one running copy through a named
' mutex, loads settings, and opens either the advanced form or the batch form; subEnd then
' releases the shared state. The background-worker entry points cover three sources: mailboxes and
' folders (ProcessMailboxToPdf calls ConvertFolderToPdf or its filtered variant), a list of
' selected items (ProcesEmailsToPdfs), and one selected message (ProcessEmailToPdf). Each fetched
' message is saved to a path built from the naming settings in objGlobalSettings. The export loops
' poll CancellationPending, report progress through ControlWithText objects, and in unregistered
' evaluation mode stop after 50 messages. GetTimePeriod fills the shared filter date range from a
' named period.
Imports System.ComponentModel
Imports System.IO
Imports System.Tuple
Imports System.Threading
Imports GemBox.Email
Imports GemBox.Email.Pop3
Imports GemBox.Email.Imap
Imports PeldeNor.ImapToEml.mGlobal

Public Module mMain
    ''' <summary>
    ''' Maps each mailbox key, which must also be a key of objImapConnectors, to its own dictionary
    ''' of IMAP folder names; ProcessMailboxToPdf iterates only the keys of the inner dictionaries.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Connector used by ProcesEmailsToPdfs to fetch the messages listed in colItems.
    ''' </summary>
    Public objSelectedImapConnector As cImapConnector
    ''' <summary>
    ''' Selected items; ProcesEmailsToPdfs passes each key to GetImapMailMessage. That method also
    ''' empties this dictionary when it finishes.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String)
    Public colBasketItems As New Dictionary(Of String, sBasketItem)
    ''' <summary>
    ''' Identifies one queued item by account, folder, and either a message UID or a file path.
    ''' </summary>
    Public Structure sBasketItem
        Dim ImapAccount As String
        Dim ImapFolder As String
        Dim UidOrFilePath As String
    End Structure
    Public colMailboxes As New Dictionary(Of String, String)
    ''' <summary>
    ''' Form references held at module level, so subEnd and Main can drop them once the dialogs
    ''' close.
    ''' </summary>
    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Message written by ProcessEmailToPdf; it is late-bound, because it is declared without a
    ''' type.
    ''' </summary>
    Public objSelectedEmail = Nothing

    ''' <summary>
    ''' Print and page options kept as shared module state; the strings start empty and the numeric
    ''' options start at zero.
    ''' </summary>
    Public selectedWatermark As String = ""
    Public selectedSecurity As String = ""
    Public selectedBates As String = ""
    Public selectedOverwritePageSetup As Integer = 0
    Public selectedPaperSize As Integer = 0
    Public selectedPaperOrientation As Integer = 0
    ''' <summary>
    ''' Server, credentials and port for one IMAP login, kept in enImapLogin.
    ''' </summary>
    Public Structure sIMAPLogin
        Public Server As String
        Public UserName As String
        Public Password As String
        Public Port As Integer
    End Structure
    Public enImapLogin As sIMAPLogin
    ''' <summary>
    ''' Shutdown cleanup. Temporary files are deleted first, then every IMAP connector is
    ''' disconnected before the connector dictionary is cleared, and then each shared collection is
    ''' emptied and set to Nothing. Each block checks for Nothing, so calling this twice, or before
    ''' a collection exists, does not fail on those references. objUISettings is released only
    ''' inside the colFoldersCollection block, so it stays set when that collection was never
    ''' created.
    ''' </summary>
    Public Sub subEnd()
10:       On Error GoTo subError
20:       Call ClearDeleteCacheFolders()
30:       frmMain = Nothing
40:       frmOutlookAlert = Nothing
50:       objGlobalSettings = Nothing
60:       objSelectedEmail = Nothing
70:       If objImapConnectors Is Nothing = False Then
80:           For Each objImapConnector In objImapConnectors.Values
90:               objImapConnector.Disconnect()
100:              objImapConnector = Nothing
110:          Next
120:          objImapConnectors.Clear()
130:          objImapConnectors = Nothing
140:      End If
150:      If colBasketItems Is Nothing = False Then
160:          colBasketItems.Clear()
170:          colBasketItems = Nothing
180:      End If
190:      If colItems Is Nothing = False Then
200:          colItems.Clear()
210:          colItems = Nothing
220:      End If
230:      If colMailboxes Is Nothing = False Then
240:          colMailboxes.Clear()
250:          colMailboxes = Nothing
260:      End If
270:      If colFoldersCollection Is Nothing = False Then
280:          colFoldersCollection.Clear()
290:          colFoldersCollection = Nothing
300:          objUISettings = Nothing
310:      End If
350:      objSelectedImapConnector = Nothing
360:      Exit Sub
' Every error above is passed to the global handler together with the label number from Erl, so
' the rest of the cleanup after the failing step is skipped.
subError:
370:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.subEnd")
End Sub

    ''' <summary>
    ''' Named mutex held for the whole run. It is created already owned, so a second process that
    ''' opens the same name gets createdNew = False.
    ''' </summary>
    Private m_Mutex As Mutex

    ' Create a unique mutex name
    Private Const uniqueMutexName As String = "PeldeNorImapToEml-b18ff4b0-2c9d-4574-9901-40c71566461d"

    ''' <summary>
    ''' Entry point, which must run on an STA thread for the WinForms dialogs. Visual styles are set
    ''' before any form is created. After the single-instance check, settings and UI settings are
    ''' read and subGetLicense is called. The command line then picks the form: the exact text
    ''' "Advanced" opens fMain, and anything else, including no arguments, opens frmBatchConvert.
    ''' subEnd runs only when the chosen dialog returns Cancel. The mutex is released at the end
    ''' under Resume Next, so a failure there cannot reach the error handler.
    ''' </summary>
    <STAThread()>
    Sub Main()
        ' Create a new instance of the Mutex class with the name 
        ' of our uniqueMutexName value.
10:       On Error GoTo subError
20:       Application.EnableVisualStyles()
30:       Application.SetCompatibleTextRenderingDefault(False)
40:       Dim [createdNew] As Boolean
50:       m_Mutex = New Threading.Mutex(True, uniqueMutexName, [createdNew])
        ' If the instance isn't the only one...
60:       If ([createdNew] = False) Then
            ' Display a message to the user.
70:           MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly,
                     "PeldeNor IMAP to EML Converter")
            ' Exit the application.   
80:           Exit Sub
90:       End If
110:      GemBox.Email.ComponentInfo.SetLicense("YOUR-GEMBOX-EMAIL-LICENSE-KEY")
150:      objGlobalSettings = New cSettings()
160:      objGlobalSettings.ReadSettings()
170:      If objGlobalSettings.strLicenseXML = "" Then
180:          Call subMarkItem(False)
190:      End If
200:      objUISettings = New cUISettings()
210:      objUISettings.ReadUICommon()
220:      Call subGetLicense()
230:      Dim strCommandArgument As String = ""
240:      strCommandArgument = Command()
250:      If strCommandArgument = "Advanced" Then
260:          frmMain = New fMain
270:          If frmMain.ShowDialog = DialogResult.Cancel Then
280:              frmMain = Nothing
290:              Call subEnd()
300:          End If
310:      Else
320:          frmbatch = New frmBatchConvert
330:          If frmbatch.ShowDialog = DialogResult.Cancel Then
340:              frmbatch = Nothing
350:              Call subEnd()
360:          End If
370:      End If
380:      On Error Resume Next
390:      If m_Mutex IsNot Nothing Then
400:          m_Mutex.ReleaseMutex()
410:          m_Mutex.Dispose()
420:      End If
430:      Err.Clear()
        ' Exit
440:      Exit Sub
' Errors from settings loading or the dialogs land here, and the mutex release steps above are
' skipped.
subError:
450:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.Main")
    End Sub

    ''' <summary>
    ''' Saves objSelectedEmail to the path in strOutputEmailPdfFile and then deletes the temporary
    ''' files. When that path is empty, nothing is written and the temporary files are kept.
    ''' </summary>
    Public Sub ProcessEmailToPdf(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:       Dim strMailboxName As String = ""
20:       On Error GoTo subError
30:       If strOutputEmailPdfFile <> "" Then
50:           Call SaveToMsgFromMessage(objSelectedEmail, strOutputEmailPdfFile)
60:           Call ClearDeleteCacheFolders()
70:       End If
80:       Exit Sub
' The name passed to the handler is the label used in its reports, not this module's name.
subError:
90:       Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ProcessEmailToPdf")
    End Sub
    ''' <summary>
    ''' Goes through every path recorded in dicTempfolders. An existing file is deleted as a file;
    ''' any other entry is passed to DeleteFolderRobust, so a path that no longer exists also goes
    ''' that way. The collection is then emptied, so the same paths are not processed again. Callers
    ''' run this after each mailbox, after a batch of items, and at shutdown.
    ''' </summary>
    Private Sub ClearDeleteCacheFolders()
10:       On Error GoTo subError
20:       If dicTempfolders.Count > 0 Then
30:           For Each strKey As String In dicTempfolders
40:               If My.Computer.FileSystem.FileExists(strKey) = True Then
50:                   Call DeleteFileIOWithoutConfirmation(strKey)
60:               Else
70:                   Call DeleteFolderRobust(strKey)
80:               End If
90:           Next
100:      End If
110:      dicTempfolders.Clear()
120:      Exit Sub
' If a deletion fails, the handler runs and the Clear above is skipped, so the remaining entries
' stay listed for the next call.
subError:
130:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "DocumentProcess.ClearDeleteCacheFolders")
    End Sub
    ''' <summary>
    ''' Lists the files in one folder. The ByRef count gets every file, while the returned array
    ''' holds only the full paths whose names lack "Untitled Attachment". The paths are joined with
    ''' vbNewLine and then split. For example, three files, one of them untitled, give a count of 3
    ''' and a two-element array. With no matching files, Split of an empty string gives a single
    ''' empty element, not an empty array. A missing folder gives a count of 0.
    ''' </summary>
    Public Function GetAttachmentsInfo(ByVal strAttachmentFolderPath As String, Optional ByRef intTotalAttachments As Integer = 0)
10:       On Error GoTo subError
20:       Dim strAttachments As String = ""
30:       Dim intAttachmentCount As Integer = 0
50:       If My.Computer.FileSystem.DirectoryExists(strAttachmentFolderPath) Then
60:           Dim objDirectoryInfo As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(strAttachmentFolderPath)
70:           If objDirectoryInfo Is Nothing = False Then
80:               intAttachmentCount = objDirectoryInfo.GetFiles().Count
90:               For Each foundFile As System.IO.FileInfo In objDirectoryInfo.GetFiles()
110:                  If InStr(foundFile.Name, "Untitled Attachment") = 0 Then
120:                      If strAttachments = "" Then
130:                          strAttachments = foundFile.FullName
140:                      Else
150:                          strAttachments = strAttachments & vbNewLine & foundFile.FullName
160:                      End If
170:                  End If
190:              Next
200:          End If
210:      End If
220:      intTotalAttachments = intAttachmentCount
230:      GetAttachmentsInfo = Split(strAttachments, vbNewLine)
240:      Exit Function
' On error the handler runs and the function is left without a result assignment.
subError:
250:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetAttachmentsInfo")
    End Function
    ''' <summary>
    ''' Turns a backslash path into a flat caption. Double backslashes are removed first, then
    ''' exactly one trailing backslash is ensured, and then each backslash becomes ".folder---".
    ''' Assuming fncClearEndSlash leaves "acct\Inbox\Work" as is, the result is
    ''' "acct.folder---Inbox.folder---Work.folder---".
    ''' </summary>
    Private Function GetPstFolderCaption(ByVal strPstPath As String) As String
        Dim strOutputFolderPath As String = strPstPath
        strOutputFolderPath = Replace(strOutputFolderPath, "\\", "")
        strOutputFolderPath = fncClearEndSlash(strOutputFolderPath) & "\"
        ' The appended backslash means the last segment also ends with the marker, so every
        ' segment is followed by one ".folder---".
        strOutputFolderPath = Replace(strOutputFolderPath, "\", ".folder---")
        GetPstFolderCaption = strOutputFolderPath
    End Function
    ''' <summary>
    ''' Background-worker job for whole mailboxes. For each mailbox key that has a connector, it
    ''' walks the selected folder keys, builds a local path and an output folder, reports folder
    ''' progress, and exports the folder in filtered or unfiltered mode depending on
    ''' blnFilteredApplied. Temporary files are cleared after each mailbox, including mailboxes that
    ''' were skipped for lacking a connector. A folder key such as "Inbox.Projects/A" becomes
    ''' "Inbox\Projects_A": slashes turn into underscores and dots into path separators. The export
    ''' itself still receives the untouched IMAP key.
    ''' </summary>
    Public Sub ProcessMailboxToPdf(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:       On Error GoTo subError
20:       Dim strMailboxKey As String = ""
30:       Dim strFolderKey As String = ""
40:       Dim strOutputFolder As String = ""
50:       Dim strFolder As String = ""
60:       Dim strProgressCaption As String = ""
70:       Dim intFolderCount As Integer = 0
80:       Dim strPstOnePdfFilePath As String = ""
90:       Dim strFolderAbout As String = ""
100:      Dim strSourceFolder As String = ""
110:      Dim strpath As String = ""
120:      Dim intFolderTotalCount As Integer = 0
130:      Dim colFoldersToConvert As Dictionary(Of String, String) = Nothing
140:      Dim intLoadMailboxCount As Integer = 0
150:      Dim strFolderPath As String = ""
160:      Dim strParentKeyCaption As String = ""
180:      For Each strMailboxKey In colFoldersCollection.Keys
190:          If BackgroundWorker1.CancellationPending Then
200:              e.Cancel = True
210:              Exit For
220:          End If
240:          If objImapConnectors.ContainsKey(strMailboxKey) Then
250:              Dim oCurrMailbox As cImapConnector = objImapConnectors.Item(strMailboxKey)
260:              intLoadMailboxCount = intLoadMailboxCount + 1
270:              strpath = "(" & intLoadMailboxCount & " of " & colFoldersCollection.Count & _
                             ") Processing " & strMailboxKey & " ..."
280:              colFoldersToConvert = colFoldersCollection.Item(strMailboxKey)
360:              intFolderCount = 0
370:              intFolderTotalCount = colFoldersToConvert.Count
380:              For Each strFolderKey In colFoldersToConvert.Keys
400:                  strFolderPath = strMailboxKey & "\" & Replace(Replace(strFolderKey, "/", "_"), ".", "\")
410:                  If BackgroundWorker1.CancellationPending Then
420:                      e.Cancel = True
430:                      Exit For
440:                  End If
450:                  intFolderCount = intFolderCount + 1
470:                  strFolder = Replace(Replace(strFolderKey, "/", "_"), ".", "\")
480:                  strOutputFolder = CreateFileFolderBasedOnMapiFolderPath(strFolderPath, fncClearEndSlash(strPdfDestinationFolder))
520:                  strParentKeyCaption = GetPstFolderCaption(strFolderPath)
530:                  strProgressCaption = CStr(intFolderCount) & " of " & intFolderTotalCount & " folders. Working on " & strFolder
540:                  BackgroundWorker1.ReportProgress(intFolderCount, New ControlWithText(strProgressCaption, intFolderTotalCount, ControlWithText.eStatusBar.eFolder, strpath, ""))
550:                  If blnFilteredApplied Then
560:                      Call ConvertFolderToPdf_Filtered(oCurrMailbox, BackgroundWorker1, e, strOutputFolder, strFolderKey, strMailboxKey, strPstOnePdfFilePath, strParentKeyCaption)
570:                  Else
580:                      Call ConvertFolderToPdf(oCurrMailbox, BackgroundWorker1, e, strOutputFolder, strFolderKey, strMailboxKey, strPstOnePdfFilePath, strParentKeyCaption)
590:                  End If
600:                  If BackgroundWorker1.CancellationPending Then
610:                      Exit For
670:                  End If
680:              Next
830:          End If
840:          Call ClearDeleteCacheFolders()
900:      Next
910:      Exit Sub
' An error anywhere, including a missing colFoldersCollection, ends the whole job after the
' handler runs.
subError:
920:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcessMailboxToPdf")
    End Sub

    ''' <summary>
    ''' Exports only the messages that GetEmailsAfterSearchFilter returns for the folder just
    ''' opened, so ConnectImapFolder must run first to select it. The UIDs are taken in the order
    ''' the connector returns them. In unregistered evaluation mode, intMessageTotal is cut to 50
    ''' and the loop leaves on the 51st UID; for example, 80 matches give 50 files. Each message
    ''' gets an .eml name from the five naming parts and four separators in the settings, with
    ''' "Subject" used when the first part is empty. An existing file name goes through
    ''' GetFileNamePathAfterOverwritePolicy.
    ''' </summary>
    Public Sub ConvertFolderToPdf_Filtered(ByVal objImapConnector As cImapConnector, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal strFolderOutputPdf As String, strFolderPath As String, strMailboxName As String, ByVal strPstOnePdfFilePath As String, ByVal strParentPathCaption As String)
10:       If objGlobalSettings Is Nothing Then
            ' Without loaded settings no names can be built, so the folder is skipped silently.
            Exit Sub
        End If
20:       Dim iCount As Integer = 0
30:       Dim iSaveCounter As Integer = 0
40:       Dim strOutputPdfFile As String = ""
50:       Dim strFileBody As String = ""
60:       Dim strItemName As String = ""
70:       Dim strNumericFileName As String = ""
80:       Dim strOutputTempFile As String = ""
90:       Dim strSubjectFile As String = ""
100:      Dim blnConverted As Boolean = False
110:      Dim strAttStoreFolderPath As String = ""
120:      Dim blnUsedEmailName As Boolean = True
130:      Dim strProgressCaption As String = ""
140:      Dim objEmail As MailMessage = Nothing
150:      Dim strDefaultFileName As String = ""
160:      Dim strItemOutputPdfFile As String = ""
170:      Dim strOutputEmlFolder As String = ""
180:      Dim intIMAPMessageCount As Integer = 0
200:      On Error GoTo subError
210:      intIMAPMessageCount = objImapConnector.ConnectImapFolder(strFolderPath)
220:      If intIMAPMessageCount > 0 Then
300:          strOutputEmlFolder = strFolderOutputPdf
310:          Dim intMessageTotal As Integer
320:          Dim strDefaultNameMail1 As String = ""
330:          Dim strDefaultNameMail2 As String = ""
340:          Dim strDefaultNameMail3 As String = ""
350:          Dim strDefaultNameMail4 As String = ""
360:          Dim strDefaultNameMail5 As String = ""
370:          Dim strDefaultNameSeparatorMail As String = ""
380:          Dim strDefaultNameSeparatorMail2 As String = ""
390:          Dim strDefaultNameSeparatorMail3 As String = ""
400:          Dim strDefaultNameSeparatorMail4 As String = ""
410:          Dim strMailDocName As String = ""
420:          Dim intCounterLength As Integer = 0
430:          Dim intFileSerialCount As Integer = 0
440:          Dim colUids As IList(Of String) = Nothing
450:          colUids = objImapConnector.GetEmailsAfterSearchFilter()
460:          If colUids Is Nothing = False Then
470:              intMessageTotal = colUids.Count
480:              If colUids.Count > 0 Then
530:                  If blnEval And Not blnRegistered Then
540:                      If intMessageTotal > 50 Then
550:                          intMessageTotal = 50
560:                      End If
570:                  End If
580:                  For Each strUid As String In colUids
690:                      If BackgroundWorker1.CancellationPending Then
700:                          e.Cancel = True
710:                          Exit For
720:                      End If
730:                      iSaveCounter = iSaveCounter + 1
740:                      If iSaveCounter > intMessageTotal Then Exit For
750:                      objEmail = objImapConnector.GetImapMailMessage(strUid)
760:                      If objEmail Is Nothing = False Then
770:                          strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
780:                          strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
790:                          strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
800:                          strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
810:                          strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
820:                          strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
830:                          strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
840:                          strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
850:                          strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
860:                          If strDefaultNameMail1 = "" Then strDefaultNameMail1 = "Subject"
870:                          blnUsedEmailName = False
880:                          strItemName = ""
890:                          strSubjectFile = ""
900:                          strNumericFileName = ""
910:                          strOutputPdfFile = ""
930:                          intCounterLength = 0
950:                          strSubjectFile = Replace(objEmail.Subject, "|", "")
960:                          strProgressCaption = iSaveCounter & " of " & intMessageTotal & " emails converted to EML. Working on '" & strSubjectFile & "'"
970:                          BackgroundWorker1.ReportProgress(iSaveCounter, New ControlWithText(strProgressCaption, intMessageTotal, ControlWithText.eStatusBar.eEmail, "", ""))
980:                          strMailDocName = GetBatchDefaultNameForDocument(objEmail, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, _
                                                                             strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
990:                          If strMailDocName <> "" Then
1000:                             strOutputPdfFile = fncClearEndSlash(strOutputEmlFolder) & "\" & GetValidWindowsFileName(strMailDocName)
1010:                             strOutputPdfFile = GetTruncatedFullFilePath200(strOutputPdfFile)
1020:                             strOutputPdfFile &= ".eml"
1030:                             If My.Computer.FileSystem.FileExists(strOutputPdfFile) = True Then
1040:                                 strOutputPdfFile = GetFileNamePathAfterOverwritePolicy(strOutputPdfFile)
1050:                             End If
1070:                         End If
1080:                         Call SaveToMsgFromMessage(objEmail, strOutputPdfFile)
2330:                     End If
2340:                     Call ReleaseCOM(objEmail, True)
2350:                     objEmail = Nothing
2370:                 Next
2520:             End If
2530:         End If
2540:     End If
2580:     Exit Sub
' A failed fetch or save stops the rest of this folder, but the caller continues with the next
' folder.
subError:
2590:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToPdf_filtered")
    End Sub

    ''' <summary>
    ''' Exports every message of the folder by sequence number, from the highest down to
    ''' intStartIndex, so the most recently numbered messages come first. In unregistered evaluation
    ''' mode, only the last 50 are taken; for example, 120 messages give a start index of 71 and
    ''' export numbers 120 down to 71. Progress reports the current sequence number against the
    ''' folder total, so the counter counts down. Naming and overwrite handling match the filtered
    ''' variant, except that the .eml extension is added after GetTruncatedFullFilePath200.
    ''' </summary>
    Public Sub ConvertFolderToPdf(ByVal objImapConnector As cImapConnector, ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs, ByVal strFolderOutputPdf As String, strFolderPath As String, strMailboxName As String, ByVal strPstOnePdfFilePath As String, ByVal strParentPathCaption As String)
10:       If objGlobalSettings Is Nothing Then
            ' Same guard as the filtered variant: no settings means no file names, so nothing is
            ' exported.
            Exit Sub
        End If
20:       Dim iCount As Integer = 0
30:       Dim iSaveCounter As Integer = 0
40:       Dim strOutputPdfFile As String = ""
50:       Dim strFileBody As String = ""
60:       Dim strItemName As String = ""
70:       Dim strNumericFileName As String = ""
80:       Dim strOutputTempFile As String = ""
90:       Dim strSubjectFile As String = ""
100:      Dim blnConverted As Boolean = False
110:      Dim strAttStoreFolderPath As String = ""
120:      Dim blnUsedEmailName As Boolean = True
130:      Dim strProgressCaption As String = ""
140:      Dim objEmail As MailMessage = Nothing
150:      Dim strDefaultFileName As String = ""
160:      Dim strItemOutputPdfFile As String = ""
170:      Dim strOutputEmlFolder As String = ""
180:      Dim intIMAPMessageCount As Integer = 0
          ' Lowest sequence number to export. It stays 1 unless the evaluation limit raises it.
          Dim intStartIndex As Integer = 1
190:      On Error GoTo subError
200:      intIMAPMessageCount = objImapConnector.ConnectImapFolder(strFolderPath)
210:      If intIMAPMessageCount > 0 Then
290:          strOutputEmlFolder = strFolderOutputPdf
310:          Dim strDefaultNameMail1 As String = ""
320:          Dim strDefaultNameMail2 As String = ""
330:          Dim strDefaultNameMail3 As String = ""
340:          Dim strDefaultNameMail4 As String = ""
350:          Dim strDefaultNameMail5 As String = ""
360:          Dim strDefaultNameSeparatorMail As String = ""
370:          Dim strDefaultNameSeparatorMail2 As String = ""
380:          Dim strDefaultNameSeparatorMail3 As String = ""
390:          Dim strDefaultNameSeparatorMail4 As String = ""
400:          Dim strMailDocName As String = ""
410:          Dim intCounterLength As Integer = 0
420:          Dim intFileSerialCount As Integer = 0
470:          If blnEval And Not blnRegistered Then
480:              If intIMAPMessageCount > 50 Then
490:                  intStartIndex = intIMAPMessageCount - 50 + 1
500:              End If
510:          End If
620:          For iSaveCounter = intIMAPMessageCount To intStartIndex Step -1
630:              If BackgroundWorker1.CancellationPending Then
640:                  e.Cancel = True
650:                  Exit For
660:              End If
670:              objEmail = objImapConnector.GetImapMailMessage(iSaveCounter)
680:              If objEmail Is Nothing = False Then
690:                  strDefaultNameMail1 = objGlobalSettings.strDefaultNameMail1
700:                  strDefaultNameMail2 = objGlobalSettings.strDefaultNameMail2
710:                  strDefaultNameMail3 = objGlobalSettings.strDefaultNameMail3
720:                  strDefaultNameMail4 = objGlobalSettings.strDefaultNameMail4
730:                  strDefaultNameMail5 = objGlobalSettings.strDefaultNameMail5
740:                  strDefaultNameSeparatorMail = objGlobalSettings.strDefaultNameSeparatorMail
750:                  strDefaultNameSeparatorMail2 = objGlobalSettings.strDefaultNameSeparatorMail2
760:                  strDefaultNameSeparatorMail3 = objGlobalSettings.strDefaultNameSeparatorMail3
770:                  strDefaultNameSeparatorMail4 = objGlobalSettings.strDefaultNameSeparatorMail4
780:                  If strDefaultNameMail1 = "" Then strDefaultNameMail1 = "Subject"
790:                  blnUsedEmailName = False
800:                  strItemName = ""
810:                  strSubjectFile = ""
820:                  strNumericFileName = ""
830:                  strOutputPdfFile = ""
850:                  intCounterLength = 0
870:                  strSubjectFile = Replace(objEmail.Subject, "|", "")
880:                  strProgressCaption = iSaveCounter & " of " & intIMAPMessageCount & " emails converted to EML. Working on '" & strSubjectFile & "'"
890:                  BackgroundWorker1.ReportProgress(iSaveCounter, New ControlWithText(strProgressCaption, intIMAPMessageCount, ControlWithText.eStatusBar.eEmail, "", ""))
900:                  strMailDocName = GetBatchDefaultNameForDocument(objEmail, strDefaultNameMail1, strDefaultNameMail2, strDefaultNameMail3, strDefaultNameMail4, strDefaultNameMail5, _
                                                                     strDefaultNameSeparatorMail, strDefaultNameSeparatorMail2, strDefaultNameSeparatorMail3, strDefaultNameSeparatorMail4)
910:                  If strMailDocName <> "" Then
920:                      strOutputPdfFile = fncClearEndSlash(strOutputEmlFolder) & "\" & GetValidWindowsFileName(strMailDocName)
930:                      strOutputPdfFile = GetTruncatedFullFilePath200(strOutputPdfFile)
940:                      strOutputPdfFile &= ".eml"
950:                      If My.Computer.FileSystem.FileExists(strOutputPdfFile) = True Then
960:                          strOutputPdfFile = GetFileNamePathAfterOverwritePolicy(strOutputPdfFile)
970:                      End If
990:                  End If
1000:                 Call SaveToMsgFromMessage(objEmail, strOutputPdfFile)
2250:             End If
2260:             Call ReleaseCOM(objEmail, True)
2270:             objEmail = Nothing
2290:         Next
2440:     End If
2480:     Exit Sub
' Errors end this folder only; objEmail may still hold the failed message when the handler runs.
subError:
2490:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ConvertFolderToPdf")
    End Sub
    ''' <summary>
    ''' Exports the items keyed in colItems through objSelectedImapConnector into
    ''' strPdfDestinationFolder, with no subfolders. In unregistered evaluation mode, the count is
    ''' capped at 50 and the loop exits on the 51st key. A fetch that raises an error is suppressed,
    ''' so objEmail stays Nothing and that item is skipped while still counting toward the cap.
    ''' colOutlookMessages is assigned the same dictionary as colItems, so the Clear at the end
    ''' empties colItems too. Here .eml is appended before GetTruncatedFullFilePath200, so that step
    ''' sees the full file name.
    ''' </summary>
    Public Sub ProcesEmailsToPdfs(ByRef BackgroundWorker1 As BackgroundWorker, ByRef e As DoWorkEventArgs)
10:       If objGlobalSettings Is Nothing Then
            ' Without settings, this returns before the final cleanup, so colItems and the
            ' temporary files are left untouched.
            Exit Sub
        End If
20:       Dim iCount As Integer = 0
30:       Dim intProcessMessageCount As Integer = 0
40:       Dim strItemOutputPdfFile As String = ""
50:       Dim strFileBody As String = ""
60:       Dim strStartOutputPdfFile As String = ""
70:       Dim strOutputTempFile As String = ""
80:       Dim strSubjectFile As String = ""
90:       Dim blnMessageEmpty As Boolean = False
100:      Dim strAttachmentFolderPath As String = ""
110:      Dim blnUsedEmailName As Boolean = True
120:      Dim strCoverPageString As String = ""
130:      Dim strProgressCaption As String
140:      Dim intTotalMessageCount As Integer = 0
150:      Dim strHtml As String = ""
160:      Dim strSubject As String = ""
170:      Dim objEmail As MailMessage = Nothing
180:      On Error GoTo subError
250:      Dim colOutlookMessages As New Dictionary(Of String, String)
260:      colOutlookMessages = colItems
270:      intTotalMessageCount = colOutlookMessages.Count
280:      If blnEval And Not blnRegistered Then
290:          If intTotalMessageCount > 50 Then
300:              intTotalMessageCount = 50
310:          End If
320:      End If
330:      If intTotalMessageCount > 0 Then
340:          Dim strDefaultName1 As String = ""
350:          Dim strDefaultName2 As String = ""
360:          Dim strDefaultName3 As String = ""
370:          Dim strDefaultName4 As String = ""
380:          Dim strDefaultName5 As String = ""
390:          Dim strDefaultNamesep As String = ""
400:          Dim strDefaultNamesep2 As String = ""
410:          Dim strDefaultNamesep3 As String = ""
420:          Dim strDefaultNamesep4 As String = ""
430:          Dim strModelName As String = ""
440:          Dim intModelNumber As Integer = 0
450:          For Each strItemKey As String In colItems.Keys
560:              If BackgroundWorker1.CancellationPending Then
570:                  e.Cancel = True
580:                  Exit For
590:              Else
600:                  intProcessMessageCount = intProcessMessageCount + 1
610:                  If intProcessMessageCount > intTotalMessageCount Then Exit For
620:                  On Error Resume Next
630:                  objEmail = objSelectedImapConnector.GetImapMailMessage(strItemKey)
640:                  Err.Clear()
650:                  On Error GoTo subError
660:                  If objEmail Is Nothing = False Then
670:                      strDefaultName1 = objGlobalSettings.strDefaultNameMail1
680:                      strDefaultName2 = objGlobalSettings.strDefaultNameMail2
690:                      strDefaultName3 = objGlobalSettings.strDefaultNameMail3
700:                      strDefaultName4 = objGlobalSettings.strDefaultNameMail4
710:                      strDefaultName5 = objGlobalSettings.strDefaultNameMail5
720:                      strDefaultNamesep = objGlobalSettings.strDefaultNameSeparatorMail
730:                      strDefaultNamesep2 = objGlobalSettings.strDefaultNameSeparatorMail2
740:                      strDefaultNamesep3 = objGlobalSettings.strDefaultNameSeparatorMail3
750:                      strDefaultNamesep4 = objGlobalSettings.strDefaultNameSeparatorMail4
760:                      If strDefaultName1 = "" Then strDefaultName1 = "Subject"
770:                      blnUsedEmailName = False
780:                      strSubjectFile = ""
790:                      strStartOutputPdfFile = ""
800:                      strItemOutputPdfFile = ""
830:                      strCoverPageString = ""
840:                      intModelNumber = 0
850:                      strSubjectFile = Replace(objEmail.Subject, "|", "")
860:                      strProgressCaption = "Emails : " & intProcessMessageCount & " of " & intTotalMessageCount
870:                      BackgroundWorker1.ReportProgress(intProcessMessageCount, New ControlWithText(strProgressCaption, intTotalMessageCount, ControlWithText.eStatusBar.eEmail, strSubjectFile, ""))
880:                      strModelName = GetBatchDefaultNameForDocument(objEmail, strDefaultName1, strDefaultName2, strDefaultName3, strDefaultName4, strDefaultName5, _
                                                                       strDefaultNamesep, strDefaultNamesep2, strDefaultNamesep3, strDefaultNamesep4)
890:                      If strModelName <> "" Then
900:                          strItemOutputPdfFile = fncClearEndSlash(strPdfDestinationFolder) & "\" & GetValidWindowsFileName(strModelName) & ".eml"
910:                          strItemOutputPdfFile = GetTruncatedFullFilePath200(strItemOutputPdfFile)
920:                          If My.Computer.FileSystem.FileExists(strItemOutputPdfFile) = True Then
930:                              strItemOutputPdfFile = GetFileNamePathAfterOverwritePolicy(strItemOutputPdfFile)
940:                          End If
960:                      End If
970:                      Call SaveToMsgFromMessage(objEmail, strItemOutputPdfFile)
2170:                 End If
2180:                 Call ReleaseCOM(objEmail, True)
2190:                 objEmail = Nothing
2200:             End If
2210:         Next
2360:     End If
2370:     colOutlookMessages.Clear()
2380:     colOutlookMessages = Nothing
2390:     Call ClearDeleteCacheFolders()
2400:     Exit Sub
' On error the closing Clear and temporary-file cleanup are skipped.
subError:
2410:     Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.ProcesEmailsToPdfs")
    End Sub

    ''' <summary>
    ''' Opens the manual from the application folder through the shell only when the file exists;
    ''' otherwise the call does nothing.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
10:       On Error GoTo subError
20:       Dim strImapToEmlPdf As String = fncClearEndSlash(mFileHandling.GetAppFolderPath()) & "\ImapToEmlManual.pdf"
30:       If My.Computer.FileSystem.FileExists(strImapToEmlPdf) Then
40:           ExecuteShell(strImapToEmlPdf)
50:       End If
60:       Exit Sub
' The reported location name differs from this method's name.
subError:
70:       Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.cmdHelpTopics.Click")
    End Sub

    ''' <summary>
    ''' Sets enFilterData start and end dates for a named period and returns a caption such as
    ''' "Today [date]" for display. Relative periods keep the current time of day, while DateSerial
    ''' values fall at midnight. "Custom" copies both picker values and "On" sets only the start
    ''' date; both return an empty caption. An unknown period changes nothing and also returns an
    ''' empty caption. fFilters is read only in those two cases.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
10:       On Error GoTo subError
20:       Dim strFilterTimeData As String = ""
30:       Select Case TimePeriod
            ' "This Week" runs from Sunday to Saturday. Weekday with Sunday first returns 1 to 7,
            ' so on a Wednesday (4) the start is 3 days back and the end 3 days ahead. "Last Week"
            ' shifts both dates back 7 days. "Last Month" takes the first of this month minus one
            ' month and ends on the day TotalDays returns for that month.
            Case "Today"
40:               enFilterData.dteStartDate = Now
50:               enFilterData.dteEndDate = Now
60:               strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
70:           Case "Yesterday"
80:               enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now)
90:               enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
100:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
110:          Case "Last 7 Days"
120:              enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now)
130:              enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
140:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
150:          Case "This Week"
                  'get this week start date
160:              enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1 * (Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                  'get this week end date
170:              enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
180:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
190:          Case "Last Week"
                  'get this week start date
200:              enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1 * (Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                  'get this week end date
210:              enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
220:              enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
230:              enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)
240:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
250:          Case "This Month"
                  'get this month start date
260:              enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                  'get this month end date
270:              enFilterData.dteEndDate = Now
280:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
290:          Case "Last Month"
                  'get last month start date
300:              enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
310:              enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)
                  'get last month end date
320:              enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate), TotalDays(Month(enFilterData.dteStartDate)))
330:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
340:          Case "This Year"
                  'Get this year's start date
350:              enFilterData.dteStartDate = DateSerial(Year(Now), 1, 1)
                  'Get this year's end date - Now
360:              enFilterData.dteEndDate = Now
370:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
380:          Case "Last Year"
                  'Get last year's start date
390:              enFilterData.dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
400:              enFilterData.dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
410:              strFilterTimeData = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
420:          Case "Custom"
                  'check start date
430:              enFilterData.dteStartDate = fFilters.dtStart.Value
                  'check end date
440:              enFilterData.dteEndDate = fFilters.dtEnd.Value
450:          Case "On"
                  'check start date
460:              enFilterData.dteStartDate = fFilters.dtStart.Value
470:      End Select
480:      Return strFilterTimeData
' Errors go to the handler and the caption is not returned.
subError:
500:      Call subGlobalErrorHandler(Err.Description, Err.Number, Erl, "mMain.GetTimePeriod")
    End Function


End Module
