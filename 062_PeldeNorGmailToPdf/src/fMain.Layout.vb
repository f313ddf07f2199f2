''' <summary>
''' The layout of fMain (advanced mode), written for the control fields that fMain.Designer.vb and
''' fMain.vb declare: tool bar; on the left the account tree above the basket; on the right the
''' e-mail list with its paging and filter bar; status bar. The tree takes the place of the accounts
''' info panel once an account is open (cmdOpen_Click), the basket list that of the basket info
''' panel once it holds items, and the cancel button takes cell (2, 0) of the folder bar while a
''' folder loads. Also the page navigation choices of fMain.5.vb, the basket conversion, and the
''' handlers of the controls declared without one.
''' </summary>
Partial Class fMain

    Enum eNavigate
        FirstPage = 1
        PreviousPage = 2
        NextPage = 3
        LastPage = 4
    End Enum

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tb = New ToolStrip() : Me.cmdOpen = New ToolStripButton() : Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.cmdSettings = New ToolStripButton() : Me.ToolStripSeparator2 = New ToolStripSeparator() : Me.cmdSimpleMode = New ToolStripButton()
        Me.ToolStripSeparator3 = New ToolStripSeparator() : Me.cmdHelp = New ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New ToolStripMenuItem() : Me.ProductWebsiteToolStripMenuItem = New ToolStripMenuItem()
        Me.FAQsToolStripMenuItem = New ToolStripMenuItem() : Me.ToolStripMenuItem8 = New ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New ToolStripMenuItem() : Me.CheckSupportValidityToolStripMenuItem = New ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New ToolStripSeparator() : Me.AboutToolStripMenuItem = New ToolStripMenuItem()
        Me.sbBar = New StatusStrip() : Me.lblImapAccountsStatus = New ToolStripStatusLabel() : Me.lblActiveFolder = New ToolStripStatusLabel()
        Me.lblFolderStatus = New ToolStripStatusLabel() : Me.lblFilterStatus = New ToolStripStatusLabel() : Me.lblBasketStatus = New ToolStripStatusLabel()
        Me.lblVersion = New ToolStripStatusLabel()
        Me.tblMain = New SplitContainer() : Me.splitLeft = New SplitContainer()
        Me.tlpAccounts = New TableLayoutPanel() : Me.tlpPSTTop = New TableLayoutPanel() : Me.lblAccountsList = New CheckBox()
        Me.cmdSaveAsPdfFolders = New Button() : Me.pAccountsInfo = New Panel() : Me.tlpAcountsInfo = New TableLayoutPanel()
        Me.Label1 = New Label() : Me.lblAddImapAccount = New LinkLabel() : Me.tvAccounts = New TreeView()
        Me.tlpBasket = New TableLayoutPanel() : Me.tlpBasketToolbar = New TableLayoutPanel() : Me.lblBasket = New Label()
        Me.cmdSaveAsPdfBasket = New Button() : Me.lvBasket = New ListView() : Me.pBasketInfo = New Panel()
        Me.tlpBasketInfo = New TableLayoutPanel() : Me.lblBasketInfo = New Label() : Me.lblAddFiles = New LinkLabel()
        Me.PanelTB = New Panel() : Me.cbAdd = New Button() : Me.cbRemove = New Button() : Me.cbUp = New Button()
        Me.cbDown = New Button() : Me.cbReset = New Button()
        Me.tlpFolder = New TableLayoutPanel() : Me.tlpFolderTop = New TableLayoutPanel() : Me.lblFolderName = New CheckBox()
        Me.cmdSaveAsPdfEmails = New Button() : Me.cmdCancelLoad = New Button() : Me.panelFolder = New Panel()
        Me.lvEmails = New ListView() : Me.pFolderInfo = New Panel() : Me.tlpFolderWait = New TableLayoutPanel()
        Me.lblStatusInfo = New Label() : Me.lblLoading = New Label() : Me.pb = New ProgressBar() : Me.lblPercentage = New Label()
        Me.tlpNavigations = New TableLayoutPanel() : Me.panelPages = New Panel() : Me.cbFirst = New Button() : Me.cbPrevious = New Button()
        Me.tbPages = New TextBox() : Me.cbNext = New Button() : Me.cbLast = New Button() : Me.cbFilterPst = New Button()
        Me.cbRemoveFilter = New Button() : Me.lblSearchInfo = New Label() : Me.lblNavigation = New Label()
        Me.cmsEmails = New ContextMenuStrip(Me.components) : Me.SaveAsPDFToolStripMenuItem = New ToolStripMenuItem()
        Me.il16 = New ImageList(Me.components) : Me.il = New ImageList(Me.components) : Me.TT = New ToolTip(Me.components)
        Me.SaveFileDialog1 = New SaveFileDialog() : Me.OFD = New OpenFileDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker() : Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()

        ' Image lists: blank placeholder images under the keys the code uses.
        For Each strKey As String In New String() {"account", "folder", "mail", "mail_attach", "filter", "filter_applied"}
            Me.il16.Images.Add(strKey, New Bitmap(16, 16))
            Me.il.Images.Add(strKey, New Bitmap(16, 16))
        Next
        Me.il16.ColorDepth = ColorDepth.Depth32Bit

        ' Tool bar and help menu
        Me.cmdOpen.Text = "Add Gmail Account"
        Me.cmdSettings.Text = "Settings"
        Me.cmdSimpleMode.Text = "Simple Mode"
        Me.cmdHelp.Text = "Help"
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        Me.FAQsToolStripMenuItem.Text = "FAQs"
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        Me.CheckSupportValidityToolStripMenuItem.Text = "Check Support Validity"
        Me.AboutToolStripMenuItem.Text = "About"
        Me.cmdHelp.DropDownItems.AddRange(New ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.FAQsToolStripMenuItem,
            Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.CheckSupportValidityToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.tb.Items.AddRange(New ToolStripItem() {Me.cmdOpen, Me.ToolStripSeparator1, Me.cmdSettings, Me.ToolStripSeparator2, Me.cmdSimpleMode, Me.ToolStripSeparator3, Me.cmdHelp})
        Me.tb.Dock = DockStyle.Top

        ' Status bar
        Me.lblImapAccountsStatus.Text = "Gmail Accounts: 0"
        Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblFilterStatus.Text = CONST_NO_FILTER
        Me.lblBasketStatus.Text = "Basket: 0 items"
        Me.lblVersion.Spring = True
        Me.lblVersion.TextAlign = ContentAlignment.MiddleRight
        Me.sbBar.Items.AddRange(New ToolStripItem() {Me.lblImapAccountsStatus, Me.lblActiveFolder, Me.lblFolderStatus, Me.lblFilterStatus, Me.lblBasketStatus, Me.lblVersion})

        ' Accounts (top left)
        Me.lblAccountsList.Text = "Accounts (0)"
        Me.lblAccountsList.Checked = True
        Me.lblAccountsList.Dock = DockStyle.Fill
        Me.cmdSaveAsPdfFolders.Text = "Save to PDF"
        Me.cmdSaveAsPdfFolders.Enabled = False
        Me.cmdSaveAsPdfFolders.Dock = DockStyle.Fill
        Me.tlpPSTTop.ColumnCount = 2
        Me.tlpPSTTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100.0!))
        Me.tlpPSTTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cmdSaveAsPdfFolders, 1, 0)
        Me.tlpPSTTop.Dock = DockStyle.Fill
        Me.Label1.Text = "No Gmail account is open yet. Add an account to list its folders."
        Me.Label1.Dock = DockStyle.Fill
        Me.Label1.TextAlign = ContentAlignment.BottomCenter
        Me.lblAddImapAccount.Text = "Add Gmail Account"
        Me.lblAddImapAccount.Dock = DockStyle.Fill
        Me.lblAddImapAccount.TextAlign = ContentAlignment.TopCenter
        Me.tlpAcountsInfo.RowCount = 2
        Me.tlpAcountsInfo.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpAcountsInfo.Controls.Add(Me.Label1, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddImapAccount, 0, 1)
        Me.tlpAcountsInfo.Dock = DockStyle.Fill
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.ImageList = Me.il16
        Me.tvAccounts.HideSelection = False
        Me.tlpAccounts.RowCount = 2
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0!))
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.tlpAccounts.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpAccounts.Dock = DockStyle.Fill

        ' Basket (bottom left): title and convert button, list or info panel, tool buttons
        Me.lblBasket.Text = "Basket (0)"
        Me.lblBasket.Dock = DockStyle.Fill
        Me.lblBasket.TextAlign = ContentAlignment.MiddleLeft
        Me.cmdSaveAsPdfBasket.Text = "Save to PDF"
        Me.cmdSaveAsPdfBasket.Enabled = False
        Me.cmdSaveAsPdfBasket.Dock = DockStyle.Fill
        Me.tlpBasketToolbar.ColumnCount = 2
        Me.tlpBasketToolbar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.tlpBasketToolbar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100.0!))
        Me.tlpBasketToolbar.Controls.Add(Me.lblBasket, 0, 0)
        Me.tlpBasketToolbar.Controls.Add(Me.cmdSaveAsPdfBasket, 1, 0)
        Me.tlpBasketToolbar.Dock = DockStyle.Fill
        Me.lvBasket.View = View.Details
        Me.lvBasket.FullRowSelect = True
        Me.lvBasket.HideSelection = False
        Me.lvBasket.AllowDrop = True
        Me.lvBasket.SmallImageList = Me.il16
        Me.lvBasket.Columns.Add("Name", 200)
        Me.lvBasket.Columns.Add("From / Folder", 150)
        Me.lvBasket.Columns.Add("To", 100)
        Me.lvBasket.Columns.Add("Date", 120)
        Me.lvBasket.Columns.Add("Size", 80)
        Me.lvBasket.Columns.Add("Account", 120)
        Me.lblBasketInfo.Text = "Drag emails from the list or files from the disk here to convert them together."
        Me.lblBasketInfo.AllowDrop = True
        Me.lblBasketInfo.Dock = DockStyle.Fill
        Me.lblBasketInfo.TextAlign = ContentAlignment.BottomCenter
        Me.lblAddFiles.Text = "Add Files"
        Me.lblAddFiles.Dock = DockStyle.Fill
        Me.lblAddFiles.TextAlign = ContentAlignment.TopCenter
        Me.tlpBasketInfo.RowCount = 2
        Me.tlpBasketInfo.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpBasketInfo.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpBasketInfo.Controls.Add(Me.lblBasketInfo, 0, 0)
        Me.tlpBasketInfo.Controls.Add(Me.lblAddFiles, 0, 1)
        Me.tlpBasketInfo.Dock = DockStyle.Fill
        Me.pBasketInfo.Controls.Add(Me.tlpBasketInfo)
        Me.cbAdd.Text = "Add" : Me.cbAdd.SetBounds(0, 2, 60, 26)
        Me.cbRemove.Text = "Remove" : Me.cbRemove.SetBounds(62, 2, 60, 26)
        Me.cbUp.Text = "Up" : Me.cbUp.SetBounds(124, 2, 50, 26)
        Me.cbDown.Text = "Down" : Me.cbDown.SetBounds(176, 2, 50, 26)
        Me.cbReset.Text = "Reset" : Me.cbReset.SetBounds(228, 2, 50, 26)
        Me.PanelTB.Controls.AddRange(New Control() {Me.cbAdd, Me.cbRemove, Me.cbUp, Me.cbDown, Me.cbReset})
        Me.PanelTB.Dock = DockStyle.Fill
        Me.tlpBasket.RowCount = 3
        Me.tlpBasket.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0!))
        Me.tlpBasket.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.tlpBasket.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0!))
        Me.tlpBasket.Controls.Add(Me.tlpBasketToolbar, 0, 0)
        Me.tlpBasket.Controls.Add(Me.PanelTB, 0, 2)
        Me.tlpBasket.Dock = DockStyle.Fill

        Me.splitLeft.Orientation = Orientation.Horizontal
        Me.splitLeft.Dock = DockStyle.Fill
        Me.splitLeft.Panel1.Controls.Add(Me.tlpAccounts)
        Me.splitLeft.Panel2.Controls.Add(Me.tlpBasket)

        ' E-mail list (right)
        Me.lblFolderName.Text = ""
        Me.lblFolderName.Dock = DockStyle.Fill
        Me.cmdSaveAsPdfEmails.Text = "Save to PDF"
        Me.cmdSaveAsPdfEmails.Enabled = False
        Me.cmdSaveAsPdfEmails.Dock = DockStyle.Fill
        Me.cmdCancelLoad.Text = "Cancel"
        Me.tlpFolderTop.ColumnCount = 3
        Me.tlpFolderTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 80.0!))
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsPdfEmails, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdCancelLoad, 2, 0)
        Me.tlpFolderTop.Dock = DockStyle.Fill
        Me.lvEmails.View = View.Details
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.ContextMenuStrip = Me.cmsEmails
        Me.lblStatusInfo.Dock = DockStyle.Fill
        Me.lblStatusInfo.TextAlign = ContentAlignment.BottomCenter
        Me.lblStatusInfo.Text = "This panel displays the emails of the folder chosen in the Accounts tree (in groups of 100)."
        Me.lblLoading.Dock = DockStyle.Fill
        Me.lblLoading.TextAlign = ContentAlignment.MiddleCenter
        Me.pb.Dock = DockStyle.Fill
        Me.lblPercentage.Dock = DockStyle.Fill
        Me.lblPercentage.TextAlign = ContentAlignment.TopCenter
        Me.tlpFolderWait.RowCount = 4
        Me.tlpFolderWait.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpFolderWait.RowStyles.Add(New RowStyle(SizeType.Absolute, 30.0!))
        Me.tlpFolderWait.RowStyles.Add(New RowStyle(SizeType.Absolute, 24.0!))
        Me.tlpFolderWait.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.tlpFolderWait.Controls.Add(Me.lblStatusInfo, 0, 0)
        Me.tlpFolderWait.Controls.Add(Me.lblLoading, 0, 1)
        Me.tlpFolderWait.Controls.Add(Me.pb, 0, 2)
        Me.tlpFolderWait.Controls.Add(Me.lblPercentage, 0, 3)
        Me.tlpFolderWait.Dock = DockStyle.Fill
        Me.pFolderInfo.Controls.Add(Me.tlpFolderWait)
        Me.panelFolder.Controls.Add(Me.lvEmails)
        Me.panelFolder.Controls.Add(Me.pFolderInfo)
        Me.panelFolder.Dock = DockStyle.Fill
        Me.cbFirst.Text = "|<" : Me.cbFirst.SetBounds(0, 2, 32, 24)
        Me.cbPrevious.Text = "<" : Me.cbPrevious.SetBounds(34, 2, 32, 24)
        Me.tbPages.ReadOnly = True
        Me.tbPages.TextAlign = HorizontalAlignment.Center
        Me.tbPages.SetBounds(68, 3, 130, 22)
        Me.cbNext.Text = ">" : Me.cbNext.SetBounds(200, 2, 32, 24)
        Me.cbLast.Text = ">|" : Me.cbLast.SetBounds(234, 2, 32, 24)
        Me.panelPages.Controls.AddRange(New Control() {Me.cbFirst, Me.cbPrevious, Me.tbPages, Me.cbNext, Me.cbLast})
        Me.panelPages.Dock = DockStyle.Fill
        Me.cbFilterPst.Text = "Filter"
        Me.cbFilterPst.ImageList = Me.il16
        Me.cbFilterPst.Dock = DockStyle.Fill
        Me.cbRemoveFilter.Text = "Remove Filter"
        Me.cbRemoveFilter.Dock = DockStyle.Fill
        Me.lblSearchInfo.Dock = DockStyle.Fill
        Me.lblSearchInfo.TextAlign = ContentAlignment.MiddleLeft
        Me.lblNavigation.Dock = DockStyle.Fill
        Me.tlpNavigations.ColumnCount = 5
        Me.tlpNavigations.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 270.0!))
        Me.tlpNavigations.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 70.0!))
        Me.tlpNavigations.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 100.0!))
        Me.tlpNavigations.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0!))
        Me.tlpNavigations.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 0.0!))
        Me.tlpNavigations.Controls.Add(Me.panelPages, 0, 0)
        Me.tlpNavigations.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpNavigations.Controls.Add(Me.cbRemoveFilter, 2, 0)
        Me.tlpNavigations.Controls.Add(Me.lblSearchInfo, 3, 0)
        Me.tlpNavigations.Controls.Add(Me.lblNavigation, 4, 0)
        Me.tlpNavigations.Dock = DockStyle.Fill
        Me.tlpFolder.RowCount = 3
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0!))
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0!))
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0!))
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Controls.Add(Me.panelFolder, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpNavigations, 0, 2)
        Me.tlpFolder.Dock = DockStyle.Fill

        Me.tblMain.Dock = DockStyle.Fill
        Me.tblMain.Panel1.Controls.Add(Me.splitLeft)
        Me.tblMain.Panel2.Controls.Add(Me.tlpFolder)
        Me.tblMain.Size = New Size(1100, 640)
        Me.tblMain.FixedPanel = FixedPanel.Panel1
        Me.tblMain.SplitterDistance = 330

        Me.SaveAsPDFToolStripMenuItem.Text = "Save As PDF"
        Me.cmsEmails.Items.Add(Me.SaveAsPDFToolStripMenuItem)
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        Me.BackgroundWorker2.WorkerReportsProgress = True
        Me.BackgroundWorker2.WorkerSupportsCancellation = True

        ' The cancel button and its menu twin both stop a folder load.
        AddHandler Me.cmdCancelLoad.Click, AddressOf cbCancelLoading_ButtonClick

        Me.ClientSize = New Size(1100, 700)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.sbBar)
        Me.Controls.Add(Me.tb)
        Me.Name = "fMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = APP_TITLE & " - Advanced Mode"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>Adding an account from the accounts info panel does what the tool bar button does.</summary>
    Private Sub lblAddImapAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddImapAccount.LinkClicked
        cmdOpen_Click(sender, e)
    End Sub

    ''' <summary>Adding files from the basket info panel does what the basket's Add button does.</summary>
    Private Sub lblAddFiles_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblAddFiles.LinkClicked
        cbAdd_Click(sender, e)
    End Sub

    Private Sub lblBasketInfo_Click(sender As Object, e As EventArgs) Handles lblBasketInfo.Click
        cbAdd_Click(sender, e)
    End Sub

    ''' <summary>Remove, Up and Down act on the selected basket entries, so they follow the selection.</summary>
    Private Sub lvBasket_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvBasket.SelectedIndexChanged
        Dim blnSelected As Boolean = lvBasket.SelectedItems.Count > 0
        cbRemove.Enabled = blnSelected
        cbUp.Enabled = blnSelected AndAlso lvBasket.Items.Count > 1
        cbDown.Enabled = blnSelected AndAlso lvBasket.Items.Count > 1
    End Sub

    ''' <summary>The status bar shows the subject of the selected e-mail.</summary>
    Private Sub lvEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvEmails.SelectedIndexChanged
        If lvEmails.SelectedItems.Count = 1 Then
            lblFolderStatus.Text = lvEmails.SelectedItems(0).Text
        Else
            lblFolderStatus.Text = lvEmails.SelectedItems.Count & " selected"
        End If
    End Sub

    ''' <summary>Back to simple mode: the open accounts are copied to the batch form, which Main then runs.</summary>
    Private Sub cmdSimpleMode_Click(sender As Object, e As EventArgs) Handles cmdSimpleMode.Click
10:     On Error GoTo L0
20:     Me.Hide()
30:     frmbatch = New frmBatchConvert()
40:     frmbatch.CopyAccountsFromAdvancedMode()
50:     Me.DialogResult = DialogResult.Cancel
60:     If frmbatch.ShowDialog() = DialogResult.Cancel Then frmbatch = Nothing
70:     Me.Close()
80:     Exit Sub
L0:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.cmdSimpleMode_Click")
    End Sub

    ''' <summary>
    ''' Converts the basket: e-mails (account, folder, UID) and local files in their list order,
    ''' with the options of fSaveAsPdfEmails (destination, one PDF each or all merged, attachments,
    ''' templates), through fProgress (ProcesBasketToPdf).
    ''' </summary>
    Private Sub subBasketToPdf()
10:     On Error GoTo L0
20:     If Not IsValidCall() Then Return
30:     If lvBasket.Items.Count = 0 Then Exit Sub
40:     colBasketItems.Clear()
50:     For Each lvi As ListViewItem In lvBasket.Items
60:         Dim objItem As New sBasketItem
70:         If My.Computer.FileSystem.FileExists(lvi.Name) Then
80:             objItem.ImapAccount = ""
90:             objItem.UidOrFilePath = lvi.Name
            Else
100:            objItem.ImapAccount = lvi.SubItems(lvi.SubItems.Count - 1).Text
110:            objItem.ImapFolder = CStr(lvi.Tag)
120:            objItem.UidOrFilePath = lvi.Name
            End If
130:        colBasketItems(objItem.ImapAccount & "|" & objItem.ImapFolder & "|" & objItem.UidOrFilePath) = objItem
140:    Next
150:    Dim frmOptions As New fSaveAsPdfEmails
160:    If frmOptions.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
170:    With frmOptions
180:        blnMergeEmailsToOnePdf = (.cmbPDF.SelectedIndex = 1)
190:        If blnMergeEmailsToOnePdf Then
200:            If .optCombineExtractAttachment.Checked Then
210:                intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
220:            ElseIf .optCombineEmbedAttachment.Checked Then
230:                intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
240:            ElseIf .optCombineAttachmentToPdf.Checked Then
250:                intAttachmentType = enPDFExportMode.AttachmentToPdf
                Else
260:                intAttachmentType = enPDFExportMode.None
                End If
270:            strOnePdfName = .tbOnePdfName.Text
            ElseIf .optAttachmentToPdf.Checked Then
280:            intAttachmentType = enPDFExportMode.AttachmentToPdf
            ElseIf .optExtractAttachment.Checked Then
290:            intAttachmentType = enPDFExportMode.ExtractAttachmentSeparately
            ElseIf .optEmbedAttachment.Checked Then
300:            intAttachmentType = enPDFExportMode.EmbedAttachmentToPdf
            ElseIf .optCombineAttachmentsToOnePdf.Checked Then
310:            intAttachmentType = enPDFExportMode.CombineAttachmentsToOnePdf
            ElseIf .optCombineEmailAndAttachmentsToOnePdf.Checked Then
320:            intAttachmentType = enPDFExportMode.CombineEmailAndAttachmentsToOnePdf
            Else
330:            intAttachmentType = enPDFExportMode.None
            End If
340:        strPdfDestinationFolder = .tbDestinationFolder.Text
        End With
350:    WorkMode = eBatchMode.eBatchBasketToPDF
360:    frmOutlookAlert = New fProgress
370:    frmOutlookAlert.ShowDialog(Me)
380:    Exit Sub
L0:
390:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.subBasketToPdf")
    End Sub

End Class
