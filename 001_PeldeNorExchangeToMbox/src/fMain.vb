''' <summary>
''' Advanced mode of the Exchange Mailbox to MBOX Converter: mailboxes and their folders on the left,
''' the chosen folder's e-mails on the right in pages of 100 (filtered through a search when a filter
''' is applied). The chosen folder goes into a new MBOX file (WorkMode eBatchFolderToMbox), the
''' checked e-mails are appended to an existing MBOX file (WorkMode eBatchEmailsToMbox), and the
''' checked folders of all mailboxes go to a destination folder (WorkMode eBatchMailboxToMbox).
''' </summary>
Public Class fMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tb As New ToolStrip
    Friend WithEvents cmdOpen As New ToolStripButton("Add Mailbox")
    Friend WithEvents cmdSaveFolder As New ToolStripButton("Save Folder to New MBOX")
    Friend WithEvents cmdSaveSelected As New ToolStripButton("Add Checked Emails to Existing MBOX")
    Friend WithEvents cmdSaveMailboxes As New ToolStripButton("Save Checked Folders to MBOX")
    Friend WithEvents cmdFilter As New ToolStripButton("Filter")
    Friend WithEvents cmdRemoveFilter As New ToolStripButton("Remove Filter")
    Friend WithEvents cmdSimpleMode As New ToolStripButton("Simple Mode")
    Friend WithEvents mnuHelp As New ToolStripDropDownButton("Help")
    Friend WithEvents HelpManualToolStripMenuItem As New ToolStripMenuItem("Help Manual")
    Friend WithEvents ProductWebsiteToolStripMenuItem As New ToolStripMenuItem("Product Website")
    Friend WithEvents LicenseInformationToolStripMenuItem As New ToolStripMenuItem("License Information")
    Friend WithEvents BuyNowToolStripMenuItem As New ToolStripMenuItem("Buy Now")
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
    Friend WithEvents SFD As New SaveFileDialog With {.Filter = "MBOX files|*.mbox", .DefaultExt = "mbox"}
    Friend WithEvents OFD As New OpenFileDialog With {.Filter = "MBOX files|*.mbox"}
    Friend WithEvents FBD As New FolderBrowserDialog

    Public Sub New()
        mnuHelp.DropDownItems.AddRange(New ToolStripItem() {HelpManualToolStripMenuItem, ProductWebsiteToolStripMenuItem, LicenseInformationToolStripMenuItem, BuyNowToolStripMenuItem})
        tb.Items.AddRange(New ToolStripItem() {cmdOpen, New ToolStripSeparator, cmdSaveFolder, cmdSaveSelected, cmdSaveMailboxes, New ToolStripSeparator, cmdFilter, cmdRemoveFilter, New ToolStripSeparator, cmdSimpleMode, mnuHelp})
        lvEmails.Columns.Add("Subject", objUISettings.Col_Subject)
        lvEmails.Columns.Add("From", objUISettings.Col_From)
        lvEmails.Columns.Add("Size", objUISettings.Col_Size)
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
20:     Dim strMode As String = IIf(blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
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

    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
10:     On Error GoTo L0
20:     AddMailboxFromLogin(tvFolders)
30:     EnableCommands()
40:     Exit Sub
L0:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdOpen_Click")
    End Sub

    ''' <summary>Takes over the mailboxes of the simple window.</summary>
    Public Sub CopyAccountsFromSimpleMode(ByVal tvAccounts As TreeView)
        CopyTreeNodes(tvAccounts, tvFolders)
        EnableCommands()
    End Sub

    ''' <summary>
    ''' A folder node selects its mailbox's connector and lists the folder's first page (the search
    ''' result when a filter is applied); a mailbox node clears the list.
    ''' </summary>
    Private Sub tvFolders_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvFolders.AfterSelect
10:     On Error GoTo L0
20:     setSelectedNodeImage(e.Node)
30:     lvEmails.Items.Clear()
40:     ChosenFolderId = ""
50:     ChosenFolderPath = ""
60:     If e.Node.Parent Is Nothing Then EnableCommands() : Exit Sub
70:     objSelectedMailAccountConnector = objMailAccountConnectors(FindRootNode(e.Node).Name)
80:     ChosenFolderId = e.Node.Name
90:     ChosenFolderPath = Replace(e.Node.Name, "/", "\")
100:    Me.Cursor = Cursors.WaitCursor
110:    If blnFilteredApplied Then
120:        objSelectedMailAccountConnector.SearchMessagesOfFolder(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, lvEmails, tbPages, lblFound)
130:    Else
140:        objSelectedMailAccountConnector.ListMessagesOfFolder(NewWorker(), New System.ComponentModel.DoWorkEventArgs(Nothing), ChosenFolderId, lvEmails, tbPages, lblFound)
150:    End If
160:    Me.Cursor = Cursors.Default
170:    lblStatus.Text = objSelectedMailAccountConnector.UserEmail & ": " & ChosenFolderPath
180:    EnableCommands()
190:    Exit Sub
L0:
200:    Me.Cursor = Cursors.Default
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.tvFolders_AfterSelect")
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

    Private Sub cmdSaveFolder_Click(sender As Object, e As EventArgs) Handles cmdSaveFolder.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     SFD.FileName = RemoveBracketsFromName(GetFolderNameFromPath(ChosenFolderPath)) & ".mbox"
40:     If My.Computer.FileSystem.DirectoryExists(objUISettings.EmailDestinationFolder) Then SFD.InitialDirectory = objUISettings.EmailDestinationFolder
50:     If SFD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
60:     ChosenMboxFile = SFD.FileName
70:     objUISettings.EmailDestinationFolder = fncGetFolderPath(ChosenMboxFile)
80:     objUISettings.SaveUICommon()
90:     RunExport(eBatchMode.eBatchFolderToMbox, ChosenMboxFile)
100:    Exit Sub
L0:
110:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveFolder_Click")
    End Sub

    Private Sub cmdSaveSelected_Click(sender As Object, e As EventArgs) Handles cmdSaveSelected.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If lvEmails.CheckedItems.Count = 0 Then Exit Sub
40:     If OFD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
50:     ChosenMboxFile = OFD.FileName
60:     colItems = New Dictionary(Of String, String)
70:     For Each objItem As ListViewItem In lvEmails.CheckedItems
80:         colItems(objItem.Name) = objItem.Text
90:     Next
100:    RunExport(eBatchMode.eBatchEmailsToMbox, ChosenMboxFile)
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveSelected_Click")
    End Sub

    Private Sub cmdSaveMailboxes_Click(sender As Object, e As EventArgs) Handles cmdSaveMailboxes.Click
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Exit Sub
30:     If CollectCheckedFolders(tvFolders) = 0 Then
40:         MsgBox("You have not checked any folders in the Mailboxes", MsgBoxStyle.Information, TOOLBARNAME)
50:         Exit Sub
60:     End If
70:     If My.Computer.FileSystem.DirectoryExists(objUISettings.FolderDestinationFolder) Then FBD.SelectedPath = objUISettings.FolderDestinationFolder
80:     If FBD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
90:     objUISettings.FolderDestinationFolder = FBD.SelectedPath
100:    objUISettings.SaveUICommon()
110:    strPdfDestinationFolder = FBD.SelectedPath
120:    RunExport(eBatchMode.eBatchMailboxToMbox, strPdfDestinationFolder)
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdSaveMailboxes_Click")
    End Sub

    Private Sub RunExport(ByVal enMode As eBatchMode, ByVal strTarget As String)
        WorkMode = enMode
        frmOutlookAlert = New fProgress
        If frmOutlookAlert.ShowDialog(Me) = DialogResult.OK Then lblStatus.Text = "Export to MBOX completed on " & Now() & ": " & strTarget
    End Sub

    Private Sub cmdFilter_Click(sender As Object, e As EventArgs) Handles cmdFilter.Click
10:     On Error GoTo L0
20:     Dim frmFilter As New frmFilters
30:     frmFilter.LoadFromFilterData()
40:     Select Case frmFilter.ShowDialog(Me)
            Case DialogResult.OK
50:             lblStatus.Text = CONST_FILTER_APPLIED & " " & frmFilter.ApplyToFilterData()
60:             tvFolders.BackColor = Color.Honeydew
70:         Case DialogResult.Abort
80:             cmdRemoveFilter_Click(Nothing, Nothing)
90:             Exit Sub
100:    End Select
110:    If tvFolders.SelectedNode IsNot Nothing Then tvFolders_AfterSelect(tvFolders, New TreeViewEventArgs(tvFolders.SelectedNode))
120:    Exit Sub
L0:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "fMain.cmdFilter_Click")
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

    Private Sub LicenseInformationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseInformationToolStripMenuItem.Click
        Dim objLicense As New fLicense
        objLicense.ShowDialog(Me)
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
