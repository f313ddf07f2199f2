''' <summary>
''' Advanced mode of the M365 Email to MSG Converter: mailboxes and their folders on the left, the
''' chosen folder's e-mails on the right in pages of 100 (the search result when a filter is
''' applied); a double-click previews one. The chosen folder (WorkMode eBatchFolderToMsg), the
''' checked e-mails (eBatchEmailsToMsg) or the checked folders of all mailboxes (eBatchAccountToMsg)
''' are saved as .msg files in a destination folder.
''' </summary>
Public Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tb As New ToolStrip
    Friend WithEvents cmdOpen As New ToolStripButton("Add Mailbox")
    Friend WithEvents cmdSaveFolder As New ToolStripButton("Save Folder to MSG Files")
    Friend WithEvents cmdSaveSelected As New ToolStripButton("Save Checked Emails to MSG Files")
    Friend WithEvents cmdSaveMailboxes As New ToolStripButton("Save Checked Folders to MSG Files")
    Friend WithEvents cmdFilter As New ToolStripButton("Filter")
    Friend WithEvents cmdRemoveFilter As New ToolStripButton("Remove Filter")
    Friend WithEvents cmdSimpleMode As New ToolStripButton("Simple Mode")
    Friend WithEvents mnuHelp As New ToolStripDropDownButton("Help")
    Friend WithEvents HelpManualToolStripMenuItem As New ToolStripMenuItem("Help Manual")
    Friend WithEvents ProductWebsiteToolStripMenuItem As New ToolStripMenuItem("Product Website")
    Friend WithEvents LicenseInformationToolStripMenuItem As New ToolStripMenuItem("License Information")
    Friend WithEvents BuyNowToolStripMenuItem As New ToolStripMenuItem("Buy Now")
    Friend WithEvents AboutToolStripMenuItem As New ToolStripMenuItem("About")
    Friend WithEvents scMain As New SplitContainer With {.Dock = DockStyle.Fill}
    Friend WithEvents tvFolders As New TreeView With {.Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False}
    Friend WithEvents lvEmails As New ListView With {.View = View.Details, .FullRowSelect = True, .CheckBoxes = True, .Dock = DockStyle.Fill}
    Friend WithEvents pnlPages As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 30}
    Friend WithEvents cmdPrevious As New Button With {.Text = "<", .Width = 30}
    Friend WithEvents tbPages As New TextBox With {.ReadOnly = True, .Width = 140}
    Friend WithEvents cmdNext As New Button With {.Text = ">", .Width = 30}
    Friend WithEvents lblFound As New Label With {.AutoSize = True, .Padding = New Padding(6, 6, 0, 0)}
    Friend WithEvents sbBar As New StatusStrip
    Friend WithEvents lblStatus As New ToolStripStatusLabel
    Friend WithEvents FBD As New FolderBrowserDialog With {.ShowNewFolderButton = True}

    Public Sub New()
        mnuHelp.DropDownItems.AddRange(New ToolStripItem() {HelpManualToolStripMenuItem, ProductWebsiteToolStripMenuItem, LicenseInformationToolStripMenuItem, BuyNowToolStripMenuItem, AboutToolStripMenuItem})
        tb.Items.AddRange(New ToolStripItem() {cmdOpen, New ToolStripSeparator, cmdSaveFolder, cmdSaveSelected, cmdSaveMailboxes, New ToolStripSeparator, cmdFilter, cmdRemoveFilter, New ToolStripSeparator, cmdSimpleMode, mnuHelp})
        lvEmails.Columns.Add("Subject", Math.Max(objUISettings.Col_Subject, 300))
        lvEmails.Columns.Add("From", Math.Max(objUISettings.Col_From, 180))
        lvEmails.Columns.Add("Size", Math.Max(objUISettings.Col_Size, 80))
        pnlPages.Controls.AddRange(New Control() {cmdPrevious, tbPages, cmdNext, lblFound})
        scMain.Panel1.Controls.Add(tvFolders)
        scMain.Panel2.Controls.Add(lvEmails)
        scMain.Panel2.Controls.Add(pnlPages)
        sbBar.Items.Add(lblStatus)
        Me.Controls.Add(scMain)
        Me.Controls.Add(sbBar)
        Me.Controls.Add(tb)
        Me.ClientSize = New Size(Math.Max(objUISettings.Form_Width, 1000), Math.Max(objUISettings.Form_Height, 500))
        If objUISettings.intSplitterPST > 0 Then scMain.SplitterDistance = objUISettings.intSplitterPST
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = APP_TITLE & " - Advanced Mode"
        EnableCommands()
    End Sub

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     Dim strMode As String = IIf(blnRegistered, "REGISTERED EDITION", "TRIAL EDITION")
30:     If blnEval And Not blnRegistered Then strMode = strMode & " (" & intRemainingdays & " days remaining)"
40:     Me.Text = APP_TITLE & " - Advanced Mode (" & fncAppVersion() & ") " & strMode
50:     lblStatus.Text = IIf(blnFilteredApplied, CONST_FILTER_APPLIED, CONST_NO_FILTER)
60:     Exit Sub
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.fMain_Load")
    End Sub

    Private Sub EnableCommands()
        Dim blnFolder As Boolean = (ChosenFolderId <> "" And objSelectedMailAccountConnector IsNot Nothing)
        cmdSaveFolder.Enabled = blnFolder
        cmdSaveSelected.Enabled = blnFolder And lvEmails.Items.Count > 0
        cmdSaveMailboxes.Enabled = (tvFolders.Nodes.Count > 0)
        cmdPrevious.Enabled = intCurrentPage > 1
        cmdNext.Enabled = intCurrentPage < intTotalPages
    End Sub

    ''' <summary>A worker as the connector's list methods take it (progress and cancel on).</summary>
    Private Function NewWorker() As System.ComponentModel.BackgroundWorker
        Return New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
    End Function

    ''' <summary>
    ''' frmLogin, then the Microsoft 365 sign-in; the connected mailbox's folders join the tree. A
    ''' failed sign-in removes the account the dialog just saved.
    ''' </summary>
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     Dim frmLoginMailbox As New frmLogin
30:     If frmLoginMailbox.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
40:     Dim strMailbox As String = LCase(Trim(frmLoginMailbox.tbUserEmail.Text))
50:     If objMailAccountConnectors.ContainsKey(strMailbox) Then
60:         MsgBox("Account for " & strMailbox & " is already configured and opened!", MsgBoxStyle.Information, APP_TITLE)
70:         Exit Sub
80:     End If
90:     Dim objConnector As New c365Connector(strMailbox)
100:    If objConnector.Connected Then
110:        objMailAccountConnectors(objConnector.UserEmail) = objConnector
120:        objConnector.ListFoldersToTreeview(tvFolders)
130:        tvFolders.ExpandAll()
140:    Else
150:        If strJustAddedMailAccount <> "" Then
160:            objGlobalSettings.Accounts.Remove(strJustAddedMailAccount)
170:            strJustAddedMailAccount = ""
180:            objGlobalSettings.SaveAccounts("")
190:        End If
200:        MsgBox("Could not sign in to the mailbox " & strMailbox & ".", MsgBoxStyle.Exclamation, APP_TITLE)
210:    End If
220:    EnableCommands()
230:    Exit Sub
L0:
240:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub

    ''' <summary>Takes over the mailboxes of the simple window.</summary>
    Public Sub CopyAccountsFromSimpleMode(ByVal tvAccounts As TreeView)
        CopyTreeNodes(tvAccounts, tvFolders)
        tvFolders.ExpandAll()
        EnableCommands()
    End Sub

    ''' <summary>
    ''' A folder node selects its mailbox's connector and lists the folder's first page (the search
    ''' result when a filter is applied); a mailbox node clears the list.
    ''' </summary>
    Private Sub tvFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterSelect
10:     On Error GoTo L0
20:     lvEmails.Items.Clear()
30:     ChosenFolderId = ""
40:     ChosenFolderPath = ""
50:     If e.Node.Parent Is Nothing Then EnableCommands() : Exit Sub
60:     objSelectedMailAccountConnector = objMailAccountConnectors(FindRootNode(e.Node).Name)
70:     ChosenFolderId = e.Node.Name
80:     ChosenFolderPath = Replace(e.Node.Name, "/", "\")
90:     Me.Cursor = Cursors.WaitCursor
100:    If blnFilteredApplied Then
110:        objSelectedMailAccountConnector.SearchMessagesOfFolder(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, lvEmails, tbPages, lblFound)
120:    Else
130:        objSelectedMailAccountConnector.ListMessagesOfFolder(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, lvEmails, tbPages, lblFound)
140:    End If
150:    Me.Cursor = Cursors.Default
160:    lblStatus.Text = objSelectedMailAccountConnector.UserEmail & ": " & ChosenFolderPath
170:    EnableCommands()
180:    Exit Sub
L0:
190:    Me.Cursor = Cursors.Default
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_AfterSelect")
    End Sub

    Private Sub ShowPage(intPage As Integer)
10:     On Error GoTo L0
20:     If objSelectedMailAccountConnector Is Nothing Or ChosenFolderId = "" Then Exit Sub
30:     If intPage < 1 Or intPage > intTotalPages Then Exit Sub
40:     intCurrentPage = intPage
50:     If blnFilteredApplied Then
60:         tbPages.Text = objSelectedMailAccountConnector.SearchMessagesOfFolderPage(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, intPage, lvEmails)
70:     Else
80:         tbPages.Text = objSelectedMailAccountConnector.ListMessagesOfFolderPage(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, intPage, lvEmails)
90:     End If
100:    EnableCommands()
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.ShowPage")
    End Sub

    Private Sub cmdPrevious_Click(sender As Object, e As EventArgs) Handles cmdPrevious.Click
        ShowPage(intCurrentPage - 1)
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        ShowPage(intCurrentPage + 1)
    End Sub

    ''' <summary>Opens the double-clicked e-mail in the preview window.</summary>
    Private Sub lvEmails_DoubleClick(sender As Object, e As EventArgs) Handles lvEmails.DoubleClick
10:     On Error GoTo L0
20:     If lvEmails.SelectedItems.Count = 0 Then Exit Sub
30:     Dim frmPreview As New frmPreviewEmail
40:     frmPreview.Uid = lvEmails.SelectedItems(0).Name
50:     frmPreview.UserEmail = objSelectedMailAccountConnector.UserEmail
60:     frmPreview.EmailFolderPath = ChosenFolderPath
70:     frmPreview.ShowDialog(Me)
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.lvEmails_DoubleClick")
    End Sub

    ''' <summary>Asks for the destination folder of the MSG files; False when cancelled.</summary>
    Private Function ChooseDestination(strDescription As String) As Boolean
        FBD.Description = strDescription
        If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
        If FBD.ShowDialog(Me) <> DialogResult.OK Then Return False
        strPdfDestinationFolder = FBD.SelectedPath
        objUISettings.FolderDestinationFolder = FBD.SelectedPath
        objUISettings.SaveUICommon()
        Return True
    End Function

    Private Sub cmdSaveFolder_Click(sender As Object, e As EventArgs) Handles cmdSaveFolder.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If Not ChooseDestination("Choose the folder where the e-mails of " & ChosenFolderPath & " are saved as MSG files.") Then Exit Sub
40:     RunExport(eBatchMode.eBatchFolderToMsg)
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveFolder_Click")
    End Sub

    Private Sub cmdSaveSelected_Click(sender As Object, e As EventArgs) Handles cmdSaveSelected.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If lvEmails.CheckedItems.Count = 0 Then
40:         MsgBox("You have not checked any emails in the list", MsgBoxStyle.Information, APP_TITLE)
50:         Exit Sub
60:     End If
70:     If Not ChooseDestination("Choose the folder where the checked e-mails are saved as MSG files.") Then Exit Sub
80:     colItems = New Dictionary(Of String, String)
90:     For Each objItem As ListViewItem In lvEmails.CheckedItems
100:        colItems(objItem.Name) = objItem.Text
110:    Next
120:    RunExport(eBatchMode.eBatchEmailsToMsg)
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveSelected_Click")
    End Sub

    Private Sub cmdSaveMailboxes_Click(sender As Object, e As EventArgs) Handles cmdSaveMailboxes.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String))
40:     For Each objMailbox As TreeNode In tvFolders.Nodes
50:         Dim colFolders As New Dictionary(Of String, String)
60:         ScanCheckedFolders(objMailbox, objMailbox.Name, colFolders)
70:         If colFolders.Count > 0 Then colFoldersCollection(objMailbox.Name) = colFolders
80:     Next
90:     If colFoldersCollection.Count = 0 Then
100:        MsgBox("You have not checked any folders in the Mailboxes", MsgBoxStyle.Information, APP_TITLE)
110:        Exit Sub
120:    End If
130:    If Not ChooseDestination("Choose a destination folder from your disk where the MSG files would be saved.") Then Exit Sub
140:    RunExport(eBatchMode.eBatchAccountToMsg)
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveMailboxes_Click")
    End Sub

    ''' <summary>Checked folders (also below unchecked ones): folder id to path as the tree shows it.</summary>
    Private Sub ScanCheckedFolders(objParent As TreeNode, strMailbox As String, colFolders As Dictionary(Of String, String))
        For Each objNode As TreeNode In objParent.Nodes
            If objNode.Checked And Not colFolders.ContainsKey(objNode.Name) Then colFolders.Add(objNode.Name, Replace(objNode.FullPath, strMailbox & "\", ""))
            ScanCheckedFolders(objNode, strMailbox, colFolders)
        Next
    End Sub

    Private Sub RunExport(ByVal enMode As eBatchMode)
        WorkMode = enMode
        frmOutlookAlert = New fProgress
        If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then lblStatus.Text = "Export of Emails to MSG files completed on " & Now() & ": " & strPdfDestinationFolder
    End Sub

    Private Sub cmdFilter_Click(sender As Object, e As EventArgs) Handles cmdFilter.Click
10:     On Error GoTo L0
20:     Dim frmFilter As New frmFilters
30:     frmFilter.setCaptions()
40:     frmFilter.tbKeywords.Text = enFilterData.fKeyword
50:     frmFilter.tbFrom.Text = enFilterData.fFrom
60:     frmFilter.chkUnread.Checked = enFilterData.OnlyUnreadEmails
70:     frmFilter.chkHasAttachments.Checked = enFilterData.OnlyAttachments
80:     If enFilterData.fTimeValue <> "" Then frmFilter.cmbTimeValue.Text = enFilterData.fTimeValue
90:     If IsValidDate(enFilterData.dteStartDate) Then frmFilter.dtStart.Value = enFilterData.dteStartDate
100:    If IsValidDate(enFilterData.dteEndDate) Then frmFilter.dtEnd.Value = enFilterData.dteEndDate
110:    Select Case frmFilter.ShowDialog(Me)
            Case DialogResult.OK
120:            blnFilteredApplied = True
130:            enFilterData = New structFilterData With {.fKeyword = frmFilter.tbKeywords.Text, .fFrom = frmFilter.tbFrom.Text,
                    .OnlyUnreadEmails = frmFilter.chkUnread.Checked, .OnlyAttachments = frmFilter.chkHasAttachments.Checked,
                    .fTimeValue = frmFilter.cmbTimeValue.Text, .dteStartDate = frmFilter.dtStart.Value, .dteEndDate = frmFilter.dtEnd.Value}
140:            GetTimePeriod(frmFilter.cmbTimeValue.Text, frmFilter)
150:            lblStatus.Text = CONST_FILTER_APPLIED
160:            tvFolders.BackColor = Color.Honeydew
170:        Case DialogResult.Abort
180:            cmdRemoveFilter_Click(Nothing, Nothing)
190:            Exit Sub
200:    End Select
210:    If tvFolders.SelectedNode IsNot Nothing Then tvFolders_AfterSelect(tvFolders, New TreeViewEventArgs(tvFolders.SelectedNode))
220:    Exit Sub
L0:
230:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdFilter_Click")
    End Sub

    Private Sub cmdRemoveFilter_Click(sender As Object, e As EventArgs) Handles cmdRemoveFilter.Click
        blnFilteredApplied = False
        enFilterData = New structFilterData
        lblStatus.Text = CONST_NO_FILTER
        tvFolders.BackColor = Color.White
        If tvFolders.SelectedNode IsNot Nothing Then tvFolders_AfterSelect(tvFolders, New TreeViewEventArgs(tvFolders.SelectedNode))
    End Sub

    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     Me.DialogResult = DialogResult.Cancel
30:     Me.Hide()
40:     frmbatch = New frmBatchConvert
50:     frmbatch.CopyAccountsFromAdvancedMode(tvFolders)
60:     frmbatch.ShowDialog()
70:     frmbatch = Nothing
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSimpleMode_Click")
    End Sub

    Private Sub HelpManualToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpManualToolStripMenuItem.Click
        OpenHelpPDFFile()
    End Sub

    Private Sub ProductWebsiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductWebsiteToolStripMenuItem.Click
        ProductUrl()
    End Sub

    Private Sub BuyNowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuyNowToolStripMenuItem.Click
        PurchaseUrl()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        Dim frmAboutBox As New frmAbout
        frmAboutBox.ShowDialog(Me)
    End Sub

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        Dim objLicense As New fLicense
        objLicense.ShowDialog(Me)
        objGlobalSettings.ReadSettings()
        fMain_Load(Nothing, Nothing)
    End Sub

    Private Sub fMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
10:     On Error Resume Next
20:     If Me.WindowState = FormWindowState.Normal Then
30:         objUISettings.Form_Width = Me.ClientSize.Width
40:         objUISettings.Form_Height = Me.ClientSize.Height
50:     End If
60:     objUISettings.intSplitterPST = scMain.SplitterDistance
70:     objUISettings.Col_Subject = lvEmails.Columns(0).Width
80:     objUISettings.Col_From = lvEmails.Columns(1).Width
90:     objUISettings.Col_Size = lvEmails.Columns(2).Width
100:    objUISettings.SaveUICommon()
110:    Err.Clear()
    End Sub
End Class
