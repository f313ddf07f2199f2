Partial Class fMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.SmallIconList = New System.Windows.Forms.ImageList(Me.components)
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
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.cmdOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.cbRemove = New System.Windows.Forms.Button()
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSaveAsPdfFolders = New System.Windows.Forms.Button()
        Me.lblFoldersList = New System.Windows.Forms.Label()
        Me.cbUp = New System.Windows.Forms.Button()
        Me.cbDown = New System.Windows.Forms.Button()
        Me.lvMbox = New System.Windows.Forms.ListView()
        Me.colFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tblRight = New System.Windows.Forms.SplitContainer()
        Me.tlpMessageDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.colAttachment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpSubject = New System.Windows.Forms.TableLayoutPanel()
        Me.tbCC = New System.Windows.Forms.TextBox()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.cmdSaveAsPdfEmail = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.wbPreviewPanel = New System.Windows.Forms.Panel()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cbHorizontal = New System.Windows.Forms.RadioButton()
        Me.IconList = New System.Windows.Forms.ImageList(Me.components)
        Me.cbVertical = New System.Windows.Forms.RadioButton()
        Me.cmdSaveAsPdfEmails = New System.Windows.Forms.Button()
        Me.chkEmailPreview = New System.Windows.Forms.CheckBox()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tlpFolderWait = New System.Windows.Forms.Panel()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.cmsAttachments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.sbBar.SuspendLayout()
        Me.MainToolStrip.SuspendLayout()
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
        Me.cmsAttachments.SuspendLayout()
        Me.SuspendLayout()
        '
        'SmallIconList
        '
        Me.SmallIconList.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallIconList.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallIconList.Images.SetKeyName(0, "mail")
        Me.SmallIconList.Images.SetKeyName(1, "mail_attach")
        Me.SmallIconList.Images.SetKeyName(2, "print")
        Me.SmallIconList.Images.SetKeyName(3, "up")
        Me.SmallIconList.Images.SetKeyName(4, "down")
        Me.SmallIconList.Images.SetKeyName(5, "mbox")
        Me.SmallIconList.Images.SetKeyName(6, "attachment")
        Me.SmallIconList.Images.SetKeyName(7, "delete")
        Me.SmallIconList.Images.SetKeyName(8, "pdf")
        '
        'lvEmails
        '
        Me.lvEmails.AllowDrop = True
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Location = New System.Drawing.Point(0, 30)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(479, 160)
        Me.lvEmails.SmallImageList = Me.SmallIconList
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
        Me.wbPreview.Size = New System.Drawing.Size(574, 68)
        Me.wbPreview.TabIndex = 0
        '
        'sbBar
        '
        Me.sbBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 596)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(1456, 31)
        Me.sbBar.TabIndex = 5
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(0, 26)
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPSTsOpened
        '
        Me.lblPSTsOpened.AutoSize = False
        Me.lblPSTsOpened.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblPSTsOpened.Name = "lblPSTsOpened"
        Me.lblPSTsOpened.Size = New System.Drawing.Size(200, 26)
        Me.lblPSTsOpened.Text = "MBOXs Opened:"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveFolder
        '
        Me.lblActiveFolder.AutoSize = False
        Me.lblActiveFolder.Name = "lblActiveFolder"
        Me.lblActiveFolder.Size = New System.Drawing.Size(400, 26)
        Me.lblActiveFolder.Text = "Active Folder:"
        Me.lblActiveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(82, 26)
        Me.lblVersion.Text = "FREE VERSION"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoadingFolder
        '
        Me.lblLoadingFolder.Name = "lblLoadingFolder"
        Me.lblLoadingFolder.Size = New System.Drawing.Size(117, 26)
        Me.lblLoadingFolder.Text = "Please wait... loading"
        Me.lblLoadingFolder.Visible = False
        '
        'pbLoadingFolder
        '
        Me.pbLoadingFolder.AutoSize = False
        Me.pbLoadingFolder.Name = "pbLoadingFolder"
        Me.pbLoadingFolder.Size = New System.Drawing.Size(250, 25)
        Me.pbLoadingFolder.Visible = False
        '
        'cbCancelLoading
        '
        Me.cbCancelLoading.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.cbCancelLoading.Image = CType(resources.GetObject("cbCancelLoading.Image"), System.Drawing.Image)
        Me.cbCancelLoading.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cbCancelLoading.Name = "cbCancelLoading"
        Me.cbCancelLoading.Size = New System.Drawing.Size(59, 29)
        Me.cbCancelLoading.Text = "Cancel"
        Me.cbCancelLoading.Visible = False
        '
        'MainToolStrip
        '
        Me.MainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MainToolStrip.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpen, Me.ToolStripSeparator1, Me.cmdSettings, Me.ToolStripSeparator3, Me.cmdHelp})
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainToolStrip.Name = "tb"
        Me.MainToolStrip.Size = New System.Drawing.Size(1456, 54)
        Me.MainToolStrip.TabIndex = 0
        Me.MainToolStrip.Text = "ToolStrip1"
        '
        'cmdOpen
        '
        Me.cmdOpen.Image = CType(resources.GetObject("cmdOpen.Image"), System.Drawing.Image)
        Me.cmdOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.Size = New System.Drawing.Size(94, 51)
        Me.cmdOpen.Text = "Add MBOX files"
        Me.cmdOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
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
        Me.tblMain.Size = New System.Drawing.Size(314, 551)
        Me.tblMain.SplitterDistance = 230
        Me.tblMain.TabIndex = 1
        '
        'tlpPST
        '
        Me.tlpPST.ColumnCount = 2
        Me.tlpPST.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpPST.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Controls.Add(Me.cbRemove, 0, 3)
        Me.tlpPST.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpPST.Controls.Add(Me.cbUp, 0, 1)
        Me.tlpPST.Controls.Add(Me.cbDown, 0, 2)
        Me.tlpPST.Controls.Add(Me.lvMbox, 1, 1)
        Me.tlpPST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPST.Location = New System.Drawing.Point(0, 0)
        Me.tlpPST.Name = "tlpPST"
        Me.tlpPST.RowCount = 4
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Size = New System.Drawing.Size(230, 551)
        Me.tlpPST.TabIndex = 0
        '
        'cbRemove
        '
        Me.cbRemove.ImageKey = "delete"
        Me.cbRemove.ImageList = Me.SmallIconList
        Me.cbRemove.Location = New System.Drawing.Point(3, 101)
        Me.cbRemove.Name = "cbRemove"
        Me.cbRemove.Size = New System.Drawing.Size(28, 28)
        Me.cbRemove.TabIndex = 3
        Me.cbRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRemove.UseVisualStyleBackColor = True
        '
        'tlpPSTTop
        '
        Me.tlpPSTTop.ColumnCount = 3
        Me.tlpPST.SetColumnSpan(Me.tlpPSTTop, 2)
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPSTTop.Controls.Add(Me.cmdSaveAsPdfFolders, 2, 0)
        Me.tlpPSTTop.Controls.Add(Me.lblFoldersList, 0, 0)
        Me.tlpPSTTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPSTTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpPSTTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPSTTop.Name = "tlpPSTTop"
        Me.tlpPSTTop.RowCount = 1
        Me.tlpPSTTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.Size = New System.Drawing.Size(230, 28)
        Me.tlpPSTTop.TabIndex = 0
        '
        'cmdSaveAsPdfFolders
        '
        Me.cmdSaveAsPdfFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfFolders.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfFolders.ImageKey = "pdf"
        Me.cmdSaveAsPdfFolders.ImageList = Me.SmallIconList
        Me.cmdSaveAsPdfFolders.Location = New System.Drawing.Point(83, 0)
        Me.cmdSaveAsPdfFolders.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfFolders.Name = "cmdSaveAsPdfFolders"
        Me.cmdSaveAsPdfFolders.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfFolders.TabIndex = 1
        Me.cmdSaveAsPdfFolders.Text = "Save as MSG"
        Me.cmdSaveAsPdfFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfFolders.UseVisualStyleBackColor = True
        '
        'lblFoldersList
        '
        Me.lblFoldersList.AutoSize = True
        Me.lblFoldersList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFoldersList.Location = New System.Drawing.Point(3, 0)
        Me.lblFoldersList.Name = "lblFoldersList"
        Me.lblFoldersList.Size = New System.Drawing.Size(69, 28)
        Me.lblFoldersList.TabIndex = 0
        Me.lblFoldersList.Text = "MBOX Files"
        Me.lblFoldersList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbUp
        '
        Me.cbUp.ImageKey = "up"
        Me.cbUp.ImageList = Me.SmallIconList
        Me.cbUp.Location = New System.Drawing.Point(3, 31)
        Me.cbUp.Name = "cbUp"
        Me.cbUp.Size = New System.Drawing.Size(28, 28)
        Me.cbUp.TabIndex = 1
        Me.cbUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbUp.UseVisualStyleBackColor = True
        '
        'cbDown
        '
        Me.cbDown.ImageKey = "down"
        Me.cbDown.ImageList = Me.SmallIconList
        Me.cbDown.Location = New System.Drawing.Point(3, 66)
        Me.cbDown.Name = "cbDown"
        Me.cbDown.Size = New System.Drawing.Size(28, 28)
        Me.cbDown.TabIndex = 2
        Me.cbDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDown.UseVisualStyleBackColor = True
        '
        'lvMbox
        '
        Me.lvMbox.AllowDrop = True
        Me.lvMbox.AutoArrange = False
        Me.lvMbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvMbox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFileName})
        Me.lvMbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvMbox.FullRowSelect = True
        Me.lvMbox.HideSelection = False
        Me.lvMbox.Location = New System.Drawing.Point(38, 31)
        Me.lvMbox.MultiSelect = False
        Me.lvMbox.Name = "lvMbox"
        Me.tlpPST.SetRowSpan(Me.lvMbox, 3)
        Me.lvMbox.Size = New System.Drawing.Size(189, 517)
        Me.lvMbox.SmallImageList = Me.SmallIconList
        Me.lvMbox.TabIndex = 4
        Me.lvMbox.UseCompatibleStateImageBehavior = False
        Me.lvMbox.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.colFileName.Text = "File Name"
        Me.colFileName.Width = 232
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
        Me.tblRight.SplitterDistance = 263
        Me.tblRight.TabIndex = 4
        '
        'tlpMessageDetail
        '
        Me.tlpMessageDetail.ColumnCount = 1
        Me.tlpMessageDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Controls.Add(Me.lvFiles, 0, 2)
        Me.tlpMessageDetail.Controls.Add(Me.tlpSubject, 0, 1)
        Me.tlpMessageDetail.Controls.Add(Me.tbFrom, 0, 0)
        Me.tlpMessageDetail.Controls.Add(Me.wbPreviewPanel, 0, 3)
        Me.tlpMessageDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessageDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMessageDetail.Location = New System.Drawing.Point(0, 0)
        Me.tlpMessageDetail.Name = "tlpMessageDetail"
        Me.tlpMessageDetail.RowCount = 4
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Size = New System.Drawing.Size(576, 236)
        Me.tlpMessageDetail.TabIndex = 0
        '
        'lvFiles
        '
        Me.lvFiles.AllowColumnReorder = True
        Me.lvFiles.AllowDrop = True
        Me.lvFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lvFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAttachment})
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.HideSelection = False
        Me.lvFiles.LabelWrap = False
        Me.lvFiles.Location = New System.Drawing.Point(0, 98)
        Me.lvFiles.Margin = New System.Windows.Forms.Padding(0)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(576, 70)
        Me.lvFiles.SmallImageList = Me.ilFiles
        Me.lvFiles.TabIndex = 2
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.SmallIcon
        '
        'colAttachment
        '
        Me.colAttachment.Text = "Attachment"
        '
        'ilFiles
        '
        Me.ilFiles.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFiles.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Transparent
        '
        'tlpSubject
        '
        Me.tlpSubject.ColumnCount = 3
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpSubject.Controls.Add(Me.tbCC, 0, 2)
        Me.tlpSubject.Controls.Add(Me.tbSubject, 0, 0)
        Me.tlpSubject.Controls.Add(Me.tbTo, 0, 1)
        Me.tlpSubject.Controls.Add(Me.cmdSaveAsPdfEmail, 1, 0)
        Me.tlpSubject.Controls.Add(Me.cmdPrint, 2, 0)
        Me.tlpSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSubject.Location = New System.Drawing.Point(0, 22)
        Me.tlpSubject.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSubject.Name = "tlpSubject"
        Me.tlpSubject.RowCount = 3
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.Size = New System.Drawing.Size(576, 76)
        Me.tlpSubject.TabIndex = 1
        '
        'tbCC
        '
        Me.tbCC.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tlpSubject.SetColumnSpan(Me.tbCC, 3)
        Me.tbCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCC.Location = New System.Drawing.Point(5, 55)
        Me.tbCC.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.tbCC.Name = "tbCC"
        Me.tbCC.ReadOnly = True
        Me.tbCC.Size = New System.Drawing.Size(566, 16)
        Me.tbCC.TabIndex = 6
        '
        'tbSubject
        '
        Me.tbSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSubject.Location = New System.Drawing.Point(3, 3)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.ReadOnly = True
        Me.tbSubject.Size = New System.Drawing.Size(388, 22)
        Me.tbSubject.TabIndex = 0
        Me.tbSubject.Text = "Subject:"
        '
        'tbTo
        '
        Me.tbTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tlpSubject.SetColumnSpan(Me.tbTo, 3)
        Me.tbTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTo.Location = New System.Drawing.Point(3, 31)
        Me.tbTo.Name = "tbTo"
        Me.tbTo.ReadOnly = True
        Me.tbTo.Size = New System.Drawing.Size(570, 16)
        Me.tbTo.TabIndex = 3
        '
        'cmdSaveAsPdfEmail
        '
        Me.cmdSaveAsPdfEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAsPdfEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmail.ImageKey = "pdf"
        Me.cmdSaveAsPdfEmail.ImageList = Me.SmallIconList
        Me.cmdSaveAsPdfEmail.Location = New System.Drawing.Point(397, 0)
        Me.cmdSaveAsPdfEmail.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmail.Name = "cmdSaveAsPdfEmail"
        Me.cmdSaveAsPdfEmail.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfEmail.TabIndex = 1
        Me.cmdSaveAsPdfEmail.Text = "Save as MSG"
        Me.cmdSaveAsPdfEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmail.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrint.ImageKey = "print"
        Me.cmdPrint.ImageList = Me.SmallIconList
        Me.cmdPrint.Location = New System.Drawing.Point(544, 0)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(29, 28)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.UseVisualStyleBackColor = True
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
        Me.wbPreviewPanel.Controls.Add(Me.wbPreview)
        Me.wbPreviewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreviewPanel.Location = New System.Drawing.Point(0, 168)
        Me.wbPreviewPanel.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.wbPreviewPanel.Name = "wbPreviewPanel"
        Me.wbPreviewPanel.Size = New System.Drawing.Size(574, 68)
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
        Me.tlpFolderTop.Controls.Add(Me.cbVertical, 4, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsPdfEmails, 6, 0)
        Me.tlpFolderTop.Controls.Add(Me.chkEmailPreview, 3, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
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
        Me.cbHorizontal.ImageList = Me.IconList
        Me.cbHorizontal.Location = New System.Drawing.Point(298, 0)
        Me.cbHorizontal.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbHorizontal.Name = "cbHorizontal"
        Me.cbHorizontal.Size = New System.Drawing.Size(33, 27)
        Me.cbHorizontal.TabIndex = 3
        Me.cbHorizontal.TabStop = True
        Me.cbHorizontal.UseVisualStyleBackColor = True
        '
        'IconList
        '
        Me.IconList.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        Me.IconList.Images.SetKeyName(0, "search")
        Me.IconList.Images.SetKeyName(1, "kb")
        Me.IconList.Images.SetKeyName(2, "category")
        Me.IconList.Images.SetKeyName(3, "type")
        Me.IconList.Images.SetKeyName(4, "kb_attach")
        Me.IconList.Images.SetKeyName(5, "leftright")
        Me.IconList.Images.SetKeyName(6, "topbottom")
        Me.IconList.Images.SetKeyName(7, "parent")
        '
        'cbVertical
        '
        Me.cbVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbVertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbVertical.ImageKey = "leftright"
        Me.cbVertical.ImageList = Me.IconList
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
        Me.cmdSaveAsPdfEmails.ImageList = Me.SmallIconList
        Me.cmdSaveAsPdfEmails.Location = New System.Drawing.Point(335, 0)
        Me.cmdSaveAsPdfEmails.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmails.Name = "cmdSaveAsPdfEmails"
        Me.cmdSaveAsPdfEmails.Size = New System.Drawing.Size(144, 27)
        Me.cmdSaveAsPdfEmails.TabIndex = 4
        Me.cmdSaveAsPdfEmails.Text = "Save as MSG"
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
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(3, 0)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(66, 27)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "MBOX File : "
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'tlpFolderWait
        '
        Me.tlpFolderWait.Controls.Add(Me.lblLoading)
        Me.tlpFolderWait.Location = New System.Drawing.Point(330, 335)
        Me.tlpFolderWait.Name = "tlpFolderWait"
        Me.tlpFolderWait.Size = New System.Drawing.Size(150, 147)
        Me.tlpFolderWait.TabIndex = 3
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
        Me.lblLoading.Text = "Please wait... loading items from selected MBOX"
        Me.lblLoading.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmsAttachments
        '
        Me.cmsAttachments.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmsAttachments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripMenuItem2, Me.SaveAsToolStripMenuItem, Me.SaveAllToolStripMenuItem, Me.ToolStripMenuItem1, Me.RemoveToolStripMenuItem})
        Me.cmsAttachments.Name = "cmsAttachments"
        Me.cmsAttachments.Size = New System.Drawing.Size(196, 104)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(192, 6)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'SaveAllToolStripMenuItem
        '
        Me.SaveAllToolStripMenuItem.Name = "SaveAllToolStripMenuItem"
        Me.SaveAllToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SaveAllToolStripMenuItem.Text = "Save All Attachments..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(192, 6)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove Attachment"
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1456, 627)
        Me.Controls.Add(Me.tlpFolderWait)
        Me.Controls.Add(Me.tlpFolder)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Controls.Add(Me.sbBar)
        Me.Controls.Add(Me.tblRight)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor MBOX to MSG Converter"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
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
        Me.cmsAttachments.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
