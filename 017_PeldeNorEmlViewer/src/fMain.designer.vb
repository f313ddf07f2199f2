Partial Class fMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.tvFolders = New System.Windows.Forms.TreeView()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.wbPreview = New System.Windows.Forms.WebBrowser()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblActiveFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLoadingFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbLoadingFolder = New System.Windows.Forms.ToolStripProgressBar()
        Me.cbCancelLoading = New System.Windows.Forms.ToolStripSplitButton()
        Me.tblMain = New System.Windows.Forms.SplitContainer()
        Me.tlpPST = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tblRight = New System.Windows.Forms.SplitContainer()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSettings = New System.Windows.Forms.Button()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cbSaveFolder = New System.Windows.Forms.Button()
        Me.cbHorizontal = New System.Windows.Forms.RadioButton()
        Me.cbVertical = New System.Windows.Forms.RadioButton()
        Me.lblChosenFolder = New System.Windows.Forms.Label()
        Me.cmdAbout = New System.Windows.Forms.Button()
        Me.chkEmails = New System.Windows.Forms.CheckBox()
        Me.tlpMessageDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.colAttachment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.tlpSubject = New System.Windows.Forms.TableLayoutPanel()
        Me.tbCC = New System.Windows.Forms.TextBox()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.cbSaveEmail = New System.Windows.Forms.Button()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.cmsAttachments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsHelp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchaseNowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsFolder = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportAsPDFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWordDocumentFormatDOCXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsEmail = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExportAsPDFToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar.SuspendLayout()
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblMain.Panel1.SuspendLayout()
        Me.tblMain.Panel2.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.tlpPST.SuspendLayout()
        CType(Me.tblRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblRight.Panel1.SuspendLayout()
        Me.tblRight.Panel2.SuspendLayout()
        Me.tblRight.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.tlpMessageDetail.SuspendLayout()
        Me.tlpSubject.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.cmsAttachments.SuspendLayout()
        Me.cmsHelp.SuspendLayout()
        Me.cmsFolder.SuspendLayout()
        Me.cmsEmail.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvFolders
        '
        Me.tvFolders.BackColor = System.Drawing.SystemColors.Window
        Me.tvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvFolders.Location = New System.Drawing.Point(3, 34)
        Me.tvFolders.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.tvFolders.Name = "tvFolders"
        Me.tvFolders.Size = New System.Drawing.Size(395, 924)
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
        Me.il16.Images.SetKeyName(12, "filter_applied")
        Me.il16.Images.SetKeyName(13, "filter")
        Me.il16.Images.SetKeyName(14, "filter_remove")
        Me.il16.Images.SetKeyName(15, "print")
        Me.il16.Images.SetKeyName(16, "drive")
        Me.il16.Images.SetKeyName(17, "desktop")
        Me.il16.Images.SetKeyName(18, "documents")
        Me.il16.Images.SetKeyName(19, "save")
        Me.il16.Images.SetKeyName(20, "attachment")
        '
        'lvEmails
        '
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Location = New System.Drawing.Point(0, 34)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(1115, 466)
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.TabIndex = 1
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.Location = New System.Drawing.Point(0, 158)
        Me.wbPreview.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.Size = New System.Drawing.Size(1115, 296)
        Me.wbPreview.TabIndex = 3
        '
        'sbBar
        '
        Me.tlpMain.SetColumnSpan(Me.sbBar, 2)
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblActiveFolder, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 964)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(1529, 22)
        Me.sbBar.TabIndex = 1
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(0, 17)
        Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(82, 17)
        Me.lblVersion.Text = "FREE VERSION"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblLoadingFolder
        '
        Me.lblLoadingFolder.Name = "lblLoadingFolder"
        Me.lblLoadingFolder.Size = New System.Drawing.Size(721, 17)
        Me.lblLoadingFolder.Spring = True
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
        'tblMain
        '
        Me.tlpMain.SetColumnSpan(Me.tblMain, 2)
        Me.tblMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMain.Location = New System.Drawing.Point(3, 3)
        Me.tblMain.Name = "tblMain"
        '
        'tblMain.Panel1
        '
        Me.tblMain.Panel1.Controls.Add(Me.tlpPST)
        '
        'tblMain.Panel2
        '
        Me.tblMain.Panel2.Controls.Add(Me.tblRight)
        Me.tblMain.Size = New System.Drawing.Size(1523, 958)
        Me.tblMain.SplitterDistance = 401
        Me.tblMain.TabIndex = 0
        '
        'tlpPST
        '
        Me.tlpPST.ColumnCount = 1
        Me.tlpPST.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Controls.Add(Me.tvFolders, 0, 1)
        Me.tlpPST.Controls.Add(Me.Label1, 0, 0)
        Me.tlpPST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPST.Location = New System.Drawing.Point(0, 0)
        Me.tlpPST.Name = "tlpPST"
        Me.tlpPST.RowCount = 2
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Size = New System.Drawing.Size(401, 958)
        Me.tlpPST.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(395, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Browse for Folder containing EML files"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tblRight
        '
        Me.tblRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRight.Location = New System.Drawing.Point(0, 0)
        Me.tblRight.Name = "tblRight"
        Me.tblRight.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'tblRight.Panel1
        '
        Me.tblRight.Panel1.Controls.Add(Me.tlpFolder)
        '
        'tblRight.Panel2
        '
        Me.tblRight.Panel2.Controls.Add(Me.tlpMessageDetail)
        Me.tblRight.Size = New System.Drawing.Size(1118, 958)
        Me.tblRight.SplitterDistance = 500
        Me.tblRight.TabIndex = 0
        '
        'tlpFolder
        '
        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Controls.Add(Me.lvEmails, 0, 1)
        Me.tlpFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolder.Location = New System.Drawing.Point(0, 0)
        Me.tlpFolder.Name = "tlpFolder"
        Me.tlpFolder.RowCount = 2
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Size = New System.Drawing.Size(1118, 500)
        Me.tlpFolder.TabIndex = 0
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 7
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.Controls.Add(Me.cmdSettings, 3, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbSaveFolder, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbHorizontal, 6, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbVertical, 5, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblChosenFolder, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdAbout, 4, 0)
        Me.tlpFolderTop.Controls.Add(Me.chkEmails, 0, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 1)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(1118, 31)
        Me.tlpFolderTop.TabIndex = 0
        '
        'cmdSettings
        '
        Me.cmdSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSettings.ImageKey = "settings"
        Me.cmdSettings.ImageList = Me.il
        Me.cmdSettings.Location = New System.Drawing.Point(828, 0)
        Me.cmdSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(100, 31)
        Me.cmdSettings.TabIndex = 3
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSettings.UseVisualStyleBackColor = True
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "search")
        Me.il.Images.SetKeyName(1, "type")
        Me.il.Images.SetKeyName(2, "leftright")
        Me.il.Images.SetKeyName(3, "topbottom")
        Me.il.Images.SetKeyName(4, "help")
        Me.il.Images.SetKeyName(5, "settings")
        '
        'cbSaveFolder
        '
        Me.cbSaveFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSaveFolder.ImageKey = "save"
        Me.cbSaveFolder.ImageList = Me.il16
        Me.cbSaveFolder.Location = New System.Drawing.Point(691, 1)
        Me.cbSaveFolder.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.cbSaveFolder.Name = "cbSaveFolder"
        Me.cbSaveFolder.Size = New System.Drawing.Size(134, 29)
        Me.cbSaveFolder.TabIndex = 2
        Me.cbSaveFolder.Text = "Export to Files ..."
        Me.cbSaveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveFolder.UseVisualStyleBackColor = True
        '
        'cbHorizontal
        '
        Me.cbHorizontal.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbHorizontal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbHorizontal.ImageKey = "topbottom"
        Me.cbHorizontal.ImageList = Me.il
        Me.cbHorizontal.Location = New System.Drawing.Point(1084, 0)
        Me.cbHorizontal.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbHorizontal.Name = "cbHorizontal"
        Me.cbHorizontal.Size = New System.Drawing.Size(33, 31)
        Me.cbHorizontal.TabIndex = 6
        Me.cbHorizontal.TabStop = True
        Me.cbHorizontal.UseVisualStyleBackColor = True
        '
        'cbVertical
        '
        Me.cbVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbVertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbVertical.ImageKey = "leftright"
        Me.cbVertical.ImageList = Me.il
        Me.cbVertical.Location = New System.Drawing.Point(1049, 0)
        Me.cbVertical.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbVertical.Name = "cbVertical"
        Me.cbVertical.Size = New System.Drawing.Size(33, 31)
        Me.cbVertical.TabIndex = 5
        Me.cbVertical.TabStop = True
        Me.cbVertical.UseVisualStyleBackColor = True
        '
        'lblChosenFolder
        '
        Me.lblChosenFolder.AutoSize = True
        Me.lblChosenFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblChosenFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChosenFolder.Location = New System.Drawing.Point(27, 0)
        Me.lblChosenFolder.Name = "lblChosenFolder"
        Me.lblChosenFolder.Size = New System.Drawing.Size(658, 31)
        Me.lblChosenFolder.TabIndex = 1
        Me.lblChosenFolder.Text = "Chosen Folder:"
        Me.lblChosenFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAbout
        '
        Me.cmdAbout.ImageKey = "help"
        Me.cmdAbout.ImageList = Me.il
        Me.cmdAbout.Location = New System.Drawing.Point(931, 0)
        Me.cmdAbout.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.Size = New System.Drawing.Size(114, 31)
        Me.cmdAbout.TabIndex = 4
        Me.cmdAbout.Text = "Help ..."
        Me.cmdAbout.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAbout.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAbout.UseVisualStyleBackColor = True
        '
        'chkEmails
        '
        Me.chkEmails.AutoSize = True
        Me.chkEmails.CheckAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkEmails.Location = New System.Drawing.Point(3, 3)
        Me.chkEmails.Name = "chkEmails"
        Me.chkEmails.Size = New System.Drawing.Size(18, 25)
        Me.chkEmails.TabIndex = 0
        Me.chkEmails.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEmails.UseVisualStyleBackColor = True
        '
        'tlpMessageDetail
        '
        Me.tlpMessageDetail.ColumnCount = 1
        Me.tlpMessageDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Controls.Add(Me.wbPreview, 0, 3)
        Me.tlpMessageDetail.Controls.Add(Me.lvFiles, 0, 2)
        Me.tlpMessageDetail.Controls.Add(Me.tlpSubject, 0, 1)
        Me.tlpMessageDetail.Controls.Add(Me.tbFrom, 0, 0)
        Me.tlpMessageDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessageDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMessageDetail.Location = New System.Drawing.Point(0, 0)
        Me.tlpMessageDetail.Name = "tlpMessageDetail"
        Me.tlpMessageDetail.RowCount = 4
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Size = New System.Drawing.Size(1118, 454)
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
        Me.lvFiles.Size = New System.Drawing.Size(1118, 60)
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
        Me.tlpSubject.Controls.Add(Me.tbTo, 0, 1)
        Me.tlpSubject.Controls.Add(Me.cmdPrint, 2, 0)
        Me.tlpSubject.Controls.Add(Me.tbSubject, 0, 0)
        Me.tlpSubject.Controls.Add(Me.cbSaveEmail, 1, 0)
        Me.tlpSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSubject.Location = New System.Drawing.Point(0, 22)
        Me.tlpSubject.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSubject.Name = "tlpSubject"
        Me.tlpSubject.RowCount = 3
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.Size = New System.Drawing.Size(1118, 76)
        Me.tlpSubject.TabIndex = 1
        '
        'tbCC
        '
        Me.tbCC.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCC.Location = New System.Drawing.Point(3, 55)
        Me.tbCC.Name = "tbCC"
        Me.tbCC.ReadOnly = True
        Me.tbCC.Size = New System.Drawing.Size(930, 16)
        Me.tbCC.TabIndex = 4
        '
        'tbTo
        '
        Me.tbTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tlpSubject.SetColumnSpan(Me.tbTo, 2)
        Me.tbTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTo.Location = New System.Drawing.Point(3, 31)
        Me.tbTo.Name = "tbTo"
        Me.tbTo.ReadOnly = True
        Me.tbTo.Size = New System.Drawing.Size(1080, 16)
        Me.tbTo.TabIndex = 3
        Me.tbTo.Text = "To:"
        '
        'cmdPrint
        '
        Me.cmdPrint.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdPrint.ImageKey = "print"
        Me.cmdPrint.ImageList = Me.il16
        Me.cmdPrint.Location = New System.Drawing.Point(1086, 0)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(29, 28)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'tbSubject
        '
        Me.tbSubject.BackColor = System.Drawing.SystemColors.Control
        Me.tbSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSubject.Location = New System.Drawing.Point(3, 3)
        Me.tbSubject.Multiline = True
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.ReadOnly = True
        Me.tbSubject.Size = New System.Drawing.Size(930, 22)
        Me.tbSubject.TabIndex = 0
        Me.tbSubject.Text = "Subject:"
        Me.tbSubject.WordWrap = False
        '
        'cbSaveEmail
        '
        Me.cbSaveEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbSaveEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSaveEmail.ImageKey = "save"
        Me.cbSaveEmail.ImageList = Me.il16
        Me.cbSaveEmail.Location = New System.Drawing.Point(939, 0)
        Me.cbSaveEmail.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cbSaveEmail.Name = "cbSaveEmail"
        Me.cbSaveEmail.Size = New System.Drawing.Size(144, 28)
        Me.cbSaveEmail.TabIndex = 1
        Me.cbSaveEmail.Text = "Export to File ..."
        Me.cbSaveEmail.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbSaveEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbSaveEmail.UseVisualStyleBackColor = True
        '
        'tbFrom
        '
        Me.tbFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFrom.Location = New System.Drawing.Point(3, 3)
        Me.tbFrom.Name = "tbFrom"
        Me.tbFrom.ReadOnly = True
        Me.tbFrom.Size = New System.Drawing.Size(1112, 16)
        Me.tbFrom.TabIndex = 0
        Me.tbFrom.Text = "From:"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 2
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.Controls.Add(Me.tblMain, 0, 0)
        Me.tlpMain.Controls.Add(Me.sbBar, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMain.Size = New System.Drawing.Size(1529, 986)
        Me.tlpMain.TabIndex = 0
        '
        'cmsAttachments
        '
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
        Me.SaveAsToolStripMenuItem.Image = CType(resources.GetObject("SaveAsToolStripMenuItem.Image"), System.Drawing.Image)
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
        Me.RemoveToolStripMenuItem.Image = CType(resources.GetObject("RemoveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove Attachment"
        '
        'cmsHelp
        '
        Me.cmsHelp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProductWebsiteToolStripMenuItem, Me.ToolStripMenuItem4, Me.LicenseInformationToolStripMenuItem, Me.PurchaseNowToolStripMenuItem, Me.ToolStripMenuItem3, Me.AboutToolStripMenuItem})
        Me.cmsHelp.Name = "cmsHelp"
        Me.cmsHelp.Size = New System.Drawing.Size(180, 104)
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(176, 6)
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'PurchaseNowToolStripMenuItem
        '
        Me.PurchaseNowToolStripMenuItem.Name = "PurchaseNowToolStripMenuItem"
        Me.PurchaseNowToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.PurchaseNowToolStripMenuItem.Text = "Purchase Now"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(176, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'cmsFolder
        '
        Me.cmsFolder.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsPDFToolStripMenuItem1, Me.AsWordDocumentFormatDOCXToolStripMenuItem, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripSeparator3, Me.ToolStripMenuItem12})
        Me.cmsFolder.Name = "cmsPST"
        Me.cmsFolder.Size = New System.Drawing.Size(267, 208)
        '
        'ExportAsPDFToolStripMenuItem1
        '
        Me.ExportAsPDFToolStripMenuItem1.Image = CType(resources.GetObject("ExportAsPDFToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ExportAsPDFToolStripMenuItem1.Name = "ExportAsPDFToolStripMenuItem1"
        Me.ExportAsPDFToolStripMenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsPDFToolStripMenuItem1.Text = "As Portable Document Format (PDF)"
        '
        'AsWordDocumentFormatDOCXToolStripMenuItem
        '
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Image = CType(resources.GetObject("AsWordDocumentFormatDOCXToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Name = "AsWordDocumentFormatDOCXToolStripMenuItem"
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem.Text = "As Word Document Format (DOCX)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem6.Text = "As Outlook Message Format (MSG)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem7.Text = "As MIME HTML Format (MHTML)"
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(263, 6)
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Image = CType(resources.GetObject("ToolStripMenuItem12.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem12.Text = "As MBOX Format (MBOX)"
        '
        'cmsEmail
        '
        Me.cmsEmail.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportAsPDFToolStripMenuItem2, Me.AsWordDocumentFormatDOCXToolStripMenuItem1, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripSeparator4, Me.ToolStripMenuItem19})
        Me.cmsEmail.Name = "cmsPST"
        Me.cmsEmail.Size = New System.Drawing.Size(267, 186)
        '
        'ExportAsPDFToolStripMenuItem2
        '
        Me.ExportAsPDFToolStripMenuItem2.Image = CType(resources.GetObject("ExportAsPDFToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ExportAsPDFToolStripMenuItem2.Name = "ExportAsPDFToolStripMenuItem2"
        Me.ExportAsPDFToolStripMenuItem2.Size = New System.Drawing.Size(266, 22)
        Me.ExportAsPDFToolStripMenuItem2.Text = "As Portable Document Format (PDF)"
        '
        'AsWordDocumentFormatDOCXToolStripMenuItem1
        '
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Image = CType(resources.GetObject("AsWordDocumentFormatDOCXToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Name = "AsWordDocumentFormatDOCXToolStripMenuItem1"
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Size = New System.Drawing.Size(266, 22)
        Me.AsWordDocumentFormatDOCXToolStripMenuItem1.Text = "As Word Document Format (DOCX)"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Image = CType(resources.GetObject("ToolStripMenuItem14.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(266, 22)
        Me.ToolStripMenuItem14.Text = "As Outlook Message Format (MSG)"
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(263, 6)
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
        Me.ClientSize = New System.Drawing.Size(1529, 986)
        Me.Controls.Add(Me.tlpMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor EML Viewer"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tblMain.Panel1.ResumeLayout(False)
        Me.tblMain.Panel2.ResumeLayout(False)
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblMain.ResumeLayout(False)
        Me.tlpPST.ResumeLayout(False)
        Me.tlpPST.PerformLayout()
        Me.tblRight.Panel1.ResumeLayout(False)
        Me.tblRight.Panel2.ResumeLayout(False)
        CType(Me.tblRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblRight.ResumeLayout(False)
        Me.tlpFolder.ResumeLayout(False)
        Me.tlpFolderTop.ResumeLayout(False)
        Me.tlpFolderTop.PerformLayout()
        Me.tlpMessageDetail.ResumeLayout(False)
        Me.tlpMessageDetail.PerformLayout()
        Me.tlpSubject.ResumeLayout(False)
        Me.tlpSubject.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.cmsAttachments.ResumeLayout(False)
        Me.cmsHelp.ResumeLayout(False)
        Me.cmsFolder.ResumeLayout(False)
        Me.cmsEmail.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
