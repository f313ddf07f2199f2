Partial Class fMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.tvFolders = New System.Windows.Forms.TreeView()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.wbPreview = New System.Windows.Forms.WebBrowser()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSTsOpened = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblActiveFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLoadingFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbLoadingFolder = New System.Windows.Forms.ToolStripProgressBar()
        Me.cbCancelLoading = New System.Windows.Forms.ToolStripSplitButton()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdClosePst = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FAQsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckSupportValidityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblMain = New System.Windows.Forms.SplitContainer()
        Me.tlpPST = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFoldersList = New System.Windows.Forms.CheckBox()
        Me.cmdSaveAsPdfFolders = New System.Windows.Forms.Button()
        Me.cbFilterPst = New System.Windows.Forms.Button()
        Me.cbRemoveFilter = New System.Windows.Forms.Button()
        Me.tblRight = New System.Windows.Forms.SplitContainer()
        Me.tlpMessageDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpSubject = New System.Windows.Forms.TableLayoutPanel()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.cmdSaveAsPdfEmail = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbAttachments = New System.Windows.Forms.TextBox()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.wbPreviewPanel = New System.Windows.Forms.Panel()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cbHorizontal = New System.Windows.Forms.RadioButton()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.lblFolderName = New System.Windows.Forms.CheckBox()
        Me.cbVertical = New System.Windows.Forms.RadioButton()
        Me.cmdSaveAsPdfEmails = New System.Windows.Forms.Button()
        Me.chkEmailPreview = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tlpFolderWait = New System.Windows.Forms.Panel()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.sbBar.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblMain.Panel1.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.tlpPST.SuspendLayout()
        Me.tlpPSTTop.SuspendLayout()
        CType(Me.tblRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblRight.Panel2.SuspendLayout()
        Me.tblRight.SuspendLayout()
        Me.tlpMessageDetail.SuspendLayout()
        Me.tlpSubject.SuspendLayout()
        Me.wbPreviewPanel.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.tlpFolderWait.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvFolders
        '
        Me.tvFolders.BackColor = System.Drawing.SystemColors.Window
        Me.tvFolders.CheckBoxes = True
        Me.tvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvFolders.Location = New System.Drawing.Point(3, 30)
        Me.tvFolders.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.tvFolders.Name = "tvFolders"
        Me.tvFolders.Size = New System.Drawing.Size(178, 521)
        Me.tvFolders.TabIndex = 1
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "folder2")
        Me.il16.Images.SetKeyName(1, "mail")
        Me.il16.Images.SetKeyName(2, "mail_attach")
        Me.il16.Images.SetKeyName(3, "task")
        Me.il16.Images.SetKeyName(4, "appointment")
        Me.il16.Images.SetKeyName(5, "contact")
        Me.il16.Images.SetKeyName(6, "folder")
        Me.il16.Images.SetKeyName(7, "journal")
        Me.il16.Images.SetKeyName(8, "appointment_attach")
        Me.il16.Images.SetKeyName(9, "task_attach")
        Me.il16.Images.SetKeyName(10, "contact_attach")
        Me.il16.Images.SetKeyName(11, "journal_attach")
        Me.il16.Images.SetKeyName(12, "pst")
        Me.il16.Images.SetKeyName(13, "filter_applied")
        Me.il16.Images.SetKeyName(14, "filter")
        Me.il16.Images.SetKeyName(15, "filter_remove")
        Me.il16.Images.SetKeyName(16, "print")
        Me.il16.Images.SetKeyName(17, "up")
        Me.il16.Images.SetKeyName(18, "down")
        Me.il16.Images.SetKeyName(19, "pdf")
        '
        'lvEmails
        '
        Me.lvEmails.AllowDrop = True
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.Location = New System.Drawing.Point(0, 30)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(479, 160)
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.TabIndex = 1
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.Location = New System.Drawing.Point(0, 0)
        Me.wbPreview.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.Size = New System.Drawing.Size(572, 137)
        Me.wbPreview.TabIndex = 0
        '
        'sbBar
        '
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 605)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(1456, 22)
        Me.sbBar.TabIndex = 5
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(0, 17)
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPSTsOpened
        '
        Me.lblPSTsOpened.AutoSize = False
        Me.lblPSTsOpened.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblPSTsOpened.Name = "lblPSTsOpened"
        Me.lblPSTsOpened.Size = New System.Drawing.Size(200, 17)
        Me.lblPSTsOpened.Text = "PSTs Opened:"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveFolder
        '
        Me.lblActiveFolder.AutoSize = False
        Me.lblActiveFolder.Name = "lblActiveFolder"
        Me.lblActiveFolder.Size = New System.Drawing.Size(400, 17)
        Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblActiveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = False
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(150, 17)
        Me.lblVersion.Text = "FREE VERSION"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoadingFolder
        '
        Me.lblLoadingFolder.Name = "lblLoadingFolder"
        Me.lblLoadingFolder.Size = New System.Drawing.Size(117, 17)
        Me.lblLoadingFolder.Text = "Please wait... loading"
        Me.lblLoadingFolder.Visible = False
        '
        'pbLoadingFolder
        '
        Me.pbLoadingFolder.AutoSize = False
        Me.pbLoadingFolder.Name = "pbLoadingFolder"
        Me.pbLoadingFolder.Size = New System.Drawing.Size(250, 16)
        Me.pbLoadingFolder.Visible = False
        '
        'cbCancelLoading
        '
        Me.cbCancelLoading.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cbCancelLoading.Image = CType(resources.GetObject("cbCancelLoading.Image"), System.Drawing.Image)
        Me.cbCancelLoading.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cbCancelLoading.Name = "cbCancelLoading"
        Me.cbCancelLoading.Size = New System.Drawing.Size(59, 20)
        Me.cbCancelLoading.Text = "Cancel"
        Me.cbCancelLoading.Visible = False
        '
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpen, Me.ToolStripSeparator1, Me.cmdClosePst, Me.ToolStripSeparator2, Me.cmdSettings, Me.ToolStripSeparator3, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1456, 54)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdOpen
        '
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(79, 51)
        Me.cmdOpen.Text = "Add PST files"
        Me.cmdOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'cmdClosePst
        '
        Me.cmdClosePst.Image = CType(resources.GetObject("cmdClosePst.Image"), System.Drawing.Image)
        Me.cmdClosePst.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdClosePst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClosePst.Name = "cmdClosePst"
        Me.cmdClosePst.Size = New System.Drawing.Size(62, 51)
        Me.cmdClosePst.Text = "Close PST"
        Me.cmdClosePst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        '
        'cmdSettings
        '
        Me.cmdSettings.Image = CType(resources.GetObject("cmdSettings.Image"), System.Drawing.Image)
        Me.cmdSettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(53, 51)
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 54)
        '
        'cmdHelp
        '
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.FAQsToolStripMenuItem, Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.CheckSupportValidityToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(45, 51)
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'HelpManualToolStripMenuItem
        '
        Me.HelpManualToolStripMenuItem.Name = "HelpManualToolStripMenuItem"
        Me.HelpManualToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'FAQsToolStripMenuItem
        '
        Me.FAQsToolStripMenuItem.Name = "FAQsToolStripMenuItem"
        Me.FAQsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.FAQsToolStripMenuItem.Text = "FAQs"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(190, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'CheckSupportValidityToolStripMenuItem
        '
        Me.CheckSupportValidityToolStripMenuItem.Name = "CheckSupportValidityToolStripMenuItem"
        Me.CheckSupportValidityToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.CheckSupportValidityToolStripMenuItem.Text = "Check Support validity"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(190, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'tblMain
        '
        Me.tblMain.Location = New System.Drawing.Point(0, 54)
        Me.tblMain.Name = "tblMain"
        '
        'tblMain.Panel1
        '
        Me.tblMain.Panel1.Controls.Add(Me.tlpPST)
        Me.tblMain.Size = New System.Drawing.Size(696, 551)
        Me.tblMain.SplitterDistance = 184
        Me.tblMain.TabIndex = 1
        '
        'tlpPST
        '
        Me.tlpPST.ColumnCount = 1
        Me.tlpPST.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpPST.Controls.Add(Me.tvFolders, 0, 1)
        Me.tlpPST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPST.Location = New System.Drawing.Point(0, 0)
        Me.tlpPST.Name = "tlpPST"
        Me.tlpPST.RowCount = 2
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Size = New System.Drawing.Size(184, 551)
        Me.tlpPST.TabIndex = 0
        '
        'tlpPSTTop
        '
        Me.tlpPSTTop.ColumnCount = 6
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpPSTTop.Controls.Add(Me.lblFoldersList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cmdSaveAsPdfFolders, 5, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbFilterPst, 1, 0)
        Me.tlpPSTTop.Controls.Add(Me.cbRemoveFilter, 3, 0)
        Me.tlpPSTTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPSTTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpPSTTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPSTTop.Name = "tlpPSTTop"
        Me.tlpPSTTop.RowCount = 1
        Me.tlpPSTTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.Size = New System.Drawing.Size(184, 28)
        Me.tlpPSTTop.TabIndex = 0
        '
        'lblFoldersList
        '
        Me.lblFoldersList.AutoSize = True
        Me.lblFoldersList.Checked = True
        Me.lblFoldersList.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lblFoldersList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFoldersList.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFoldersList.Location = New System.Drawing.Point(3, 3)
        Me.lblFoldersList.Name = "lblFoldersList"
        Me.lblFoldersList.Size = New System.Drawing.Size(1, 22)
        Me.lblFoldersList.TabIndex = 1
        Me.lblFoldersList.Text = "PST Folders List"
        Me.lblFoldersList.UseVisualStyleBackColor = True
        '
        'cmdSaveAsPdfFolders
        '
        Me.cmdSaveAsPdfFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfFolders.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfFolders.ImageKey = "pdf"
        Me.cmdSaveAsPdfFolders.ImageList = Me.il16
        Me.cmdSaveAsPdfFolders.Location = New System.Drawing.Point(37, 0)
        Me.cmdSaveAsPdfFolders.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfFolders.Name = "cmdSaveAsPdfFolders"
        Me.cmdSaveAsPdfFolders.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfFolders.TabIndex = 3
        Me.cmdSaveAsPdfFolders.Text = "Save as PDF"
        Me.cmdSaveAsPdfFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfFolders.UseVisualStyleBackColor = True
        '
        'cbFilterPst
        '
        Me.cbFilterPst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbFilterPst.Image = CType(resources.GetObject("cbFilterPst.Image"), System.Drawing.Image)
        Me.cbFilterPst.Location = New System.Drawing.Point(-24, 0)
        Me.cbFilterPst.Margin = New System.Windows.Forms.Padding(0)
        Me.cbFilterPst.Name = "cbFilterPst"
        Me.cbFilterPst.Size = New System.Drawing.Size(24, 28)
        Me.cbFilterPst.TabIndex = 0
        Me.cbFilterPst.UseVisualStyleBackColor = True
        '
        'cbRemoveFilter
        '
        Me.cbRemoveFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbRemoveFilter.Image = CType(resources.GetObject("cbRemoveFilter.Image"), System.Drawing.Image)
        Me.cbRemoveFilter.Location = New System.Drawing.Point(5, 0)
        Me.cbRemoveFilter.Margin = New System.Windows.Forms.Padding(0)
        Me.cbRemoveFilter.Name = "cbRemoveFilter"
        Me.cbRemoveFilter.Size = New System.Drawing.Size(24, 28)
        Me.cbRemoveFilter.TabIndex = 2
        Me.cbRemoveFilter.UseVisualStyleBackColor = True
        '
        'tblRight
        '
        Me.tblRight.Location = New System.Drawing.Point(852, 54)
        Me.tblRight.Name = "tblRight"
        Me.tblRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'tblRight.Panel2
        '
        Me.tblRight.Panel2.Controls.Add(Me.tlpMessageDetail)
        Me.tblRight.Size = New System.Drawing.Size(576, 503)
        Me.tblRight.SplitterDistance = 264
        Me.tblRight.TabIndex = 3
        '
        'tlpMessageDetail
        '
        Me.tlpMessageDetail.ColumnCount = 1
        Me.tlpMessageDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Controls.Add(Me.tlpSubject, 0, 1)
        Me.tlpMessageDetail.Controls.Add(Me.tbAttachments, 0, 2)
        Me.tlpMessageDetail.Controls.Add(Me.tbFrom, 0, 0)
        Me.tlpMessageDetail.Controls.Add(Me.wbPreviewPanel, 0, 3)
        Me.tlpMessageDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessageDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMessageDetail.Location = New System.Drawing.Point(0, 0)
        Me.tlpMessageDetail.Name = "tlpMessageDetail"
        Me.tlpMessageDetail.RowCount = 4
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Size = New System.Drawing.Size(576, 235)
        Me.tlpMessageDetail.TabIndex = 0
        '
        'tlpSubject
        '
        Me.tlpSubject.ColumnCount = 3
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpSubject.Controls.Add(Me.tbSubject, 0, 0)
        Me.tlpSubject.Controls.Add(Me.tbTo, 0, 1)
        Me.tlpSubject.Controls.Add(Me.cmdSaveAsPdfEmail, 1, 0)
        Me.tlpSubject.Controls.Add(Me.cmdPrint, 2, 0)
        Me.tlpSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSubject.Location = New System.Drawing.Point(0, 22)
        Me.tlpSubject.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSubject.Name = "tlpSubject"
        Me.tlpSubject.RowCount = 1
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.Size = New System.Drawing.Size(576, 52)
        Me.tlpSubject.TabIndex = 1
        '
        'tbSubject
        '
        Me.tbSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSubject.Location = New System.Drawing.Point(3, 3)
        Me.tbSubject.Multiline = True
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.ReadOnly = True
        Me.tbSubject.Size = New System.Drawing.Size(388, 22)
        Me.tbSubject.TabIndex = 0
        Me.tbSubject.Text = "Subject:"
        '
        'tbTo
        '
        Me.tbTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTo.Location = New System.Drawing.Point(3, 31)
        Me.tbTo.Name = "tbTo"
        Me.tbTo.ReadOnly = True
        Me.tbTo.Size = New System.Drawing.Size(388, 16)
        Me.tbTo.TabIndex = 3
        Me.tbTo.Text = "To:"
        '
        'cmdSaveAsPdfEmail
        '
        Me.cmdSaveAsPdfEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAsPdfEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmail.ImageKey = "pdf"
        Me.cmdSaveAsPdfEmail.ImageList = Me.il16
        Me.cmdSaveAsPdfEmail.Location = New System.Drawing.Point(397, 0)
        Me.cmdSaveAsPdfEmail.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmail.Name = "cmdSaveAsPdfEmail"
        Me.cmdSaveAsPdfEmail.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfEmail.TabIndex = 1
        Me.cmdSaveAsPdfEmail.Text = "Save as PDF"
        Me.cmdSaveAsPdfEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmail.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrint.ImageKey = "print"
        Me.cmdPrint.ImageList = Me.il16
        Me.cmdPrint.Location = New System.Drawing.Point(544, 0)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(29, 28)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'tbAttachments
        '
        Me.tbAttachments.BackColor = System.Drawing.Color.MistyRose
        Me.tbAttachments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbAttachments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbAttachments.Location = New System.Drawing.Point(3, 77)
        Me.tbAttachments.Name = "tbAttachments"
        Me.tbAttachments.ReadOnly = True
        Me.tbAttachments.Size = New System.Drawing.Size(570, 13)
        Me.tbAttachments.TabIndex = 2
        Me.tbAttachments.Text = "Attachments:"
        '
        'tbFrom
        '
        Me.tbFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFrom.Location = New System.Drawing.Point(3, 3)
        Me.tbFrom.Name = "tbFrom"
        Me.tbFrom.ReadOnly = True
        Me.tbFrom.Size = New System.Drawing.Size(570, 16)
        Me.tbFrom.TabIndex = 0
        Me.tbFrom.Text = "From:"
        '
        'wbPreviewPanel
        '
        Me.wbPreviewPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.wbPreviewPanel.Controls.Add(Me.wbPreview)
        Me.wbPreviewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreviewPanel.Location = New System.Drawing.Point(0, 96)
        Me.wbPreviewPanel.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.wbPreviewPanel.Name = "wbPreviewPanel"
        Me.wbPreviewPanel.Size = New System.Drawing.Size(574, 139)
        Me.wbPreviewPanel.TabIndex = 3
        '
        'tlpFolder
        '
        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Controls.Add(Me.lvEmails, 0, 1)
        Me.tlpFolder.Location = New System.Drawing.Point(715, 54)
        Me.tlpFolder.Name = "tlpFolder"
        Me.tlpFolder.RowCount = 2
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Size = New System.Drawing.Size(482, 190)
        Me.tlpFolder.TabIndex = 2
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 7
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpFolderTop.Controls.Add(Me.cbHorizontal, 5, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbVertical, 4, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsPdfEmails, 6, 0)
        Me.tlpFolderTop.Controls.Add(Me.chkEmailPreview, 3, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 1)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(482, 27)
        Me.tlpFolderTop.TabIndex = 0
        '
        'cbHorizontal
        '
        Me.cbHorizontal.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbHorizontal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbHorizontal.ImageKey = "topbottom"
        Me.cbHorizontal.ImageList = Me.il
        Me.cbHorizontal.Location = New System.Drawing.Point(298, 0)
        Me.cbHorizontal.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbHorizontal.Name = "cbHorizontal"
        Me.cbHorizontal.Size = New System.Drawing.Size(33, 27)
        Me.cbHorizontal.TabIndex = 3
        Me.cbHorizontal.TabStop = True
        Me.cbHorizontal.UseVisualStyleBackColor = True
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
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Checked = True
        Me.lblFolderName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(3, 3)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(66, 21)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "Folder View"
        Me.lblFolderName.UseVisualStyleBackColor = True
        '
        'cbVertical
        '
        Me.cbVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbVertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbVertical.ImageKey = "leftright"
        Me.cbVertical.ImageList = Me.il
        Me.cbVertical.Location = New System.Drawing.Point(263, 0)
        Me.cbVertical.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbVertical.Name = "cbVertical"
        Me.cbVertical.Size = New System.Drawing.Size(33, 27)
        Me.cbVertical.TabIndex = 2
        Me.cbVertical.TabStop = True
        Me.cbVertical.UseVisualStyleBackColor = True
        '
        'cmdSaveAsPdfEmails
        '
        Me.cmdSaveAsPdfEmails.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSaveAsPdfEmails.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmails.ImageKey = "pdf"
        Me.cmdSaveAsPdfEmails.ImageList = Me.il16
        Me.cmdSaveAsPdfEmails.Location = New System.Drawing.Point(335, 0)
        Me.cmdSaveAsPdfEmails.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmails.Name = "cmdSaveAsPdfEmails"
        Me.cmdSaveAsPdfEmails.Size = New System.Drawing.Size(144, 27)
        Me.cmdSaveAsPdfEmails.TabIndex = 4
        Me.cmdSaveAsPdfEmails.Text = "Save as PDF"
        Me.cmdSaveAsPdfEmails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmails.UseVisualStyleBackColor = True
        '
        'chkEmailPreview
        '
        Me.chkEmailPreview.AutoSize = True
        Me.chkEmailPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkEmailPreview.Location = New System.Drawing.Point(145, 3)
        Me.chkEmailPreview.Name = "chkEmailPreview"
        Me.chkEmailPreview.Size = New System.Drawing.Size(114, 21)
        Me.chkEmailPreview.TabIndex = 1
        Me.chkEmailPreview.Text = "Email Preview"
        Me.chkEmailPreview.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'tlpFolderWait
        '
        Me.tlpFolderWait.Controls.Add(Me.lblLoading)
        Me.tlpFolderWait.Location = New System.Drawing.Point(718, 305)
        Me.tlpFolderWait.Name = "tlpFolderWait"
        Me.tlpFolderWait.Size = New System.Drawing.Size(150, 147)
        Me.tlpFolderWait.TabIndex = 4
        Me.tlpFolderWait.Visible = False
        '
        'lblLoading
        '
        Me.lblLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.Location = New System.Drawing.Point(0, 0)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(150, 147)
        Me.lblLoading.TabIndex = 0
        Me.lblLoading.Text = "Please wait... loading items from selected folder"
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1456, 627)
        Me.Controls.Add(Me.tlpFolderWait)
        Me.Controls.Add(Me.tlpFolder)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Controls.Add(Me.tblRight)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor PST to PDF Converter"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tblMain.Panel1.ResumeLayout(False)
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblMain.ResumeLayout(False)
        Me.tlpPST.ResumeLayout(False)
        Me.tlpPSTTop.ResumeLayout(False)
        Me.tlpPSTTop.PerformLayout()
        Me.tblRight.Panel2.ResumeLayout(False)
        CType(Me.tblRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblRight.ResumeLayout(False)
        Me.tlpMessageDetail.ResumeLayout(False)
        Me.tlpMessageDetail.PerformLayout()
        Me.tlpSubject.ResumeLayout(False)
        Me.tlpSubject.PerformLayout()
        Me.wbPreviewPanel.ResumeLayout(False)
        Me.tlpFolder.ResumeLayout(False)
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.tlpFolderWait.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
