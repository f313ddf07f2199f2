' Backs the main window of a Gmail-to-MBOX tool: it opens Gmail accounts through a login dialog,
' keeps one cImapConnector per user name in objImapConnectors and draws each account's IMAP
' folders in tvAccounts. Selecting a folder runs BackgroundWorker1, whose DoWork calls
' ListEmailsInLV to page emails into lvEmails, while ProgressChanged and RunWorkerCompleted drive
' and then restore the loading UI. ListEmailsInLV stores the account name in lvEmails.Tag, and
' GetSelectedEmailMessageFromListView later uses that tag to find the right connector for a
' message Uid. The remaining helpers format ordinals and count attachments on late-bound mail
' objects.
Imports GemBox.Email
Imports System.ComponentModel

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Page tooltips use a fixed page size of 100 emails per page.
    ''' </summary>
    Private Sub subSetupTTForPages()
10:     On Error GoTo ErrorHandler
60:     With TT
70:         .SetToolTip(cbFirst, "Display the 1st " & 100 & " emails")
80:         .SetToolTip(cbPrevious, "Display the previous " & 100 & " emails")
90:         .SetToolTip(tbPages, "Currently displaying the " & 100 & " emails)")
100:        .SetToolTip(cbNext, "Display the next " & 100 & " emails")
110:        .SetToolTip(cbLast, "Display the last " & 100 & " emails")
170:        .SetToolTip(cbFilterPst, "Apply filter to emails listing of the current Gmail folder")
180:        .SetToolTip(cbRemoveFilter, "Remove filter from the emails listing of the current Gmail folder")
190:        .SetToolTip(cmdSaveAccountAsMsg, "Save emails from the checked Gmail folders to MBOX in bulk")
200:        .SetToolTip(cmdSaveAsMsgFolder, "Save checked emails from the current Gmail folder to MBOX in bulk")
220:    End With
230:    Exit Sub
ErrorHandler:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.subSetupTTForPages")
    End Sub
    ''' <summary>
    ''' Appends an English ordinal suffix by exact match against the listed values, so 22 gives
    ''' "22nd", 12 gives "12th" and any value not listed, such as 11, falls to "th".
    ''' </summary>
    Private Function GetPageTH(intPage As Integer) As String
10:     On Error GoTo ErrorHandler
20:     Dim strPage As String = ""

30:     Select Case intPage
            Case 1, 21, 31, 41, 51, 61, 71, 81, 91, 101
                'st
40:             strPage = "st"
50:         Case 2, 22, 32, 42, 52, 62, 72, 82, 92, 102
                'nd
60:             strPage = "nd"
62:         Case 3, 23, 33, 43, 53, 63, 73, 83, 93, 103
                'rd
64:             strPage = "rd"
70:         Case Else
                'th
80:             strPage = "th"
90:     End Select

100:    strPage = intPage & strPage
110:    Return strPage
ErrorHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.Function")
    End Function

    ''' <summary>
    ''' Only one connector is allowed per user name: a duplicate is refused before any connection is
    ''' attempted.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo ErrorHandler
20:     Dim frm As New frmLogin

30:     If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
40:         With frm
50:             If objImapConnectors.ContainsKey(.tbUserName.Text) Then
60:                 MsgBox("Gmail Account for " & .tbUserName.Text & " is already configured and opened!")
70:                 Exit Sub
80:             End If
90:             enImapLogin.UserName = .tbUserName.Text
100:            enImapLogin.Password = .PasswordTextBox.Text
110:            enImapLogin.AuthenticationType = .cbTypes.SelectedIndex
120:        End With
            'Connect imap
130:        Dim ic As cImapConnector
140:        If enImapLogin.AuthenticationType = 0 Then
150:            ic = New cImapConnector(enImapLogin.UserName)
160:        Else
170:            ic = New cImapConnector(enImapLogin.UserName, enImapLogin.Password)
180:        End If
190:        If ic.Connected Then
200:            If Not objImapConnectors.ContainsKey(ic.UserName) Then
210:                objImapConnectors.Add(ic.UserName, ic)
220:            End If
230:            ic.ListImapFoldersToTreeview(tvAccounts)
240:        Else
                'Remove option to save account if connection went wrong
250:            If strJustAddedImapAccount <> "" Then
260:                objGlobalSettings.Accounts.Remove(strJustAddedImapAccount)
270:                strJustAddedImapAccount = ""
280:                objGlobalSettings.SaveAccounts("")
290:            End If
300:        End If
310:    End If


320:    lblImapAccountsStatus.Text = "Gmail Accounts: " & objImapConnectors.Count
330:    lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"

340:    If objImapConnectors.Count > 0 Then
350:        cmdSaveAccountAsMsg.Enabled = True
360:        tlpAccounts.Controls.Remove(pAccountsInfo)
370:        tlpAccounts.Controls.Add(tvAccounts, 0, 1)
380:        tvAccounts.Dock = DockStyle.Fill
390:        tvAccounts.ExpandAll()
400:        pAccountsInfo.Visible = False
410:        tvAccounts.Visible = True
420:    End If

430:    Exit Sub
' The account labels and the tree/panel swap below also run when the dialog is cancelled, so they
' just reflect the current connector count.
ErrorHandler:
440:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub
    ''' <summary>
    ''' Rebuilds the tree from connectors that were already opened, so no login or connection
    ''' happens here; the panel swap matches the one in cmdOpen_Click.
    ''' </summary>
    Public Sub CopyAccountsFromSimpleMode()
10:     On Error GoTo ErrorHandler
        ' Set before listing so the folder nodes added below can use il16 icons.
        tvAccounts.ImageList = il16
30:     If objImapConnectors.Count > 0 Then
40:         For Each ic As cImapConnector In objImapConnectors.Values
50:             ic.ListImapFoldersToTreeview(tvAccounts)
60:         Next

70:         lblImapAccountsStatus.Text = "Gmail Accounts: " & objImapConnectors.Count
80:         lblAccountsList.Text = "Accounts (" & objImapConnectors.Count & ")"

90:         If objImapConnectors.Count > 0 Then
100:            cmdSaveAccountAsMsg.Enabled = True
110:            tlpAccounts.Controls.Remove(pAccountsInfo)
120:            tlpAccounts.Controls.Add(tvAccounts, 0, 1)
130:            tvAccounts.Dock = DockStyle.Fill
140:            pAccountsInfo.Visible = False
150:            tvAccounts.Visible = True
                ' Expanded after the tree is docked and visible so every account's folders are
                ' shown at once.
                tvAccounts.ExpandAll()
160:        End If
170:    End If
180:    Exit Sub
ErrorHandler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.CopyAccountsFromSimpleMode")
    End Sub
    ''' <summary>
    ''' Runs the folder listing off the click handler; ListEmailsInLV receives the worker so the
    ''' connector can report progress and check for cancellation.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
10:     On Error GoTo ErrorHandler
        lblStatusInfo.Text = "Please wait... Displaying the first " & 100 & " emails of selected folder"
        ' The tree stays disabled until RunWorkerCompleted, so the selected node cannot change
        ' mid-load.
        tvAccounts.Enabled = False
20:     ListEmailsInLV(BackgroundWorker1, e)
30:     Exit Sub
ErrorHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker1_DoWork")
    End Sub

    ''' <summary>
    ''' Only progress reports carrying a ProgressDialogUpdate are shown; e.ProgressPercentage is
    ''' used as an absolute count against dlg.Maximum, so 50 of 200 shows "25 %".
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
10:     On Error GoTo ErrorHandler
20:     If TypeOf e.UserState Is ProgressDialogUpdate Then
30:         Dim dlg As ProgressDialogUpdate = CType(e.UserState, ProgressDialogUpdate)
40:         lblLoading.Text = dlg.Text
50:         pb.Maximum = dlg.Maximum
60:         pb.Value = e.ProgressPercentage
70:         lblPercentage.Text = "Progress Status (" & CInt(pb.Value / pb.Maximum * 100) & " %)"
80:         pb.Visible = True
170:    End If
180:    Exit Sub
ErrorHandler:
190:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker1_ProgressChanged")
    End Sub


    ''' <summary>
    ''' Undoes the loading state set by DoWork and ListEmailsInLV, and takes the cancel button out
    ''' of the folder toolbar layout.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
10:     On Error GoTo ErrorHandler
        tvAccounts.Enabled = True
20:     pb.Visible = False
30:     lvEmails.Visible = True
40:     pFolderInfo.Visible = False
50:     tlpFolderTop.Controls.Remove(cmdCancelLoad)
60:     cmdCancelLoad.Visible = False
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.BackgroundWorker1_RunWorkerCompleted")
    End Sub
    Private Sub ListEmailsInLV(ByRef BackgroundWorker1 As System.ComponentModel.BackgroundWorker, ByRef e As System.ComponentModel.DoWorkEventArgs)
10:     On Error GoTo ErrorHandler
20:     lblActiveFolder.Text = "Active Folder:"

60:     lvEmails.Items.Clear()

90:     DisbleFolderControls()
100:    pb.Visible = True

200:    Dim objRoot As TreeNode = Nothing
210:    objRoot = FindRootNode(objSelectedNode)
220:    If Not objRoot Is Nothing Then
230:        If objImapConnectors.ContainsKey(objRoot.Name) Then
240:            objSelectedImapConnector = objImapConnectors.Item(objRoot.Name)
250:            If Not objSelectedImapConnector Is Nothing Then
260:                lblFolderName.Text = Replace(objSelectedNode.Name, ".", "\")
270:                lblActiveFolder.Text = "Active Folder: " & objRoot.Name & "\" & Replace(objSelectedNode.Name, ".", "\")
                    'List emails to listview
280:                If blnFilteredApplied = False Then
290:                    tbPages.Text = objSelectedImapConnector.ListMessagesOfImapFolder(BackgroundWorker1, e, objSelectedNode.Name, lvEmails, tbPages, lblSearchInfo)
300:                    lvEmails.BackColor = Color.White
310:                Else
320:                    tbPages.Text = objSelectedImapConnector.SearchMessagesOfImapFolder(BackgroundWorker1, e, objSelectedNode.Name, lvEmails, tbPages, lblSearchInfo)
330:                    lvEmails.BackColor = Color.Honeydew
340:                End If

350:                InitializeNavigationButtons()
360:                If Strings.Right(objSelectedNode.Text, 1) <> ")" Then
370:                    objSelectedNode.Text &= " (" & objSelectedImapConnector.TotalEmails & ")"
380:                Else
390:                    objSelectedNode.Text = RemoveBracketsFromName(objSelectedNode.Text) & " (" & objSelectedImapConnector.TotalEmails & ")"
400:                End If
410:                lblFolderName.Text = Replace(objSelectedNode.Name, ".", "\") & " (" & objSelectedImapConnector.TotalEmails & ")"
420:                lblFolderStatus.Text = "Emails: " & objSelectedImapConnector.TotalEmails
430:                lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
440:            End If


450:            lvEmails.Tag = objRoot.Name
460:        End If
470:    End If
        ' Set even when no root or connector was found, so it always follows the last selected
        ' node.
        SelectedEmailFolderPath = Replace(objSelectedNode.Name, ".", "\")
480:    Exit Sub
ErrorHandler:
490:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_NodeMouseClick")
    End Sub
    ''' <summary>
    ''' Counts attachments on a late-bound mail object, skipping those whose field 923926558 is
    ''' non-empty and whose file name is an image; with three attachments, one of them such an
    ''' image, the result is 2.
    ''' </summary>
    Private Function GetAttachmentsCount(objEmail) As Integer
10:     On Error GoTo ErrorHandler
20:     Dim intAttachmentsCount As Integer = 0
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each Attachment In objAttachments
60:         If Attachment.Fields(923926558) <> "" And IsImageFile(Attachment.FileName) Then
70:         Else
80:             intAttachmentsCount += 1
90:         End If
100:        ReleaseCOM(Attachment, True)
110:        Attachment = Nothing
120:    Next
130:    ReleaseCOM(objAttachments, True)
140:    objAttachments = Nothing
150:    Return intAttachmentsCount
' Each attachment and the collection are released through ReleaseCOM as soon as they have been
' read.
ErrorHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsCount")
    End Function

    ''' <summary>
    ''' Uses the same test as GetAttachmentsCount and stops at the first match, releasing the
    ''' objects before leaving the loop.
    ''' </summary>
    Private Function hasEmbeddedImage(objEmail) As Boolean
10:     On Error GoTo ErrorHandler
20:     Dim blnFoundImage As Boolean = False
30:     Dim objAttachments As Object = Nothing
40:     objAttachments = objEmail.Attachments
50:     For Each Attachment In objAttachments
60:         If Attachment.Fields(923926558) <> "" And IsImageFile(Attachment.FileName) Then
70:             blnFoundImage = True
80:             ReleaseCOM(Attachment, True)
90:             Attachment = Nothing
100:            ReleaseCOM(objAttachments, True)
110:            objAttachments = Nothing
120:            Exit For
130:        End If
140:        ReleaseCOM(Attachment, True)
150:        Attachment = Nothing
160:    Next
170:    ReleaseCOM(objAttachments, True)
180:    objAttachments = Nothing
190:    Return blnFoundImage
ErrorHandler:
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.hasEmbeddedImage")
    End Function
    ''' <summary>
    ''' Zero attachments give an empty string so the list column stays blank; 3 gives "3".
    ''' </summary>
    Private Function GetAttachmentsInfoListView(intAttachmentsCount As Integer) As String
10:     On Error GoTo ErrorHandler
20:     Dim strAttachments As String = ""
30:     If intAttachmentsCount > 0 Then
40:         strAttachments = intAttachmentsCount
50:     End If
60:     Return strAttachments
ErrorHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetAttachmentsInfoListView")
    End Function
    ''' <summary>
    ''' lvEmails.Tag holds the account name written by ListEmailsInLV, which picks the connector
    ''' that fetches the message by its Uid.
    ''' </summary>
    Private Function GetSelectedEmailMessageFromListView(Uid As String) As MailMessage
10:     On Error GoTo ErrorHandler
        ' Stays Nothing when the tag matches no open account, and that is what the caller
        ' receives.
        Dim objMailMessage As MailMessage = Nothing

550:    If objImapConnectors.ContainsKey(lvEmails.Tag) Then
560:        Dim objImapConnector As cImapConnector = Nothing
570:        objImapConnector = objImapConnectors.Item(lvEmails.Tag)
580:        If Not objImapConnector Is Nothing Then
140:            objMailMessage = objImapConnector.GetImapMailMessage(Uid)
600:        End If
610:    End If
        Return objMailMessage
ErrorHandler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.GetSelectedEmailMessageFromListView")
    End Function
End Class
