Partial Class fMain
      Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.cmsEmails = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportAsPDFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSTsOpened = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblActiveFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFolderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdOpenPst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdClosePst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblMain = New System.Windows.Forms.SplitContainer()
        Me.tlpAccounts = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.lblAccountsList = New System.Windows.Forms.CheckBox()
        Me.cbSavePST = New System.Windows.Forms.Button()
        Me.cbFilterPst = New System.Windows.Forms.Button()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpNavigations = New System.Windows.Forms.TableLayoutPanel()
        Me.lblNavigation = New System.Windows.Forms.Label()
        Me.panelPages = New System.Windows.Forms.Panel()
        Me.tbPages = New System.Windows.Forms.TextBox()
        Me.cbLast = New System.Windows.Forms.Button()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cbNext = New System.Windows.Forms.Button()
        Me.cbPrevious = New System.Windows.Forms.Button()
        Me.cbFirst = New System.Windows.Forms.Button()
        Me.panelFolder = New System.Windows.Forms.Panel()
        Me.pFolderInfo = New System.Windows.Forms.Panel()
        Me.tlpFolderWait = New System.Windows.Forms.TableLayoutPanel()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.cbSaveFolder = New System.Windows.Forms.Button()
        Me.lblSearchInfo = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpAcountsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAddImapAccount = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.cmsPST = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportAsPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWordDocumentFormatDOCXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsMSGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportASEMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsMHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsRTFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsTXTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportAsMBOXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEmails.SuspendLayout()
        Me.sbBar.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblMain.Panel1.SuspendLayout()
        Me.tblMain.Panel2.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.tlpAccounts.SuspendLayout()
        Me.tlpPSTTop.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpNavigations.SuspendLayout()
        Me.panelPages.SuspendLayout()
        Me.panelFolder.SuspendLayout()
        Me.pFolderInfo.SuspendLayout()
        Me.tlpFolderWait.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.tlpAcountsInfo.SuspendLayout()
        Me.pAccountsInfo.SuspendLayout()
        Me.cmsPST.SuspendLayout()
        Me.cmsFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvAccounts
        '
        Me.tvAccounts.BackColor = System.Drawing.SystemColors.Window
        Me.tvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Location = New System.Drawing.Point(1265, 59)
        Me.tvAccounts.Margin = New System.Windows.Forms.Padding(6, 2, 3, 0)
        Me.tvAccounts.Name = "tvAccounts"
        Me.tvAccounts.Size = New System.Drawing.Size(215, 111)
        Me.tvAccounts.TabIndex = 2
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "mail")
        Me.il16.Images.SetKeyName(1, "mail_attach")
        Me.il16.Images.SetKeyName(2, "appointment_attach")
        Me.il16.Images.SetKeyName(3, "task_attach")
        Me.il16.Images.SetKeyName(4, "contact_attach")
        Me.il16.Images.SetKeyName(5, "journal_attach")
        Me.il16.Images.SetKeyName(6, "filter_applied")
        Me.il16.Images.SetKeyName(7, "filter")
        Me.il16.Images.SetKeyName(8, "filter_remove")
        Me.il16.Images.SetKeyName(9, "print")
        Me.il16.Images.SetKeyName(10, "up")
        Me.il16.Images.SetKeyName(11, "down")
        Me.il16.Images.SetKeyName(12, "pdf")
        Me.il16.Images.SetKeyName(13, "attachment")
        Me.il16.Images.SetKeyName(14, "chat")
        Me.il16.Images.SetKeyName(15, "reset")
        Me.il16.Images.SetKeyName(16, "appointment-open")
        Me.il16.Images.SetKeyName(17, "contact-open")
        Me.il16.Images.SetKeyName(18, "journal-open")
        Me.il16.Images.SetKeyName(19, "folder-open")
        Me.il16.Images.SetKeyName(20, "pst-open")
        Me.il16.Images.SetKeyName(21, "task-open")
        Me.il16.Images.SetKeyName(22, "appointment")
        Me.il16.Images.SetKeyName(23, "contact")
        Me.il16.Images.SetKeyName(24, "folder")
        Me.il16.Images.SetKeyName(25, "journal")
        Me.il16.Images.SetKeyName(26, "pst")
        Me.il16.Images.SetKeyName(27, "task")
        Me.il16.Images.SetKeyName(28, "save")
        '
        'lvEmails
        '
        Me.lvEmails.AllowDrop = True
        Me.lvEmails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvEmails.ContextMenuStrip = Me.cmsEmails
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Location = New System.Drawing.Point(29, 12)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(189, 235)
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.TabIndex = 0
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'cmsEmails
        '
        Me.cmsEmails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsPDFToolStripMenuItem1, Me.AsWordDocumentFormatDOCXToolStripMenuItem1, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripSeparator2, Me.ToolStripMenuItem12, Me.ToolStripMenuItem20, Me.ResetToolStripMenuItem})
        Me.cmsEmails.Name = "cmsPST"
        Me.cmsEmails.Size = New System.Drawing.Size(267, 236)
        '
        'ExportAsPDFToolStripMenuItem1
        '
        Me.ExportAsPDFToolStripMenuItem1.Image = CType(resources.GetObject("ExportAsPDFToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ExportAsPDFToolStripMenuItem1.Name = "ExportAsPDFToolStripMenuItem1"
        Me.ExportAsPDFToolStripMenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsPDFToolStripMenuItem1.Text = "As Portable Document Format (PDF)"
        '
        'AsWordDocumentFormatDOCXToolStripMenuItem1
        '
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Image = CType(resources.GetObject("AsWordDocumentFormatDOCXToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Name = "AsWordDocumentFormatDOCXToolStripMenuItem1"
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Text = "As Word Document Format (DOCX)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem4.Text = "As Outlook Message Format (MSG)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem5.Text = "As Electronic Mail Format (EML)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem6.Text = "As MIME HTML Format (MHTML)"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem9.Text = "As Web Document (HTML)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem10.Text = "As Rich Text Format (RTF)"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Image = CType(resources.GetObject("ToolStripMenuItem11.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem11.Text = "As Plain Text Format (TXT)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(263, 6)
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Image = CType(resources.GetObject("ToolStripMenuItem12.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem12.Text = "As MBOX Format (MBOX)"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(263, 6)
        '
        'ResetToolStripMenuItem
        '
        Me.ResetToolStripMenuItem.Name = "ResetToolStripMenuItem"
        Me.ResetToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ResetToolStripMenuItem.Text = "Reset Column Sorting"
        '
        'sbBar
        '
        Me.sbBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblFolderStatus, Me.lblVersion})
        Me.sbBar.Location = New System.Drawing.Point(0, 737)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Padding = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.sbBar.Size = New System.Drawing.Size(1700, 24)
        Me.sbBar.TabIndex = 4
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(66, 19)
        Me.lblFilter.Text = "NO FILTER"
        '
        'lblPSTsOpened
        '
        Me.lblPSTsOpened.AutoSize = False
        Me.lblPSTsOpened.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblPSTsOpened.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblPSTsOpened.Name = "lblPSTsOpened"
        Me.lblPSTsOpened.Size = New System.Drawing.Size(200, 19)
        Me.lblPSTsOpened.Text = "PSTs Opened:"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveFolder
        '
        Me.lblActiveFolder.AutoSize = False
        Me.lblActiveFolder.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblActiveFolder.Name = "lblActiveFolder"
        Me.lblActiveFolder.Size = New System.Drawing.Size(1288, 19)
        Me.lblActiveFolder.Spring = True
        Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblActiveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolderStatus
        '
        Me.lblFolderStatus.Name = "lblFolderStatus"
        Me.lblFolderStatus.Size = New System.Drawing.Size(44, 19)
        Me.lblFolderStatus.Text = "Emails:"
        '
        'lblVersion
        '
        Me.lblVersion.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(86, 19)
        Me.lblVersion.Text = "FREE VERSION"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpenPst, Me.ToolStripSeparator1, Me.cmdClosePst, Me.ToolStripSeparator4, Me.cmdSettings, Me.ToolStripSeparator3, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1700, 39)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdOpenPst
        '
        Me.cmdOpenPst.Image = CType(resources.GetObject("cmdOpenPst.Image"), System.Drawing.Image)
        Me.cmdOpenPst.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpenPst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpenPst.Name = "cmdOpenPst"
        Me.cmdOpenPst.Size = New System.Drawing.Size(119, 36)
        Me.cmdOpenPst.Text = "Open PST files"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'cmdClosePst
        '
        Me.cmdClosePst.Image = CType(resources.GetObject("cmdClosePst.Image"), System.Drawing.Image)
        Me.cmdClosePst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClosePst.Name = "cmdClosePst"
        Me.cmdClosePst.Size = New System.Drawing.Size(95, 36)
        Me.cmdClosePst.Text = "Close PST"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'cmdSettings
        '
        Me.cmdSettings.Image = CType(resources.GetObject("cmdSettings.Image"), System.Drawing.Image)
        Me.cmdSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(85, 36)
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.ToolTipText = "Show Settings dialog box"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'cmdHelp
        '
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProductWebsiteToolStripMenuItem, Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(77, 36)
        Me.cmdHelp.Text = "Help"
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(176, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(176, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'tblMain
        '
        Me.tblMain.Location = New System.Drawing.Point(0, 54)
        Me.tblMain.Name = "tblMain"
        '
        'tblMain.Panel1
        '
        Me.tblMain.Panel1.Controls.Add(Me.tlpAccounts)
        '
        'tblMain.Panel2
        '
        Me.tblMain.Panel2.Controls.Add(Me.tlpFolder)
        Me.tblMain.Size = New System.Drawing.Size(1237, 658)
        Me.tblMain.SplitterDistance = 421
        Me.tblMain.SplitterWidth = 2
        Me.tblMain.TabIndex = 1
        '
        'tlpAccounts
        '
        Me.tlpAccounts.ColumnCount = 1
        Me.tlpAccounts.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccounts.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAccounts.Location = New System.Drawing.Point(0, 0)
        Me.tlpAccounts.Name = "tlpAccounts"
        Me.tlpAccounts.RowCount = 2
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccounts.Size = New System.Drawing.Size(421, 658)
        Me.tlpAccounts.TabIndex = 0
        '
        'tlpPSTTop
        '
        Me.tlpPSTTop.ColumnCount = 4
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.tlpPSTTop.Controls.Add(Me.cbRemoveFilter, 2, 0)
        Me.tlpPSTTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbSavePST, 3, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpPSTTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPSTTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpPSTTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPSTTop.Name = "tlpPSTTop"
        Me.tlpPSTTop.RowCount = 1
        Me.tlpPSTTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.Size = New System.Drawing.Size(421, 30)
        Me.tlpPSTTop.TabIndex = 0
        '
        'cbRemoveFilter
        '
        Me.cbRemoveFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRemoveFilter.Image = CType(resources.GetObject("cbRemoveFilter.Image"), System.Drawing.Image)
        Me.cbRemoveFilter.Location = New System.Drawing.Point(214, 0)
        Me.cbRemoveFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRemoveFilter.Name = "cbRemoveFilter"
        Me.cbRemoveFilter.Size = New System.Drawing.Size(32, 30)
        Me.cbRemoveFilter.TabIndex = 2
        Me.cbRemoveFilter.UseVisualStyleBackColor = True
        '
        'lblAccountsList
        '
        Me.lblAccountsList.AutoSize = True
        Me.lblAccountsList.Checked = True
        Me.lblAccountsList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lblAccountsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAccountsList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccountsList.Location = New System.Drawing.Point(6, 3)
        Me.lblAccountsList.Margin = New System.Windows.Forms.Padding(6, 3, 3, 1)
        Me.lblAccountsList.Name = "lblAccountsList"
        Me.lblAccountsList.Size = New System.Drawing.Size(173, 26)
        Me.lblAccountsList.TabIndex = 0
        Me.lblAccountsList.Text = "PST Files (0)"
        Me.lblAccountsList.UseVisualStyleBackColor = True
        '
        'cbSavePST
        '
        Me.cbSavePST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSavePST.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSavePST.ImageKey = "save"
        Me.cbSavePST.ImageList = Me.il16
        Me.cbSavePST.Location = New System.Drawing.Point(249, 0)
        Me.cbSavePST.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cbSavePST.Name = "cbSavePST"
        Me.cbSavePST.Size = New System.Drawing.Size(169, 30)
        Me.cbSavePST.TabIndex = 3
        Me.cbSavePST.Text = "Export Folders to Files ..."
        Me.cbSavePST.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSavePST.UseVisualStyleBackColor = True
        '
        'cbFilterPst
        '
        Me.cbFilterPst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbFilterPst.Image = CType(resources.GetObject("cbFilterPst.Image"), System.Drawing.Image)
        Me.cbFilterPst.Location = New System.Drawing.Point(182, 0)
        Me.cbFilterPst.Margin = New System.Windows.Forms.Padding(0)
        Me.cbFilterPst.Name = "cbFilterPst"
        Me.cbFilterPst.Size = New System.Drawing.Size(32, 30)
        Me.cbFilterPst.TabIndex = 1
        Me.cbFilterPst.UseVisualStyleBackColor = True
        '
        'tlpFolder
        '
        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Controls.Add(Me.tlpNavigations, 0, 2)
        Me.tlpFolder.Controls.Add(Me.panelFolder, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolder.Location = New System.Drawing.Point(0, 0)
        Me.tlpFolder.Name = "tlpFolder"
        Me.tlpFolder.RowCount = 3
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolder.Size = New System.Drawing.Size(814, 658)
        Me.tlpFolder.TabIndex = 0
        '
        'tlpNavigations
        '
        Me.tlpNavigations.ColumnCount = 3
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpNavigations.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpNavigations.Controls.Add(Me.lblNavigation, 0, 0)
        Me.tlpNavigations.Controls.Add(Me.panelPages, 1, 0)
        Me.tlpNavigations.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpNavigations.Location = New System.Drawing.Point(3, 626)
        Me.tlpNavigations.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpNavigations.Name = "tlpNavigations"
        Me.tlpNavigations.RowCount = 1
        Me.tlpNavigations.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpNavigations.Size = New System.Drawing.Size(808, 32)
        Me.tlpNavigations.TabIndex = 2
        '
        'lblNavigation
        '
        Me.lblNavigation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNavigation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNavigation.Location = New System.Drawing.Point(3, 0)
        Me.lblNavigation.Name = "lblNavigation"
        Me.lblNavigation.Size = New System.Drawing.Size(275, 32)
        Me.lblNavigation.TabIndex = 0
        Me.lblNavigation.Text = "Currently showing"
        Me.lblNavigation.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panelPages
        '
        Me.panelPages.Controls.Add(Me.tbPages)
        Me.panelPages.Controls.Add(Me.cbLast)
        Me.panelPages.Controls.Add(Me.cbNext)
        Me.panelPages.Controls.Add(Me.cbPrevious)
        Me.panelPages.Controls.Add(Me.cbFirst)
        Me.panelPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPages.Location = New System.Drawing.Point(281, 2)
        Me.panelPages.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.panelPages.Name = "panelPages"
        Me.panelPages.Size = New System.Drawing.Size(246, 30)
        Me.panelPages.TabIndex = 1
        '
        'tbPages
        '
        Me.tbPages.BackColor = System.Drawing.Color.White
        Me.tbPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPages.Location = New System.Drawing.Point(61, 5)
        Me.tbPages.Name = "tbPages"
        Me.tbPages.ReadOnly = True
        Me.tbPages.Size = New System.Drawing.Size(126, 20)
        Me.tbPages.TabIndex = 2
        Me.tbPages.TabStop = False
        Me.tbPages.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cbLast
        '
        Me.cbLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLast.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbLast.ImageKey = "last"
        Me.cbLast.ImageList = Me.il
        Me.cbLast.Location = New System.Drawing.Point(216, 1)
        Me.cbLast.Margin = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.cbLast.Name = "cbLast"
        Me.cbLast.Size = New System.Drawing.Size(28, 28)
        Me.cbLast.TabIndex = 4
        Me.cbLast.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbLast.UseVisualStyleBackColor = True
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "search")
        Me.il.Images.SetKeyName(1, "kb")
        Me.il.Images.SetKeyName(2, "category")
        Me.il.Images.SetKeyName(3, "type")
        Me.il.Images.SetKeyName(4, "kb_attach")
        Me.il.Images.SetKeyName(5, "leftright")
        Me.il.Images.SetKeyName(6, "topbottom")
        Me.il.Images.SetKeyName(7, "parent")
        Me.il.Images.SetKeyName(8, "folder-add")
        Me.il.Images.SetKeyName(9, "preview")
        Me.il.Images.SetKeyName(10, "first")
        Me.il.Images.SetKeyName(11, "last")
        Me.il.Images.SetKeyName(12, "next")
        Me.il.Images.SetKeyName(13, "previous")
        Me.il.Images.SetKeyName(14, "add")
        Me.il.Images.SetKeyName(15, "remove")
        '
        'cbNext
        '
        Me.cbNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbNext.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbNext.ImageKey = "next"
        Me.cbNext.ImageList = Me.il
        Me.cbNext.Location = New System.Drawing.Point(188, 1)
        Me.cbNext.Margin = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.cbNext.Name = "cbNext"
        Me.cbNext.Size = New System.Drawing.Size(28, 28)
        Me.cbNext.TabIndex = 3
        Me.cbNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbNext.UseVisualStyleBackColor = True
        '
        'cbPrevious
        '
        Me.cbPrevious.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrevious.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbPrevious.ImageKey = "previous"
        Me.cbPrevious.ImageList = Me.il
        Me.cbPrevious.Location = New System.Drawing.Point(32, 1)
        Me.cbPrevious.Margin = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.cbPrevious.Name = "cbPrevious"
        Me.cbPrevious.Size = New System.Drawing.Size(28, 28)
        Me.cbPrevious.TabIndex = 1
        Me.cbPrevious.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbPrevious.UseVisualStyleBackColor = True
        '
        'cbFirst
        '
        Me.cbFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFirst.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbFirst.ImageKey = "first"
        Me.cbFirst.ImageList = Me.il
        Me.cbFirst.Location = New System.Drawing.Point(3, 1)
        Me.cbFirst.Margin = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.cbFirst.Name = "cbFirst"
        Me.cbFirst.Size = New System.Drawing.Size(28, 28)
        Me.cbFirst.TabIndex = 0
        Me.cbFirst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbFirst.UseVisualStyleBackColor = True
        '
        'panelFolder
        '
        Me.panelFolder.Controls.Add(Me.lvEmails)
        Me.panelFolder.Controls.Add(Me.pFolderInfo)
        Me.panelFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelFolder.Location = New System.Drawing.Point(3, 33)
        Me.panelFolder.Margin = New System.Windows.Forms.Padding(3, 3, 6, 0)
        Me.panelFolder.Name = "panelFolder"
        Me.panelFolder.Size = New System.Drawing.Size(805, 593)
        Me.panelFolder.TabIndex = 1
        '
        'pFolderInfo
        '
        Me.pFolderInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pFolderInfo.Controls.Add(Me.tlpFolderWait)
        Me.pFolderInfo.Location = New System.Drawing.Point(29, 267)
        Me.pFolderInfo.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.pFolderInfo.Name = "pFolderInfo"
        Me.pFolderInfo.Size = New System.Drawing.Size(189, 268)
        Me.pFolderInfo.TabIndex = 1
        '
        'tlpFolderWait
        '
        Me.tlpFolderWait.ColumnCount = 1
        Me.tlpFolderWait.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderWait.Controls.Add(Me.pb, 0, 0)
        Me.tlpFolderWait.Controls.Add(Me.lblLoading, 0, 1)
        Me.tlpFolderWait.Controls.Add(Me.lblStatusInfo, 0, 3)
        Me.tlpFolderWait.Controls.Add(Me.lblPercentage, 0, 2)
        Me.tlpFolderWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderWait.Location = New System.Drawing.Point(0, 0)
        Me.tlpFolderWait.Name = "tlpFolderWait"
        Me.tlpFolderWait.RowCount = 4
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpFolderWait.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderWait.Size = New System.Drawing.Size(187, 266)
        Me.tlpFolderWait.TabIndex = 0
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pb.Location = New System.Drawing.Point(3, 3)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(181, 4)
        Me.pb.TabIndex = 0
        '
        'lblLoading
        '
        Me.lblLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.Location = New System.Drawing.Point(3, 10)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(181, 40)
        Me.lblLoading.TabIndex = 1
        Me.lblLoading.Text = "1 of 100"
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblStatusInfo
        '
        Me.lblStatusInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatusInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusInfo.Location = New System.Drawing.Point(3, 70)
        Me.lblStatusInfo.Name = "lblStatusInfo"
        Me.lblStatusInfo.Size = New System.Drawing.Size(181, 196)
        Me.lblStatusInfo.TabIndex = 3
        Me.lblStatusInfo.Text = "This panel displays the emails from the selected folder. If you have already open" &
    "ed a PST, click one of the folder (e.g., Inbox) from the Accounts tree box to sho" &
    "w the emails (in group of 500)"
        Me.lblStatusInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPercentage
        '
        Me.lblPercentage.AutoSize = True
        Me.lblPercentage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPercentage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentage.Location = New System.Drawing.Point(3, 50)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(181, 20)
        Me.lblPercentage.TabIndex = 2
        Me.lblPercentage.Text = "100%"
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 3
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbSaveFolder, 2, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblSearchInfo, 1, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 2)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(814, 28)
        Me.tlpFolderTop.TabIndex = 0
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblFolderName.Location = New System.Drawing.Point(3, 0)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(79, 28)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "Folder View"
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbSaveFolder
        '
        Me.cbSaveFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSaveFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveFolder.ImageKey = "save"
        Me.cbSaveFolder.ImageList = Me.il16
        Me.cbSaveFolder.Location = New System.Drawing.Point(597, 0)
        Me.cbSaveFolder.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cbSaveFolder.Name = "cbSaveFolder"
        Me.cbSaveFolder.Size = New System.Drawing.Size(214, 28)
        Me.cbSaveFolder.TabIndex = 2
        Me.cbSaveFolder.Text = "Export All Emails to Files ..."
        Me.cbSaveFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveFolder.UseVisualStyleBackColor = True
        '
        'lblSearchInfo
        '
        Me.lblSearchInfo.AutoSize = True
        Me.lblSearchInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblSearchInfo.ForeColor = System.Drawing.Color.Green
        Me.lblSearchInfo.Location = New System.Drawing.Point(88, 0)
        Me.lblSearchInfo.Name = "lblSearchInfo"
        Me.lblSearchInfo.Size = New System.Drawing.Size(503, 28)
        Me.lblSearchInfo.TabIndex = 1
        Me.lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
        Me.lblSearchInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        Me.OFD.Multiselect = True
        '
        'tlpAcountsInfo
        '
        Me.tlpAcountsInfo.ColumnCount = 1
        Me.tlpAcountsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddImapAccount, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.Label1, 0, 1)
        Me.tlpAcountsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAcountsInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpAcountsInfo.Name = "tlpAcountsInfo"
        Me.tlpAcountsInfo.RowCount = 2
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpAcountsInfo.Size = New System.Drawing.Size(213, 120)
        Me.tlpAcountsInfo.TabIndex = 0
        '
        'lblAddImapAccount
        '
        Me.lblAddImapAccount.AutoSize = True
        Me.lblAddImapAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddImapAccount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAddImapAccount.Location = New System.Drawing.Point(3, 0)
        Me.lblAddImapAccount.Name = "lblAddImapAccount"
        Me.lblAddImapAccount.Size = New System.Drawing.Size(207, 40)
        Me.lblAddImapAccount.TabIndex = 0
        Me.lblAddImapAccount.TabStop = True
        Me.lblAddImapAccount.Text = "Open PST"
        Me.lblAddImapAccount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 80)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "To start, open your PST to display all the folders. You can open multiple PST file" &
    "s."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pAccountsInfo
        '
        Me.pAccountsInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.pAccountsInfo.Location = New System.Drawing.Point(1265, 193)
        Me.pAccountsInfo.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.pAccountsInfo.Name = "pAccountsInfo"
        Me.pAccountsInfo.Size = New System.Drawing.Size(215, 122)
        Me.pAccountsInfo.TabIndex = 3
        '
        'cmsPST
        '
        Me.cmsPST.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsPDFToolStripMenuItem, Me.AsWordDocumentFormatDOCXToolStripMenuItem, Me.ExportAsMSGToolStripMenuItem, Me.ExportASEMLToolStripMenuItem, Me.ExportAsMHTMLToolStripMenuItem, Me.ExportAsHTMLToolStripMenuItem, Me.ExportAsRTFToolStripMenuItem, Me.ExportAsTXTToolStripMenuItem, Me.ToolStripMenuItem3, Me.ExportAsMBOXToolStripMenuItem})
        Me.cmsPST.Name = "cmsPST"
        Me.cmsPST.Size = New System.Drawing.Size(267, 208)
        '
        'ExportAsPDFToolStripMenuItem
        '
        Me.ExportAsPDFToolStripMenuItem.Image = CType(resources.GetObject("ExportAsPDFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsPDFToolStripMenuItem.Name = "ExportAsPDFToolStripMenuItem"
        Me.ExportAsPDFToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsPDFToolStripMenuItem.Text = "As Portable Document Format (PDF)"
        '
        'AsWordDocumentFormatDOCXToolStripMenuItem
        '
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Image = CType(resources.GetObject("AsWordDocumentFormatDOCXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Name = "AsWordDocumentFormatDOCXToolStripMenuItem"
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Text = "As Word Document Format (DOCX)"
        '
        'ExportAsMSGToolStripMenuItem
        '
        Me.ExportAsMSGToolStripMenuItem.Image = CType(resources.GetObject("ExportAsMSGToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsMSGToolStripMenuItem.Name = "ExportAsMSGToolStripMenuItem"
        Me.ExportAsMSGToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsMSGToolStripMenuItem.Text = "As Outlook Message Format (MSG)"
        '
        'ExportASEMLToolStripMenuItem
        '
        Me.ExportASEMLToolStripMenuItem.Name = "ExportASEMLToolStripMenuItem"
        Me.ExportASEMLToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportASEMLToolStripMenuItem.Text = "As Electronic Mail Format (EML)"
        '
        'ExportAsMHTMLToolStripMenuItem
        '
        Me.ExportAsMHTMLToolStripMenuItem.Name = "ExportAsMHTMLToolStripMenuItem"
        Me.ExportAsMHTMLToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsMHTMLToolStripMenuItem.Text = "As MIME HTML Format (MHTML)"
        '
        'ExportAsHTMLToolStripMenuItem
        '
        Me.ExportAsHTMLToolStripMenuItem.Name = "ExportAsHTMLToolStripMenuItem"
        Me.ExportAsHTMLToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsHTMLToolStripMenuItem.Text = "As Web Document (HTML)"
        '
        'ExportAsRTFToolStripMenuItem
        '
        Me.ExportAsRTFToolStripMenuItem.Name = "ExportAsRTFToolStripMenuItem"
        Me.ExportAsRTFToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsRTFToolStripMenuItem.Text = "As Rich Text Format (RTF)"
        '
        'ExportAsTXTToolStripMenuItem
        '
        Me.ExportAsTXTToolStripMenuItem.Image = CType(resources.GetObject("ExportAsTXTToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsTXTToolStripMenuItem.Name = "ExportAsTXTToolStripMenuItem"
        Me.ExportAsTXTToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsTXTToolStripMenuItem.Text = "As Plain Text Format (TXT)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(263, 6)
        '
        'ExportAsMBOXToolStripMenuItem
        '
        Me.ExportAsMBOXToolStripMenuItem.Image = CType(resources.GetObject("ExportAsMBOXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExportAsMBOXToolStripMenuItem.Name = "ExportAsMBOXToolStripMenuItem"
        Me.ExportAsMBOXToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsMBOXToolStripMenuItem.Text = "As MBOX Format (MBOX)"
        '
        'cmsFolder
        '
        Me.cmsFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripSeparator5, Me.ToolStripMenuItem19})
        Me.cmsFolder.Name = "cmsPST"
        Me.cmsFolder.Size = New System.Drawing.Size(267, 208)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem1.Text = "As Portable Document Format (PDF)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem2.Text = "As Word Document Format (DOCX)"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Image = CType(resources.GetObject("ToolStripMenuItem13.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem13.Text = "As Outlook Message Format (MSG)"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem14.Text = "As Electronic Mail Format (EML)"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem15.Text = "As MIME HTML Format (MHTML)"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem16.Text = "As Web Document (HTML)"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem17.Text = "As Rich Text Format (RTF)"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Image = CType(resources.GetObject("ToolStripMenuItem18.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem18.Text = "As Plain Text Format (TXT)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(263, 6)
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Image = CType(resources.GetObject("ToolStripMenuItem19.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem19.Text = "As MBOX Format (MBOX)"
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1700, 761)
        Me.Controls.Add(Me.pAccountsInfo)
        Me.Controls.Add(Me.tvAccounts)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PeldeNor PST Viewer"
        Me.cmsEmails.ResumeLayout(False)
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tblMain.Panel1.ResumeLayout(False)
        Me.tblMain.Panel2.ResumeLayout(False)
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblMain.ResumeLayout(False)
        Me.tlpAccounts.ResumeLayout(False)
        Me.tlpPSTTop.ResumeLayout(False)
        Me.tlpPSTTop.PerformLayout()
        Me.tlpFolder.ResumeLayout(False)
        Me.tlpNavigations.ResumeLayout(False)
        Me.panelPages.ResumeLayout(False)
        Me.panelPages.PerformLayout()
        Me.panelFolder.ResumeLayout(False)
        Me.pFolderInfo.ResumeLayout(False)
        Me.tlpFolderWait.ResumeLayout(False)
        Me.tlpFolderWait.PerformLayout()
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.tlpAcountsInfo.ResumeLayout(False)
        Me.tlpAcountsInfo.PerformLayout()
        Me.pAccountsInfo.ResumeLayout(False)
        Me.cmsPST.ResumeLayout(False)
        Me.cmsFolder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
