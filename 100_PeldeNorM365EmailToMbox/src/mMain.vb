' Exports Microsoft 365 mailbox folders or selected emails into MBOX files, and hosts the
' application entry point and shutdown cleanup. Main enforces a single running instance, loads
' settings and licensing, then shows either the advanced form or the batch form. Background
' workers call ExportMailboxToMBOXs, ProcessFolderToMBOX or ExportEmailsToExistingMBOX, which all
' feed messages into ExportFolderToMBOX or SaveMboxFile. Each message is first saved as a
' temporary .msg file. The .msg paths are collected and then loaded into GemBox
' MailMessageCollection objects that are written as MBOX, optionally split by size, count, sender
' or year. Module-level dictionaries and the selected connector carry the user's choices from the
' forms to these worker routines.
Option Explicit On

Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports System.Resources
Imports Azure.Identity
Imports GemBox

Public Module mMain

    Public frmOutlookAlert As fProgress = Nothing
    Public frmMain As fMain = Nothing
    Public frmbatch As frmBatchConvert = Nothing
    ''' <summary>
    ''' Keyed by mailbox; each inner dictionary maps the folder id passed to ExportFolderToMBOX to a
    ''' dot-separated folder path that ExportMailboxToMBOXs turns into a backslash path.
    ''' </summary>
    Public colFoldersCollection As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Held for the whole run so that a second launch sees the named mutex as already existing; it
    ''' is released at the end of Main.
    ''' </summary>
    Private m_Mutex As System.Threading.Mutex
    Private Const UniqueMutexName As String =
    "PeldeNorM365EmailToMbox-c18ff4b5-2c9d-1234-9933-42c71266461d"

    ''' <summary>
    ''' Keys are message ids that ExportEmailsToExistingMBOX passes to GetMessage on the selected
    ''' connector.
    ''' </summary>
    Public colItems As New Dictionary(Of String, String) 'short folder list
    Public colMailboxes As New Dictionary(Of String, String) 'colection of Msgboxes to Work.


    ''' <summary>
    ''' Connector used by the single-folder and selected-email exports, as opposed to the
    ''' per-mailbox connectors in objMailAccountConnectors.
    ''' </summary>
    Public objSelectedMailAccountConnector As c365Connector = Nothing
    Public objSelectedEmail As Object = Nothing


    ''' <summary>
    ''' Shutdown cleanup, called when a main dialog closes with Cancel: it clears the cache folders
    ''' first, then empties and drops the shared dictionaries and settings objects. Errors go to the
    ''' global handler rather than stopping the exit.
    ''' </summary>
    Public Sub subEnd()
        On Error GoTo L0

        'Get rid of folders that are added to delete
        Call ClearDeleteCacheFolders()

        'Release memory before closing...
        frmMain = Nothing
        frmOutlookAlert = Nothing
        objGlobalSettings = Nothing
        objSelectedEmail = Nothing

        If objMailAccountConnectors IsNot Nothing Then
            For Each objConnector In objMailAccountConnectors.Values
                objConnector = Nothing
            Next

            objMailAccountConnectors.Clear()
            objMailAccountConnectors = Nothing
        End If

        If colItems IsNot Nothing Then
            colItems.Clear()
            colItems = Nothing
        End If

        If colMailboxes IsNot Nothing Then
            colMailboxes.Clear()
            colMailboxes = Nothing
        End If

        If colFoldersCollection IsNot Nothing Then
            colFoldersCollection.Clear()
            colFoldersCollection = Nothing
            objUISettings = Nothing
        End If

        objSelectedMailAccountConnector = Nothing
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.subEnd")
End Sub

    ''' <summary>
    ''' Entry point; the STA attribute is required for Windows Forms dialogs. The order matters:
    ''' settings must be read before the UI settings, licence check and forms, which depend on them.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        On Error GoTo L1

        ' Enabling Application Visual Styles
        ' Windows 8 forms reflect Windows 8 design more appropriately
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Create and use the mutex
        Dim createdNew As Boolean ' Variable to check if the mutex was created
        ' The first argument requests initial ownership; createdNew comes back False when another
        ' process already created this named mutex, so only the first instance continues.
        m_Mutex = New System.Threading.Mutex(True, UniqueMutexName, createdNew)
        ' Check if the mutex was created
        If Not createdNew Then
            ' Another instance of the application is running
            MsgBox("Another instance of this application is already running.", MsgBoxStyle.Information, "PeldeNor M365 Email to MBOX Converter")
            Exit Sub
        End If

        'Initialize licensing for GemBox
        GemBox.Email.ComponentInfo.SetLicense("GEMBOX-EMAIL-LICENSE-KEY-PLACEHOLDER")

        'Setting up a new setting class to read or write from Json
        objGlobalSettings = New cSettings
        objGlobalSettings.ReadSettings()

        ' An empty licence string in the settings is treated as unlicensed before the licence
        ' check runs.
        If objGlobalSettings.strLicenseXML = "" Then
            subMarkItem(False)
        End If

        objUISettings = New cUISettings
        Call objUISettings.ReadUICommon()

        ' Move license checking to app launch
        subGetLicense()
        Dim strCmd As String = ""
        ' Command returns the raw command-line arguments, so only the exact text Advanced selects
        ' the advanced form; any other value, including none, opens the batch converter.
        strCmd = Microsoft.VisualBasic.Command()

        If strCmd = "Advanced" Then
            frmMain = New fMain
            ' ShowDialog blocks until the form closes, so cleanup and mutex release happen only
            ' after the user is done.
            If frmMain.ShowDialog = DialogResult.Cancel Then
                frmMain = Nothing
                subEnd()
            End If
        Else
            frmbatch = New frmBatchConvert
            If frmbatch.ShowDialog = DialogResult.Cancel Then
                frmbatch = Nothing
                subEnd()
            End If
        End If

        ' Release the mutex when the application exits
        On Error Resume Next
        ' The mutex is released on the same thread that acquired it in Main, which ReleaseMutex
        ' requires; Resume Next keeps a release failure from reaching the global handler during
        ' exit.
        If (m_Mutex IsNot Nothing) Then
            m_Mutex.ReleaseMutex()
            m_Mutex.Dispose()
        End If
        Err.Clear()

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.Main")
    End Sub

    'Main function to manage folder selection and call one of the Thread functions stored next as exports
    Public Sub ExportMailboxToMBOXs(ByRef BackgroundWorker1 As BackgroundWorker,
                                    ByRef e As DoWorkEventArgs)
        ' Batch export over every mailbox in colFoldersCollection that has a connector. Each
        ' folder is written to its own .mbox under a folder tree that mirrors the mailbox path.
        ' ExportFolderToMBOX is called with blnCallFromAccount True, so its per-folder trial
        ' prompt is suppressed. Its True result, meaning the trial limit was hit, is counted so
        ' that one combined prompt can be shown at the end.
        On Error GoTo L0
        Dim strMailbox As String = ""
        Dim strFolderID As String = ""
        Dim strOriginalFolderID As String = ""
        Dim strDestinationFolder As String = ""
        Dim strFolderPath As String = ""
        Dim strStatusBar As String = ""
        Dim intfolder As Integer = 0
        Dim strStatusBar1 As String = ""
        Dim TotalCount As Integer = 0
        Dim colFolders As Dictionary(Of String, String) = Nothing
        Dim intMailboxes As Integer = 0
        Dim strFolderMailbox As String = ""
        Dim strFolderName As String = ""
        Dim intFolders As Integer = 0
        ' Cancellation is checked at the start of each mailbox and again per folder; an inner Exit
        ' For only leaves the folder loop, and the next mailbox iteration then sees the pending
        ' cancel.
        For Each strMailbox In colFoldersCollection.Keys

            If BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit For
            Else
                ' Mailboxes without a connector are skipped silently, and intMailboxes counts only
                ' the processed ones, so the status can read 2 of 3 even when the third is never
                ' reached.
                If objMailAccountConnectors.ContainsKey(strMailbox) Then
                    Dim objMailAccountConnector As c365Connector = objMailAccountConnectors(strMailbox)
                    intMailboxes += 1
                    strStatusBar1 = "Processing Mailboxes (" & intMailboxes & " of " & colFoldersCollection.Count & ") ... " & strMailbox & " ..."
                    colFolders = colFoldersCollection(strMailbox)
                    intfolder = 0
                    TotalCount = colFolders.Count
                    For Each strOriginalFolderID In colFolders.Keys
                        strFolderID = colFolders(strOriginalFolderID)
                        strFolderName = mFileHandling.GetFolderNameFromPath(strFolderID)
                        strFolderMailbox = strMailbox & "\" & Replace(strFolderID, ".", "\")
                        If BackgroundWorker1.CancellationPending Then
                            e.Cancel = True
                            Exit For
                        Else
                            intfolder = intfolder + 1

                            strFolderPath = Replace(strFolderID, ".", "\")
                            strDestinationFolder = CreateFileFolderBasedOnMapiFolderPath(strFolderMailbox, fncClearEndSlash(strPdfDestinationFolder))
                            strStatusBar = intfolder & " of " & TotalCount & " folders. " & "Working on " & strFolderPath
                            Call BackgroundWorker1.ReportProgress(intfolder, New ControlWithText(strStatusBar, TotalCount, ControlWithText.eStatusBar.eFolder, strStatusBar1, ""))
                            Dim strMsgboxFile As String = ""
                            strMsgboxFile = fncClearEndSlash(strDestinationFolder) & "\" & strFolderName & ".mbox"
                            ' The name is passed through GetFileNamePathWithoutOverwriting, so an
                            ' existing file with the same name is not reused by the batch export.
                            strMsgboxFile = mFileHandling.GetFileNamePathWithoutOverwriting(strMsgboxFile)

                            ' The return value is True only when the trial restriction stopped
                            ' this folder early, so intFolders counts limited folders, not
                            ' exported ones.
                            If ExportFolderToMBOX(objMailAccountConnector, BackgroundWorker1, e, strMsgboxFile, strOriginalFolderID, True) Then
                                intFolders = intFolders + 1
                            End If
                            If BackgroundWorker1.CancellationPending Then
                                Exit For
                            End If
                        End If
                    Next

                    ' Cache folders are cleared once per mailbox after all its folders are
                    ' exported.
                    Call mFileHandling.ClearDeleteCacheFolders()
                End If
            End If
        Next
        ' One prompt for the whole batch replaces the per-folder prompts that were suppressed by
        ' passing True above.
        If intFolders > 0 Then
            Dim blResult As MsgBoxResult = MsgBox("Trial Mode: Only " & 50 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine &
                       "Once registered, this limit is removed." & vbNewLine & vbNewLine &
                       "Do you want to know more?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor M365 Email to MBOX Converter")
            If blResult = MsgBoxResult.Yes Then
                ' User chose Yes.
                Call PurchaseUrl()
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportMailboxToMBOXs")
    End Sub


    'Main function with code to export a selected outlook/EWS folder into an MBOX file
    Public Function ExportFolderToMBOX(objMailAccountConnector As c365Connector,
                                    ByRef BackgroundWorker1 As BackgroundWorker,
                                    ByRef e As DoWorkEventArgs,
                                    MboxFile As String, strFolderId As String, Optional blnCallFromAccount As Boolean = False) As Boolean

        ' Exports one folder's messages to MBOX and returns True only when the trial limit cut the
        ' export short. Every message goes through a temporary .msg file whose path is queued in
        ' objMsgCol or objMsgCollectionDic, and queued batches are flushed through SaveMboxFile.
        ' The folder-level result defaults to False when settings are missing or the folder is
        ' empty.
        If objGlobalSettings Is Nothing Then Exit Function

        Dim intIndex As Integer = 0
        Dim strSubject As String = ""
        Dim strStatusBar2 As String = ""
        Dim objMailMessage As GemBox.Email.MailMessage = Nothing
        Dim ItemsCount As Integer = 0
        Dim TotalCount As Integer = 0
        Dim TotalSize As Long = 0
        Dim intEmailsCounter As Integer = 0
        Dim CopyCount As Integer = 0
        Dim objMsgCol As New Collection
        Dim blnFileExists As Boolean = False
        Dim intStartNumber As Integer = 0
        Dim FileCount As Integer = 0
        Dim blnEmailRestriction As Boolean = False

        On Error GoTo L0
        ' A zero or negative count skips the whole export, so no file is created for an empty
        ' folder.
        ItemsCount = objMailAccountConnector.ConnectTotalItemsFromFolder(strFolderId)
        If ItemsCount > 0 Then
            ' Shared with SaveMboxCollection; it is recreated per folder so sender or year groups
            ' never carry over between folders.
            objMsgCollectionDic = New Dictionary(Of String, Collection)
            ' Checked once before the loop: if the target already exists, all messages are
            ' appended to it and the split options are ignored, even though earlier flushes in
            ' this call create the file themselves.
            blnFileExists = My.Computer.FileSystem.FileExists(MboxFile)

            Dim colHeaders As New List(Of String)
            colHeaders = objMailAccountConnector.GetFolderItemHeadersList(strFolderId)
            If colHeaders IsNot Nothing Then
                TotalCount = colHeaders.Count

                If colHeaders.Count > 0 Then

                    ' intIndex counts every header processed, including ones whose message could
                    ' not be fetched, and it drives both the progress value and the trial limit.
                    For Each objId As String In colHeaders
                        If BackgroundWorker1.CancellationPending Then
                            e.Cancel = True
                            Exit For
                        Else
                            intIndex = intIndex + 1

                            objMailMessage = objMailAccountConnector.GetMessage(objId)
                            If objMailMessage IsNot Nothing Then
                                strSubject = Replace(objMailMessage.Subject, "|", "")
                                strStatusBar2 = intIndex & " of " & colHeaders.Count & " emails converted to MBOX. " & "Working on '" & strSubject & "'"
                                Call BackgroundWorker1.ReportProgress(intIndex, New ControlWithText(strStatusBar2, colHeaders.Count, ControlWithText.eStatusBar.eEmail, "", ""))

                                'A.Save current msg file to disk as msg
                                Dim strTempMsgFile As String = ""
                                Const fileNameLength As Integer = 8 ' Change this to the desired length of the random file name

                                ' Each message gets an 8-character random name in the temp area,
                                ' so messages with identical subjects cannot collide.
                                strTempMsgFile = GetTempFile(GenerateRandomString(fileNameLength) & ".msg")

                                SaveToMsgFromMessage(objMailMessage, strTempMsgFile)

                                'Add the msg into the collection in object
                                If System.IO.File.Exists(strTempMsgFile) Then
                                    FileCount = FileCount + 1
                                    If blnFileExists = False Then 'if the mbox file does not exists, add the files
                                        If objGlobalSettings.intCreateMultipleMboxFiles Then 'Is a mbox copy option selected?

                                            Select Case objGlobalSettings.intMboxCopies
                                                Case 0 'size option
                                                    ' Size is accumulated before the limit test, so the
                                                    ' message that pushes the total over the limit is
                                                    ' included in the file being written.
                                                    TotalSize += GetFileSize(strTempMsgFile)
                                                    objMsgCol.Add(strTempMsgFile)
                                                    ' Example: with a 50 MB limit and 20 MB messages,
                                                    ' the third message brings the total to 60 MB and
                                                    ' Name-1.mbox is written with three messages. If
                                                    ' intSize is outside 0 to 10 the limit is 0, so
                                                    ' every non-empty message closes a file on its own.
                                                    If TotalSize > GetMboxSizeLimit() Then
                                                        CopyCount = CopyCount + 1
                                                        Dim strMboxFile As String = ""
                                                        strMboxFile = GetFilePathWithoutExtension(MboxFile) & "-" & CopyCount & ".mbox"
                                                        Call SaveMboxFile(objMsgCol, strMboxFile)
                                                        Call mFileHandling.ClearDeleteCacheFolders()
                                                        objMsgCol.Clear()
                                                        TotalSize = 0 'Reset total size á la back to zero
                                                        FileCount = 0
                                                    End If
                                                Case 1 'Emails count option
                                                    objMsgCol.Add(strTempMsgFile)
                                                    intEmailsCounter = intEmailsCounter + 1
                                                    ' Example: with intEmailsCount 100, the first file
                                                    ' is written when the 100th message is queued and
                                                    ' named Name [1 to 100].mbox; intStartNumber then
                                                    ' becomes 1 so the next file starts its range at
                                                    ' 101.
                                                    If intEmailsCounter >= objGlobalSettings.intEmailsCount Then 'once limit is hit then move to the next count
                                                        CopyCount = CopyCount + 1
                                                        Dim strMboxFile As String = ""
                                                        strMboxFile = GetFilePathWithoutExtension(MboxFile) & " [" & (intStartNumber * objGlobalSettings.intEmailsCount) + 1 & " to " & objGlobalSettings.intEmailsCount * CopyCount & "].mbox"
                                                        Call SaveMboxFile(objMsgCol, strMboxFile)
                                                        Call mFileHandling.ClearDeleteCacheFolders()
                                                        objMsgCol.Clear()
                                                        intEmailsCounter = 0 'Reset total count á la back to zero
                                                        intStartNumber = intStartNumber + 1
                                                    End If
                                                Case 2 'Sender email option

                                                    Dim strSender As String = ""
                                                    'Export to plain email string instead of IMailAddressCollection
                                                    strSender = GetFromPlainAddressFromMessage(objMailMessage)
                                                    ' Messages without a plain sender address are not
                                                    ' added to any group, so they are not written in
                                                    ' sender mode although they still count toward
                                                    ' FileCount.
                                                    If strSender <> "" Then
                                                        If Not objMsgCollectionDic.ContainsKey(strSender) Then
                                                            objMsgCol = New Collection
                                                            objMsgCol.Add(strTempMsgFile)
                                                            objMsgCollectionDic.Add(strSender, objMsgCol)
                                                        Else
                                                            objMsgCol = objMsgCollectionDic(strSender)
                                                            objMsgCol.Add(strTempMsgFile)
                                                        End If
                                                    End If

                                                    ' Every 100 temp files the groups are flushed;
                                                    ' SaveMboxCollection appends to existing per-group
                                                    ' files, so one sender can receive several flushes
                                                    ' into the same file.
                                                    If FileCount = 100 Then
                                                        Call SaveMboxCollection(MboxFile)
                                                        objMsgCollectionDic.Clear()
                                                        FileCount = 0
                                                    End If
                                                Case 3 'Year option
                                                    'Group messages by year and save it to mbox file

                                                    Dim strYear As String = Year(objMailMessage.Date)
                                                    ' The key is the four-digit year as text, so Name
                                                    ' (2023).mbox and similar files result when the
                                                    ' groups are flushed.
                                                    If Not objMsgCollectionDic.ContainsKey(strYear) Then
                                                        objMsgCol = New Collection
                                                        objMsgCol.Add(strTempMsgFile)
                                                        objMsgCollectionDic.Add(strYear, objMsgCol)
                                                    Else
                                                        objMsgCol = objMsgCollectionDic(strYear)
                                                        objMsgCol.Add(strTempMsgFile)
                                                    End If

                                                    If FileCount = 100 Then
                                                        Call SaveMboxCollection(MboxFile)
                                                        objMsgCollectionDic.Clear()
                                                        FileCount = 0
                                                    End If
                                            End Select

                                        Else 'No mbox copy option selected, just one mbox for just this folder
                                            ' Single-file mode flushes every 100 messages;
                                            ' SaveMboxFile reloads the growing file and appends,
                                            ' so all batches end up in MboxFile.
                                            objMsgCol.Add(strTempMsgFile)
                                            If FileCount = 100 Then
                                                Call SaveMboxFile(objMsgCol, MboxFile)
                                                Call mFileHandling.ClearDeleteCacheFolders()
                                                objMsgCol.Clear()
                                                FileCount = 0
                                            End If


                                        End If
                                    Else 'MboxFile exists already, a new file is created and incremental copy is made
                                        ' Same 100-message batching as single-file mode, always
                                        ' targeting the existing file.
                                        objMsgCol.Add(strTempMsgFile)
                                        If FileCount = 100 Then
                                            Call SaveMboxFile(objMsgCol, MboxFile)
                                            Call mFileHandling.ClearDeleteCacheFolders()
                                            objMsgCol.Clear()
                                            FileCount = 0
                                        End If
                                    End If
                                End If
                            End If

                            Call ReleaseCOM(objMailMessage, True)
                            ' Reset so that a later failed fetch cannot leave the previous message
                            ' in the variable.
                            objMailMessage = Nothing

                            'Called as a trial or Full version?
                            If blnEval And Not blnRegistered Then 'When evaluation version and not yet registered
                                ' Only applies in evaluation mode without registration. Processing
                                ' stops after the 50th header only when more headers remain, so a
                                ' folder of exactly 50 messages exports fully and returns False.
                                If intIndex >= 50 And intIndex < TotalCount Then
                                    blnEmailRestriction = True
                                    Exit For
                                End If
                            End If

                            If BackgroundWorker1.CancellationPending Then
                                Exit For
                            End If
                        End If
                    Next

                    ' Final flush for messages queued since the last split; SaveMboxFile writes
                    ' nothing when the queue is empty, so an exact multiple leaves no extra empty
                    ' file.
                    If blnFileExists = False Then 'if the mbox file does not exists, add the files
                        If objGlobalSettings.intCreateMultipleMboxFiles Then 'Is a mbox copy option selected?
                            Select Case objGlobalSettings.intMboxCopies
                                Case 0 'size option
                                    ' The size split always numbers the leftover file one past the
                                    ' last split, for example Name-3.mbox after two full files.
                                    CopyCount = CopyCount + 1
                                    Dim strMboxFile As String = ""
                                    strMboxFile = GetFilePathWithoutExtension(MboxFile) & "-" & CopyCount & ".mbox"
                                    Call SaveMboxFile(objMsgCol, strMboxFile)

                                Case 1 'Emails count option
                                    CopyCount = CopyCount + 1
                                    Dim strMboxFile As String = ""
                                    ' The closing number is intIndex rather than a multiple of the
                                    ' count. Example: 250 headers with intEmailsCount 100 gives a
                                    ' last file named Name [201 to 250].mbox.
                                    strMboxFile = GetFilePathWithoutExtension(MboxFile) & " [" & (intStartNumber * objGlobalSettings.intEmailsCount) + 1 & " to " & intIndex & "].mbox"
                                    Call SaveMboxFile(objMsgCol, strMboxFile)

                                ' Sender and year groups are flushed through the same per-group
                                ' naming used during the loop.
                                Case 2, 3 'Sender email option or Year Option
                                    Call SaveMboxCollection(MboxFile)
                            End Select
                        Else 'No mbox copy option selected, just one mbox for just this folder
                            Call SaveMboxFile(objMsgCol, MboxFile)

                        End If
                    Else 'MboxFile exists already, a new file is created and incremental copy is made
                        ' When the file existed before this call, the leftover queue is appended
                        ' to it.
                        Call SaveMboxFile(objMsgCol, MboxFile)
                    End If

                    'Clear this out of memory
                    objMsgCol.Clear()
                    objMsgCollectionDic.Clear()

                    ' The prompt is shown here only for single-folder calls; batch callers pass
                    ' True and show one prompt themselves.
                    If blnEmailRestriction And Not blnCallFromAccount Then
                        Dim blResult As MsgBoxResult = MsgBox("Trial Mode: Only " & 50 & " emails per folder are supported for MBOX export." & vbNewLine & vbNewLine &
                       "Once registered, this limit is removed." & vbNewLine & vbNewLine &
                       "Do you want to know more?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor M365 Email to MBOX Converter")
                        If blResult = MsgBoxResult.Yes Then
                            ' User chose Yes.
                            Call PurchaseUrl()
                        End If
                    End If
                    Call mFileHandling.ClearDeleteCacheFolders()
                End If
            End If
        End If
        'Returns True when the trial email limit was reached
        ExportFolderToMBOX = blnEmailRestriction
        ' Errors jump past the return assignment, so a failure reports through the global handler
        ' and the function returns False.
        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ConvertFolderToPdf")
    End Function

    ''' <summary>
    ''' Writes each group in objMsgCollectionDic to its own file named after MboxFile plus the key
    ''' in parentheses, for example Inbox.mbox with key 2022 becomes Inbox (2022).mbox. It then
    ''' clears the dictionary so the next flush starts with empty groups.
    ''' </summary>
    Private Sub SaveMboxCollection(MboxFile As String)
        On Error GoTo L0

        Dim objMsgCol As Collection = Nothing
        For Each strType As String In objMsgCollectionDic.Keys
            objMsgCol = objMsgCollectionDic(strType)
            Dim strFile As String = ""
            strFile = GetFilePathWithoutExtension(MboxFile) & " (" & strType & ").mbox"
            Call SaveMboxFile(objMsgCol, strFile)
        Next
        objMsgCollectionDic.Clear()

        Call mFileHandling.ClearDeleteCacheFolders()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveMboxCollection")
    End Sub

    ''' <summary>
    ''' Appends the queued .msg files to MboxFile. An existing file is loaded first and the whole
    ''' collection is saved back, so repeated calls accumulate messages. Missing .msg paths are
    ''' skipped, and an empty queue leaves any existing file untouched.
    ''' </summary>
    Private Sub SaveMboxFile(objMsgCol As Collection, MboxFile As String)
        On Error GoTo L0

        Dim objMboxMailCol As GemBox.Email.MailMessageCollection = Nothing
        If My.Computer.FileSystem.FileExists(MboxFile) Then
            objMboxMailCol = GemBox.Email.MailMessageCollection.Load(MboxFile)
        Else
            objMboxMailCol = New GemBox.Email.MailMessageCollection
        End If

        If objMsgCol.Count > 0 Then
            For Each strMsgFile As String In objMsgCol
                If My.Computer.FileSystem.FileExists(strMsgFile) Then
                    Dim objMailMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(strMsgFile, GemBox.Email.MailMessageFormat.Msg)
                    objMboxMailCol.Add(objMailMessage)
                    Call ReleaseCOM(objMailMessage, True)
                    objMailMessage = Nothing
                End If
            Next

            ' From here a failed Save is suppressed instead of going to the global handler, so the
            ' caller continues with the next batch.
            On Error Resume Next
            objMboxMailCol.Save(MboxFile, GemBox.Email.MailMessageFormat.Mbox)
        End If

        objMboxMailCol = Nothing

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.SaveMboxFile")
    End Sub

    ''' <summary>
    ''' Maps the intSize setting to a byte limit for the size split. Example: 0 gives 50 * 1024 *
    ''' 1024 = 52,428,800 bytes, and 10 gives 1,073,741,824 bytes. Any other value leaves the result
    ''' at 0.
    ''' </summary>
    Public Function GetMboxSizeLimit() As Long
        GetMboxSizeLimit = 0
        Select Case objGlobalSettings.intSize
            Case 0
                GetMboxSizeLimit = 50 * 1024 * 1024
            Case 1
                GetMboxSizeLimit = 100 * 1024 * 1024
            Case 2
                GetMboxSizeLimit = 200 * 1024 * 1024
            Case 3
                GetMboxSizeLimit = 300 * 1024 * 1024
            Case 4
                GetMboxSizeLimit = 400 * 1024 * 1024
            Case 5
                GetMboxSizeLimit = 500 * 1024 * 1024
            Case 6
                GetMboxSizeLimit = 600 * 1024 * 1024
            Case 7
                GetMboxSizeLimit = 700 * 1024 * 1024
            Case 8
                GetMboxSizeLimit = 800 * 1024 * 1024
            Case 9
                GetMboxSizeLimit = 900 * 1024 * 1024
            Case 10
                GetMboxSizeLimit = 1024 * 1024 * 1024
        End Select
    End Function

    ''' <summary>
    ''' Exports the single folder chosen in the UI with the selected connector, reporting a
    ''' one-of-one progress step first. An empty ChosenFolderId does nothing.
    ''' </summary>
    Public Sub ProcessFolderToMBOX(ByRef BackgroundWorker1 As BackgroundWorker,
                                    ByRef e As DoWorkEventArgs)
        On Error GoTo L0
        Dim strSourceFolderPath As String = ChosenFolderPath
        Dim strSourceFolder As String = ChosenFolderId
        If strSourceFolder <> "" Then

            Dim strStatusBar1 As String = ""
            Dim strStatusBar2 As String = ""

            strStatusBar2 = "Converting Mailbox folder (" & strSourceFolderPath & ") to MBOX ...."
            strStatusBar1 = "Processing Mailbox (1 of 1) ... " & objSelectedMailAccountConnector.UserEmail & " ..."
            Call BackgroundWorker1.ReportProgress(1, New ControlWithText(strStatusBar2, 1, ControlWithText.eStatusBar.eFolder, strStatusBar1, ""))

            'Prepare the MBOX File name based on the folder name
            Dim strMboxFile As String = ""
            ' With splitting on, the base name comes from the folder path: slashes become
            ' underscores and dots become backslashes before the last segment is taken and
            ' brackets removed. GetFileNamePathWithoutOverwriting then avoids reusing an existing
            ' name.
            If objGlobalSettings.intCreateMultipleMboxFiles Then
                Dim strFileName As String = ""
                strFileName = RemoveBracketsFromName(GetFolderNameFromPath(Replace(Replace(strSourceFolderPath, "/", "_"), ".", "\")))
                strMboxFile = fncClearEndSlash(strPdfDestinationFolder) & "\" & strFileName & ".mbox"
                strMboxFile = GetFileNamePathWithoutOverwriting(strMboxFile)
            Else
                ' Without splitting, the file the user picked is used as is, so ExportFolderToMBOX
                ' appends to it if it already exists.
                strMboxFile = ChosenMboxFile
            End If

            ' False lets ExportFolderToMBOX show its own trial prompt.
            Call ExportFolderToMBOX(objSelectedMailAccountConnector, BackgroundWorker1, e, strMboxFile, strSourceFolder, False)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ProcesFolderToMBOX")
    End Sub

    ''' <summary>
    ''' Appends the individually selected messages in colItems to ChosenMboxFile in one SaveMboxFile
    ''' call after all are fetched. It does nothing when settings or the target file name are
    ''' missing.
    ''' </summary>
    Public Sub ExportEmailsToExistingMBOX(ByRef BackgroundWorker1 As BackgroundWorker,
                                    ByRef e As DoWorkEventArgs)

        If objGlobalSettings Is Nothing Then
            Exit Sub
        End If
        If ChosenMboxFile = "" Then
            Exit Sub
        End If

        Dim intIndex As Integer = 0
        Dim strSubject As String = ""
        Dim strStatusBar2 As String

        Dim intTotalMsgCount As Integer = 0
        Dim objMailMessage As GemBox.Email.MailMessage = Nothing
        Dim blnEmailRestriction As Boolean = False
        Dim objMsgCol As New Collection

        On Error GoTo L1
        ' The local name hides the module field but holds the same dictionary, so the Clear at the
        ' end empties mMain.colItems as well.
        Dim colItems As Dictionary(Of String, String) = New Dictionary(Of String, String)
        colItems = mMain.colItems
        intTotalMsgCount = colItems.Count
        If intTotalMsgCount > 0 Then
            For Each itemId As String In colItems.Keys
                If BackgroundWorker1.CancellationPending Then
                    e.Cancel = True
                    Exit For
                Else
                    intIndex = intIndex + 1

                    'get message content
                    On Error Resume Next
                    ' A failed fetch is ignored and the item is skipped; the handler is restored
                    ' right after so later errors still reach L1.
                    objMailMessage = objSelectedMailAccountConnector.GetMessage(itemId)
                    Err.Clear()
                    On Error GoTo L1
                    If objMailMessage IsNot Nothing Then
                        strSubject = ""
                        strSubject = Replace(objMailMessage.Subject, "|", "")

                        strStatusBar2 = "Emails : " & intIndex & " of " & intTotalMsgCount
                        Call BackgroundWorker1.ReportProgress(intIndex, New ControlWithText(strStatusBar2, intTotalMsgCount, ControlWithText.eStatusBar.eEmail, strSubject, ""))

                        'A.Save current msg file to disk as msg
                        Dim strTempMsgFile As String = ""
                        Const fileNameLength As Integer = 8 ' Change this to the desired length of the random file name

                        strTempMsgFile = GetTempFile(GenerateRandomString(fileNameLength) & ".msg")

                        SaveToMsgFromMessage(objMailMessage, strTempMsgFile)
                        'Add the msg into the collection in object
                        objMsgCol.Add(strTempMsgFile)
                    End If

                    Call ReleaseCOM(objMailMessage, True)
                    ' Reset so that a failed fetch on the next item leaves Nothing rather than
                    ' this message.
                    objMailMessage = Nothing

                    'Called as a trial or Full version?
                    If blnEval And Not blnRegistered Then 'When evaluation version and not yet registered
                        ' The test runs after the current message has been queued. Example: with
                        ' 60 items in evaluation mode, the loop stops after item 51, and that item
                        ' is included in the file.
                        If intIndex > 50 Then
                            blnEmailRestriction = True
                            Exit For
                        End If
                    End If

                    If BackgroundWorker1.CancellationPending Then
                        Exit For
                    End If
                End If
            Next
            ' Nothing is written when every fetch failed, so an existing file is left as it was.
            If objMsgCol.Count > 0 Then
                Call SaveMboxFile(objMsgCol, ChosenMboxFile)
            End If

            If blnEmailRestriction Then
                Dim blResult As MsgBoxResult = MsgBox("Trial Mode: Only " & 50 & " emails are supported for export per MBOX." & vbNewLine & vbNewLine &
                       "Once registered, this limit is removed." & vbNewLine & vbNewLine &
                       "Do you want to know more?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "PeldeNor M365 Email to MBOX Converter")
                If blResult = MsgBoxResult.Yes Then
                    ' User chose Yes.
                    Call PurchaseUrl()
                End If
            End If
        End If
        ' Setting the local to Nothing leaves mMain.colItems pointing at the now-empty dictionary.
        colItems.Clear()
        colItems = Nothing
        Call mFileHandling.ClearDeleteCacheFolders()
        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.ExportEmailsToExistingMBOX")
    End Sub
    ''' <summary>
    ''' Opens the manual from the application folder through the shell and does nothing if the file
    ''' is absent.
    ''' </summary>
    Public Sub OpenHelpPDFFile()
        On Error GoTo L0

        Dim strFile As String = ""
        strFile = fncClearEndSlash(GetAppFolderPath()) & "\M365EmailToMboxManual.pdf"
        If My.Computer.FileSystem.FileExists(strFile) Then
            Call ExecuteShell(strFile)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mMain.cmdHelpTopics.Click")
    End Sub

    ''' <summary>
    ''' Sets enFilterData start and end dates for a named period and returns the name with its dates
    ''' in short-date form. Custom and On copy the dates from the filter form and return an empty
    ''' string, as does any unknown name.
    ''' </summary>
    Public Function GetTimePeriod(TimePeriod As String, fFilters As frmFilters) As String
        On Error GoTo L0
        GetTimePeriod = ""

        Select Case TimePeriod
            Case "Today"
                enFilterData.dteStartDate = Now
                enFilterData.dteEndDate = Now
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
            Case "Yesterday"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -1, Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & "]"
            Case "Last 7 Days"
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -1, Now)
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "This Week"
                ' Weeks start on Sunday. Example: on a Wednesday Weekday returns 4, so the start
                ' is 3 days back (Sunday) and the end is 3 days ahead (Saturday), both keeping the
                ' current time of day.
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "Last Week"
                ' Computes this week's Sunday to Saturday as above, then shifts both ends back 7
                ' days.
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)
                enFilterData.dteStartDate = DateAdd(DateInterval.Day, -7, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateAdd(DateInterval.Day, -7, enFilterData.dteEndDate)
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "This Month"
                enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                enFilterData.dteEndDate = Now
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "Last Month"
                ' Starts from the first of this month and steps back one month, so January
                ' correctly yields December of the previous year. The end day comes from TotalDays
                ' for that month number.
                enFilterData.dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                enFilterData.dteStartDate = DateAdd(DateInterval.Month, -1, enFilterData.dteStartDate)
                enFilterData.dteEndDate = DateSerial(Year(enFilterData.dteStartDate), Month(enFilterData.dteStartDate), TotalDays(Month(enFilterData.dteStartDate)))
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "This Year"
                enFilterData.dteStartDate = DateSerial(Year(Now), 1, 1)
                enFilterData.dteEndDate = Now
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            Case "Last Year"
                enFilterData.dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
                enFilterData.dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
                GetTimePeriod = TimePeriod & " [" & FormatDateTime(enFilterData.dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(enFilterData.dteEndDate, DateFormat.ShortDate) & "]"
            ' Custom uses both pickers, while On sets only the start date and leaves the end date
            ' as it was.
            Case "Custom"
                enFilterData.dteStartDate = fFilters.dtStart.Value
                enFilterData.dteEndDate = fFilters.dtEnd.Value
            Case "On"
                enFilterData.dteStartDate = fFilters.dtStart.Value
        End Select

        Exit Function
L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetTimePeriod")
    End Function
    ''' <summary>
    ''' Climbs Parent links until a node without a parent is reached and returns it; a root node
    ''' returns itself.
    ''' </summary>
    Public Function FindRootNode(treeNode As TreeNode) As TreeNode
        On Error GoTo L0

        ' Iterate up the tree until we have the root.
        While (treeNode.Parent IsNot Nothing)
            treeNode = treeNode.Parent
        End While

        ' Return the root.
        Return treeNode

L0:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.FindRootNode")
    End Function

    ''' <summary>
    ''' Gives a plain folder node the open-folder icon while selected; any other image key is reused
    ''' unchanged as the selected image.
    ''' </summary>
    Public Sub setSelectedNodeImage(objNode As TreeNode)
        On Error GoTo L1

        Dim strImageKey As String = ""
        Select Case objNode.ImageKey
            Case "folder"
                strImageKey = "folder-open"
            Case Else
                strImageKey = objNode.ImageKey
        End Select

        objNode.SelectedImageKey = strImageKey

        Exit Sub
L1:
        Call subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "FileOI.setSelectedNodeImage")
    End Sub
End Module
