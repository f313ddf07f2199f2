''' <summary>
''' The layout of fMain (advanced mode), written for the control fields that fMain.Designer.vb and
''' fMain.vb declare: tool bar, account tree on the left, e-mail list with its paging bar on the
''' right, status bar. The tree takes the place of the accounts info panel once an account is open
''' (cmdOpen_Click); the cancel button takes cell (2, 0) of the folder bar while a folder loads.
''' </summary>
Partial Class fMain

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSimpleMode = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblImapAccountsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblActiveFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFolderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFilterStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tblMain = New System.Windows.Forms.SplitContainer()
        Me.tlpAccounts = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAccountsList = New System.Windows.Forms.CheckBox()
        Me.cmdSaveAccountAsMsg = New System.Windows.Forms.Button()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.tlpAcountsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAddImapAccount = New System.Windows.Forms.LinkLabel()
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.cmdSaveAsMsgFolder = New System.Windows.Forms.Button()
        Me.cmdCancelLoad = New System.Windows.Forms.Button()
        Me.panelFolder = New System.Windows.Forms.Panel()
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.pFolderInfo = New System.Windows.Forms.Panel()
        Me.tlpFolderWait = New System.Windows.Forms.TableLayoutPanel()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.tlpNavigations = New System.Windows.Forms.TableLayoutPanel()
        Me.panelPages = New System.Windows.Forms.Panel()
        Me.cbFirst = New System.Windows.Forms.Button()
        Me.cbPrevious = New System.Windows.Forms.Button()
        Me.tbPages = New System.Windows.Forms.TextBox()
        Me.cbNext = New System.Windows.Forms.Button()
        Me.cbLast = New System.Windows.Forms.Button()
        Me.cbFilterPst = New System.Windows.Forms.Button()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.lblSearchInfo = New System.Windows.Forms.Label()
        Me.lblNavigation = New System.Windows.Forms.Label()
        Me.cmsEmails = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveAsPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFolderToExistingMBOXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.tb.SuspendLayout()
        Me.sbBar.SuspendLayout()
        Me.tblMain.Panel1.SuspendLayout()
        Me.tblMain.Panel2.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.SuspendLayout()

        ' Image lists: blank placeholder images under the keys the code uses.
        For Each strKey As String In New String() {"account", "folder", "folder-open", "mail", "mail_attach", "filter", "filter_applied"}
            Me.il16.Images.Add(strKey, New System.Drawing.Bitmap(16, 16))
            Me.il.Images.Add(strKey, New System.Drawing.Bitmap(16, 16))
        Next
        Me.il16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.il16.ImageSize = New System.Drawing.Size(16, 16)

        ' Tool bar
        Me.cmdOpen.Text = "Add Gmail Account"
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdSimpleMode.Text = "Simple Mode"
        Me.cmdSimpleMode.Name = "cmdSimpleMode"
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        Me.AboutToolStripMenuItem.Text = "About"
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpen, Me.ToolStripSeparator1, Me.cmdSimpleMode, Me.ToolStripSeparator2, Me.cmdHelp})
        Me.tb.Name = "tb"
        Me.tb.Dock = System.Windows.Forms.DockStyle.Top

        ' Status bar
        Me.lblImapAccountsStatus.Text = "Gmail Accounts: 0"
        Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblFolderStatus.Text = ""
        Me.lblFilterStatus.Text = "NO FILTER"
        Me.lblVersion.Spring = True
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblImapAccountsStatus, Me.lblActiveFolder, Me.lblFolderStatus, Me.lblFilterStatus, Me.lblVersion})
        Me.sbBar.Name = "sbBar"

        ' Accounts side
        Me.lblAccountsList.Text = "Accounts (0)"
        Me.lblAccountsList.Checked = True
        Me.lblAccountsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAccountAsMsg.Text = "Save to MBOX"
        Me.cmdSaveAccountAsMsg.Enabled = False
        Me.cmdSaveAccountAsMsg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPSTTop.ColumnCount = 2
        Me.tlpPSTTop.RowCount = 1
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpPSTTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cmdSaveAccountAsMsg, 1, 0)
        Me.tlpPSTTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Text = "No Gmail account is open yet. Add an account to list its folders."
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblAddImapAccount.Text = "Add Gmail Account"
        Me.lblAddImapAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddImapAccount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tlpAcountsInfo.ColumnCount = 1
        Me.tlpAcountsInfo.RowCount = 2
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpAcountsInfo.Controls.Add(Me.Label1, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddImapAccount, 0, 1)
        Me.tlpAcountsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.pAccountsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.ImageList = Me.il16
        Me.tvAccounts.ContextMenuStrip = Me.cmsTree
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Visible = False
        Me.tvAccounts.Name = "tvAccounts"
        Me.tlpAccounts.ColumnCount = 1
        Me.tlpAccounts.RowCount = 2
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccounts.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpAccounts.Controls.Add(Me.pAccountsInfo, 0, 1)
        Me.tlpAccounts.Dock = System.Windows.Forms.DockStyle.Fill

        ' Folder side
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSaveAsMsgFolder.Text = "Save Folder"
        Me.cmdSaveAsMsgFolder.Enabled = False
        Me.cmdSaveAsMsgFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancelLoad.Text = "Cancel"
        Me.cmdCancelLoad.Visible = False
        Me.tlpFolderTop.ColumnCount = 3
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsMsgFolder, 1, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill

        Me.lvEmails.View = System.Windows.Forms.View.Details
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.ContextMenuStrip = Me.cmsEmails
        Me.lvEmails.Columns.Add("Subject", 250)
        Me.lvEmails.Columns.Add("From", 150)
        Me.lvEmails.Columns.Add("To", 150)
        Me.lvEmails.Columns.Add("Received", 200)
        Me.lvEmails.Columns.Add("Size", 100)
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.Visible = False
        Me.lvEmails.Name = "lvEmails"
        Me.lblStatusInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatusInfo.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblStatusInfo.Text = "This panel displays the emails from the selected Mailbox folder. If you have already added an account, click one of the folder (e.g., Inbox) from the Accounts tree box to show the emails (in group of 100)"
        Me.lblLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pb.Visible = False
        Me.lblPercentage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.tlpFolderWait.ColumnCount = 1
        Me.tlpFolderWait.RowCount = 4
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpFolderWait.Controls.Add(Me.lblStatusInfo, 0, 0)
        Me.tlpFolderWait.Controls.Add(Me.lblLoading, 0, 1)
        Me.tlpFolderWait.Controls.Add(Me.pb, 0, 2)
        Me.tlpFolderWait.Controls.Add(Me.lblPercentage, 0, 3)
        Me.tlpFolderWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pFolderInfo.Controls.Add(Me.tlpFolderWait)
        Me.pFolderInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelFolder.Controls.Add(Me.lvEmails)
        Me.panelFolder.Controls.Add(Me.pFolderInfo)
        Me.panelFolder.Dock = System.Windows.Forms.DockStyle.Fill

        Me.cbFirst.Text = "|<"
        Me.cbFirst.SetBounds(0, 2, 32, 24)
        Me.cbPrevious.Text = "<"
        Me.cbPrevious.SetBounds(34, 2, 32, 24)
        Me.tbPages.ReadOnly = True
        Me.tbPages.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.tbPages.SetBounds(68, 3, 130, 22)
        Me.cbNext.Text = ">"
        Me.cbNext.SetBounds(200, 2, 32, 24)
        Me.cbLast.Text = ">|"
        Me.cbLast.SetBounds(234, 2, 32, 24)
        Me.panelPages.Controls.AddRange(New System.Windows.Forms.Control() {Me.cbFirst, Me.cbPrevious, Me.tbPages, Me.cbNext, Me.cbLast})
        Me.panelPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbFilterPst.Text = "Filter"
        Me.cbFilterPst.ImageList = Me.il16
        Me.cbFilterPst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRemoveFilter.Text = "Remove Filter"
        Me.cbRemoveFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblNavigation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpNavigations.ColumnCount = 5
        Me.tlpNavigations.RowCount = 1
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 270.0!))
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.tlpNavigations.Controls.Add(Me.panelPages, 0, 0)
        Me.tlpNavigations.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpNavigations.Controls.Add(Me.cbRemoveFilter, 2, 0)
        Me.tlpNavigations.Controls.Add(Me.lblSearchInfo, 3, 0)
        Me.tlpNavigations.Controls.Add(Me.lblNavigation, 4, 0)
        Me.tlpNavigations.Dock = System.Windows.Forms.DockStyle.Fill

        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.RowCount = 3
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Controls.Add(Me.panelFolder, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpNavigations, 0, 2)
        Me.tlpFolder.Dock = System.Windows.Forms.DockStyle.Fill

        Me.tblMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMain.Panel1.Controls.Add(Me.tlpAccounts)
        Me.tblMain.Panel2.Controls.Add(Me.tlpFolder)
        Me.tblMain.Size = New System.Drawing.Size(1000, 590)
        Me.tblMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.tblMain.SplitterDistance = 280
        Me.tblMain.Name = "tblMain"

        ' Context menus
        Me.SaveAsPDFToolStripMenuItem.Text = "Save selected emails to an existing MBOX file"
        Me.cmsEmails.Items.Add(Me.SaveAsPDFToolStripMenuItem)
        Me.ToolStripMenuItem3.Text = "Save folder to a new MBOX file"
        Me.SaveFolderToExistingMBOXToolStripMenuItem.Text = "Save folder to an existing MBOX file"
        Me.cmsTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.SaveFolderToExistingMBOXToolStripMenuItem})
        Me.ToolStripMenuItem1.Text = "Save to a new MBOX file"
        Me.ToolStripMenuItem2.Text = "Save to an existing MBOX file"
        Me.cmsFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})

        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        Me.BackgroundWorker2.WorkerReportsProgress = True
        Me.BackgroundWorker2.WorkerSupportsCancellation = True

        ' Form
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.sbBar)
        Me.Controls.Add(Me.tb)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PeldeNor Gmail to MBOX Converter - Advanced Mode"
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tblMain.Panel1.ResumeLayout(False)
        Me.tblMain.Panel2.ResumeLayout(False)
        Me.tblMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
