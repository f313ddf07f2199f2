''' <summary>
''' The layout of the advanced-mode window (its designer code was not among the files): a toolbar,
''' the PST folder tree on the left, the paged message list on the right, a status bar.
''' </summary>
Partial Public Class fMain

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.il16 = New ImageList(Me.components) With {.ImageSize = New Size(16, 16), .ColorDepth = ColorDepth.Depth32Bit}
        For Each strKey As String In {"mail", "mail_attach", "task", "task_attach", "appointment", "appointment_attach", "contact", "contact_attach",
                                      "journal", "journal_attach", "chat", "attachment", "pst", "folder", "folder-open", "filter", "filter_applied", "filter_remove"}
            Me.il16.Images.Add(strKey, New Bitmap(16, 16))
        Next
        Me.il = New ImageList(Me.components) With {.ImageSize = New Size(16, 16)}
        For Each strKey As String In {"first", "previous", "next", "last"}
            Me.il.Images.Add(strKey, New Bitmap(16, 16))
        Next
        Me.TT = New ToolTip(Me.components)
        Me.SaveFileDialog1 = New SaveFileDialog()
        Me.OFD = New OpenFileDialog()
        Me.FBD = New FolderBrowserDialog()

        ' toolbar
        Me.tb = New ToolStrip() With {.Name = "tb", .ImageList = Me.il16}
        Me.cmdOpenPst = New ToolStripButton("Open PST") With {.Name = "cmdOpenPst", .ImageKey = "pst"}
        Me.cmdClosePst = New ToolStripButton("Close PST") With {.Name = "cmdClosePst", .Enabled = False}
        Me.ToolStripSeparator1 = New ToolStripSeparator()
        Me.ToolStripSeparator4 = New ToolStripSeparator()
        Me.cmdSettings = New ToolStripButton("Settings") With {.Name = "cmdSettings"}
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.cmdSimpleMode = New ToolStripButton("Simple Mode") With {.Name = "cmdSimpleMode"}
        Me.ToolStripSeparator3 = New ToolStripSeparator()
        Me.cmdHelp = New ToolStripDropDownButton("Help") With {.Name = "cmdHelp"}
        Me.HelpManualToolStripMenuItem = New ToolStripMenuItem("Help Manual")
        Me.ProductWebsiteToolStripMenuItem = New ToolStripMenuItem("Product Website")
        Me.FAQsToolStripMenuItem = New ToolStripMenuItem("FAQs")
        Me.ToolStripMenuItem8 = New ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New ToolStripMenuItem("License Information")
        Me.CheckSupportValidityToolStripMenuItem = New ToolStripMenuItem("Check Support Validity")
        Me.ToolStripMenuItem7 = New ToolStripSeparator()
        Me.AboutToolStripMenuItem = New ToolStripMenuItem("About")
        Me.cmdHelp.DropDownItems.AddRange(New ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.FAQsToolStripMenuItem, Me.ToolStripMenuItem8,
                                                               Me.LicenseInformationToolStripMenuItem, Me.CheckSupportValidityToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.tb.Items.AddRange(New ToolStripItem() {Me.cmdOpenPst, Me.cmdClosePst, Me.ToolStripSeparator1, Me.cmdSettings, Me.ToolStripSeparator4, Me.cmdSimpleMode, Me.ToolStripSeparator2, Me.cmdHelp, Me.ToolStripSeparator3})

        ' status bar
        Me.sbBar = New StatusStrip() With {.Name = "sbBar"}
        Me.lblPSTsOpened = New ToolStripStatusLabel("PSTs Opened: 0")
        Me.lblActiveFolder = New ToolStripStatusLabel("")
        Me.lblFolderStatus = New ToolStripStatusLabel("")
        Me.lblFilter = New ToolStripStatusLabel("NO FILTER")
        Me.lblVersion = New ToolStripStatusLabel("") With {.Spring = True, .TextAlign = ContentAlignment.MiddleRight}
        Me.sbBar.Items.AddRange(New ToolStripItem() {Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblFolderStatus, Me.lblFilter, Me.lblVersion})

        ' context menus
        Me.cmsFolderSsave = New ContextMenuStrip(Me.components) With {.Name = "cmsFolderSsave"}
        Me.SaveSelectedItemsToPDFInBulkToolStripMenuItem = New ToolStripMenuItem("Save selected items as MSG files")
        Me.SaveCheckedItemsToPDFInBulkToolStripMenuItem = New ToolStripMenuItem("Save checked items as MSG files")
        Me.SaveAllItemsOfTheFolderToPDFInBulkToolStripMenuItem = New ToolStripMenuItem("Save all items of the folder as MSG files")
        Me.cmsFolderSsave.Items.AddRange(New ToolStripItem() {Me.SaveSelectedItemsToPDFInBulkToolStripMenuItem, Me.SaveCheckedItemsToPDFInBulkToolStripMenuItem, Me.SaveAllItemsOfTheFolderToPDFInBulkToolStripMenuItem})
        Me.cmsEmails = New ContextMenuStrip(Me.components) With {.Name = "cmsEmails"}
        Me.SaveAsPDFToolStripMenuItem = New ToolStripMenuItem("Save as MSG")
        Me.cmsEmails.Items.Add(Me.SaveAsPDFToolStripMenuItem)

        ' left: PST tree
        Me.tblMain = New SplitContainer() With {.Name = "tblMain", .Dock = DockStyle.Fill, .SplitterDistance = 250}
        Me.tlpAccounts = New TableLayoutPanel() With {.Name = "tlpAccounts", .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4}
        Me.tlpPSTTop = New TableLayoutPanel() With {.Name = "tlpPSTTop", .Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1, .Height = 32}
        Me.lblAccountsList = New CheckBox() With {.Name = "lblAccountsList", .Text = "PST Files (0)", .AutoSize = True, .Dock = DockStyle.Fill}
        Me.cbFilterPst = New Button() With {.Name = "cbFilterPst", .Text = "Filter", .Width = 60, .Enabled = False, .ImageList = Me.il16}
        Me.cbRemoveFilter = New Button() With {.Name = "cbRemoveFilter", .Text = "Remove", .Width = 60, .Enabled = False}
        Me.tlpPSTTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbRemoveFilter, 2, 0)
        Me.tvAccounts = New TreeView() With {.Name = "tvAccounts", .Dock = DockStyle.Fill, .CheckBoxes = True, .HideSelection = False, .ImageList = Me.il16, .Visible = False}
        Me.pAccountsInfo = New Panel() With {.Name = "pAccountsInfo", .Dock = DockStyle.Fill}
        Me.tlpAcountsInfo = New TableLayoutPanel() With {.Name = "tlpAcountsInfo", .Dock = DockStyle.Fill, .RowCount = 2, .ColumnCount = 1}
        Me.Label1 = New Label() With {.Name = "Label1", .Text = "No PST file is open.", .AutoSize = True}
        Me.lblAddImapAccount = New LinkLabel() With {.Name = "lblAddImapAccount", .Text = "Open a PST file", .AutoSize = True}
        Me.tlpAcountsInfo.Controls.Add(Me.Label1, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddImapAccount, 0, 1)
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.cmdSaveAsPdfFolders = New Button() With {.Name = "cmdSaveAsPdfFolders", .Text = "Save checked folders as MSG >>", .Dock = DockStyle.Fill, .Height = 36}
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Absolute, 34))
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Percent, 50))
        Me.tlpAccounts.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        Me.tlpAccounts.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpAccounts.Controls.Add(Me.tvAccounts, 0, 1)
        Me.tlpAccounts.Controls.Add(Me.pAccountsInfo, 0, 2)
        Me.tlpAccounts.Controls.Add(Me.cmdSaveAsPdfFolders, 0, 3)
        Me.tblMain.Panel1.Controls.Add(Me.tlpAccounts)

        ' right: messages of the folder
        Me.tlpFolder = New TableLayoutPanel() With {.Name = "tlpFolder", .Dock = DockStyle.Fill, .ColumnCount = 1, .RowCount = 4}
        Me.tlpFolderTop = New TableLayoutPanel() With {.Name = "tlpFolderTop", .Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        Me.lblFolderName = New CheckBox() With {.Name = "lblFolderName", .Text = "", .AutoSize = True}
        Me.lblSearchInfo = New Label() With {.Name = "lblSearchInfo", .AutoSize = True}
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblSearchInfo, 1, 0)
        Me.panelFolder = New Panel() With {.Name = "panelFolder", .Dock = DockStyle.Fill}
        Me.lvEmails = New ListView() With {.Name = "lvEmails", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .CheckBoxes = True,
                                           .SmallImageList = Me.il16, .HideSelection = False, .ContextMenuStrip = Me.cmsEmails}
        Me.pFolderInfo = New Panel() With {.Name = "pFolderInfo", .Dock = DockStyle.Fill, .Visible = False}
        Me.tlpFolderWait = New TableLayoutPanel() With {.Name = "tlpFolderWait", .Dock = DockStyle.Fill, .RowCount = 3, .ColumnCount = 1}
        Me.lblStatusInfo = New Label() With {.Name = "lblStatusInfo", .AutoSize = True}
        Me.pb = New ProgressBar() With {.Name = "pb", .Width = 300}
        Me.lblPercentage = New Label() With {.Name = "lblPercentage", .AutoSize = True}
        Me.lblLoading = New Label() With {.Name = "lblLoading", .AutoSize = True}
        Me.tlpFolderWait.Controls.Add(Me.lblStatusInfo, 0, 0)
        Me.tlpFolderWait.Controls.Add(Me.pb, 0, 1)
        Me.tlpFolderWait.Controls.Add(Me.lblPercentage, 0, 2)
        Me.pFolderInfo.Controls.Add(Me.tlpFolderWait)
        Me.panelFolder.Controls.Add(Me.lvEmails)
        Me.panelFolder.Controls.Add(Me.pFolderInfo)
        Me.panelFolder.Controls.Add(Me.lblLoading)
        Me.tlpNavigations = New TableLayoutPanel() With {.Name = "tlpNavigations", .Dock = DockStyle.Fill, .ColumnCount = 3, .RowCount = 1}
        Me.lblNavigation = New Label() With {.Name = "lblNavigation", .AutoSize = True}
        Me.panelPages = New Panel() With {.Name = "panelPages", .Width = 200, .Height = 30}
        Me.cbFirst = New Button() With {.Name = "cbFirst", .ImageList = Me.il, .ImageKey = "first", .Size = New Size(30, 26), .Location = New Point(0, 2)}
        Me.cbPrevious = New Button() With {.Name = "cbPrevious", .ImageList = Me.il, .ImageKey = "previous", .Size = New Size(30, 26), .Location = New Point(32, 2)}
        Me.tbPages = New TextBox() With {.Name = "tbPages", .Size = New Size(70, 26), .Location = New Point(64, 4), .ReadOnly = True, .TextAlign = HorizontalAlignment.Center}
        Me.cbNext = New Button() With {.Name = "cbNext", .ImageList = Me.il, .ImageKey = "next", .Size = New Size(30, 26), .Location = New Point(136, 2)}
        Me.cbLast = New Button() With {.Name = "cbLast", .ImageList = Me.il, .ImageKey = "last", .Size = New Size(30, 26), .Location = New Point(168, 2)}
        Me.panelPages.Controls.AddRange(New Control() {Me.cbFirst, Me.cbPrevious, Me.tbPages, Me.cbNext, Me.cbLast})
        Me.cmdSaveAsPdfEmails = New Button() With {.Name = "cmdSaveAsPdfEmails", .Text = "Save as MSG >>", .Width = 160, .Height = 32}
        Me.tlpNavigations.Controls.Add(Me.lblNavigation, 0, 0)
        Me.tlpNavigations.Controls.Add(Me.panelPages, 1, 0)
        Me.tlpNavigations.Controls.Add(Me.cmdSaveAsPdfEmails, 2, 0)
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        Me.tlpFolder.RowStyles.Add(New RowStyle(SizeType.Absolute, 42))
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Controls.Add(Me.panelFolder, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpNavigations, 0, 2)
        Me.tblMain.Panel2.Controls.Add(Me.tlpFolder)

        Me.ClientSize = New Size(1000, 650)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Name = "fMain"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "PeldeNor PST to MSG Converter"
    End Sub
End Class
