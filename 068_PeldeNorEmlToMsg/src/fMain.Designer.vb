<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMain))
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPSTsOpened = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblLoadingFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbLoadingFolder = New System.Windows.Forms.ToolStripProgressBar()
        Me.cbCancelLoading = New System.Windows.Forms.ToolStripSplitButton()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdAddFiles = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdAddFolders = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FAQsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckSupportValidityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblRight = New System.Windows.Forms.SplitContainer()
        Me.tlpFolder = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cbHorizontal = New System.Windows.Forms.RadioButton()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.lblFolderName = New System.Windows.Forms.CheckBox()
        Me.cbVertical = New System.Windows.Forms.RadioButton()
        Me.cmdSaveAsPdfEmails = New System.Windows.Forms.Button()
        Me.tlpMessageDetail = New System.Windows.Forms.TableLayoutPanel()
        Me.wbPreview = New System.Windows.Forms.WebBrowser()
        Me.tlpSubject = New System.Windows.Forms.TableLayoutPanel()
        Me.tbSubject = New System.Windows.Forms.TextBox()
        Me.tbTo = New System.Windows.Forms.TextBox()
        Me.tbCC = New System.Windows.Forms.TextBox()
        Me.cmdSaveAsPdfEmail = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.tbFrom = New System.Windows.Forms.TextBox()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.colAttachment = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsAttachments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.tblRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblRight.Panel1.SuspendLayout()
        Me.tblRight.Panel2.SuspendLayout()
        Me.tblRight.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.tlpMessageDetail.SuspendLayout()
        Me.tlpSubject.SuspendLayout()
        Me.cmsAttachments.SuspendLayout()
        Me.SuspendLayout()
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "pdf")
        Me.il16.Images.SetKeyName(1, "folder2")
        Me.il16.Images.SetKeyName(2, "mail")
        Me.il16.Images.SetKeyName(3, "mail_attach")
        Me.il16.Images.SetKeyName(4, "task")
        Me.il16.Images.SetKeyName(5, "appointment")
        Me.il16.Images.SetKeyName(6, "contact")
        Me.il16.Images.SetKeyName(7, "folder")
        Me.il16.Images.SetKeyName(8, "journal")
        Me.il16.Images.SetKeyName(9, "appointment_attach")
        Me.il16.Images.SetKeyName(10, "task_attach")
        Me.il16.Images.SetKeyName(11, "contact_attach")
        Me.il16.Images.SetKeyName(12, "journal_attach")
        Me.il16.Images.SetKeyName(13, "pst")
        Me.il16.Images.SetKeyName(14, "filter_applied")
        Me.il16.Images.SetKeyName(15, "p")
        Me.il16.Images.SetKeyName(16, "filter_remove")
        Me.il16.Images.SetKeyName(17, "print")
        Me.il16.Images.SetKeyName(18, "msg_save")
        Me.il16.Images.SetKeyName(19, "attachment")
        '
        'lvEmails
        '
        Me.lvEmails.CheckBoxes = True
        Me.lvEmails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Location = New System.Drawing.Point(0, 30)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(1040, 362)
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.TabIndex = 1
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'sbBar
        '
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 800)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(1043, 22)
        Me.sbBar.TabIndex = 2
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
        Me.lblPSTsOpened.Text = "EML files in List : None"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddFiles, Me.ToolStripSeparator1, Me.cmdAddFolders, Me.ToolStripSeparator2, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1043, 54)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdAddFiles
        '
        Me.cmdAddFiles.Image = CType(resources.GetObject("cmdAddFiles.Image"), System.Drawing.Image)
        Me.cmdAddFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddFiles.Name = "cmdAddFiles"
        Me.cmdAddFiles.Size = New System.Drawing.Size(83, 51)
        Me.cmdAddFiles.Text = "Add EML files"
        Me.cmdAddFiles.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'cmdAddFolders
        '
        Me.cmdAddFolders.Image = CType(resources.GetObject("cmdAddFolders.Image"), System.Drawing.Image)
        Me.cmdAddFolders.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddFolders.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddFolders.Name = "cmdAddFolders"
        Me.cmdAddFolders.Size = New System.Drawing.Size(100, 51)
        Me.cmdAddFolders.Text = "Add EML Folders"
        Me.cmdAddFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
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
        'tblRight
        '
        Me.tblRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRight.Location = New System.Drawing.Point(0, 54)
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
        Me.tblRight.Size = New System.Drawing.Size(1043, 746)
        Me.tblRight.SplitterDistance = 392
        Me.tblRight.TabIndex = 1
        '
        'tlpFolder
        '
        Me.tlpFolder.ColumnCount = 1
        Me.tlpFolder.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Controls.Add(Me.lvEmails, 0, 1)
        Me.tlpFolder.Controls.Add(Me.tlpFolderTop, 0, 0)
        Me.tlpFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolder.Location = New System.Drawing.Point(0, 0)
        Me.tlpFolder.Name = "tlpFolder"
        Me.tlpFolder.RowCount = 2
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpFolder.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolder.Size = New System.Drawing.Size(1043, 392)
        Me.tlpFolder.TabIndex = 0
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 4
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpFolderTop.Controls.Add(Me.cbHorizontal, 2, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Controls.Add(Me.cbVertical, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsPdfEmails, 3, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 1)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(1043, 27)
        Me.tlpFolderTop.TabIndex = 0
        '
        'cbHorizontal
        '
        Me.cbHorizontal.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbHorizontal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbHorizontal.ImageKey = "topbottom"
        Me.cbHorizontal.ImageList = Me.il
        Me.cbHorizontal.Location = New System.Drawing.Point(859, 0)
        Me.cbHorizontal.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbHorizontal.Name = "cbHorizontal"
        Me.cbHorizontal.Size = New System.Drawing.Size(33, 27)
        Me.cbHorizontal.TabIndex = 2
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
        Me.lblFolderName.Size = New System.Drawing.Size(817, 21)
        Me.lblFolderName.TabIndex = 0
        Me.lblFolderName.Text = "List of EML Files for Conversion to MSG" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblFolderName.UseVisualStyleBackColor = True
        '
        'cbVertical
        '
        Me.cbVertical.Appearance = System.Windows.Forms.Appearance.Button
        Me.cbVertical.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbVertical.ImageKey = "leftright"
        Me.cbVertical.ImageList = Me.il
        Me.cbVertical.Location = New System.Drawing.Point(824, 0)
        Me.cbVertical.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbVertical.Name = "cbVertical"
        Me.cbVertical.Size = New System.Drawing.Size(33, 27)
        Me.cbVertical.TabIndex = 1
        Me.cbVertical.TabStop = True
        Me.cbVertical.UseVisualStyleBackColor = True
        '
        'cmdSaveAsPdfEmails
        '
        Me.cmdSaveAsPdfEmails.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmdSaveAsPdfEmails.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmails.ImageKey = "msg_save"
        Me.cmdSaveAsPdfEmails.ImageList = Me.il16
        Me.cmdSaveAsPdfEmails.Location = New System.Drawing.Point(896, 0)
        Me.cmdSaveAsPdfEmails.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmails.Name = "cmdSaveAsPdfEmails"
        Me.cmdSaveAsPdfEmails.Size = New System.Drawing.Size(144, 27)
        Me.cmdSaveAsPdfEmails.TabIndex = 3
        Me.cmdSaveAsPdfEmails.Text = "Save as MSGs"
        Me.cmdSaveAsPdfEmails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmails.UseVisualStyleBackColor = True
        '
        'tlpMessageDetail
        '
        Me.tlpMessageDetail.ColumnCount = 1
        Me.tlpMessageDetail.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Controls.Add(Me.wbPreview, 0, 3)
        Me.tlpMessageDetail.Controls.Add(Me.tlpSubject, 0, 1)
        Me.tlpMessageDetail.Controls.Add(Me.tbFrom, 0, 0)
        Me.tlpMessageDetail.Controls.Add(Me.lvFiles, 0, 2)
        Me.tlpMessageDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessageDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tlpMessageDetail.Location = New System.Drawing.Point(0, 0)
        Me.tlpMessageDetail.Name = "tlpMessageDetail"
        Me.tlpMessageDetail.RowCount = 4
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 76.0!))
        Me.tlpMessageDetail.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessageDetail.Size = New System.Drawing.Size(1043, 350)
        Me.tlpMessageDetail.TabIndex = 4
        '
        'wbPreview
        '
        Me.wbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbPreview.Location = New System.Drawing.Point(0, 174)
        Me.wbPreview.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.wbPreview.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPreview.Name = "wbPreview"
        Me.wbPreview.Size = New System.Drawing.Size(1040, 176)
        Me.wbPreview.TabIndex = 0
        '
        'tlpSubject
        '
        Me.tlpSubject.ColumnCount = 3
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpSubject.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.tlpSubject.Controls.Add(Me.tbSubject, 0, 0)
        Me.tlpSubject.Controls.Add(Me.tbTo, 0, 1)
        Me.tlpSubject.Controls.Add(Me.tbCC, 0, 2)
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
        Me.tlpSubject.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpSubject.Size = New System.Drawing.Size(1043, 76)
        Me.tlpSubject.TabIndex = 1
        '
        'tbSubject
        '
        Me.tbSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbSubject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSubject.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbSubject.Location = New System.Drawing.Point(5, 3)
        Me.tbSubject.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.tbSubject.Name = "tbSubject"
        Me.tbSubject.ReadOnly = True
        Me.tbSubject.Size = New System.Drawing.Size(848, 22)
        Me.tbSubject.TabIndex = 0
        Me.tbSubject.Text = "Subject:"
        '
        'tbTo
        '
        Me.tbTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbTo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbTo.Location = New System.Drawing.Point(5, 31)
        Me.tbTo.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.tbTo.Name = "tbTo"
        Me.tbTo.ReadOnly = True
        Me.tbTo.Size = New System.Drawing.Size(848, 16)
        Me.tbTo.TabIndex = 3
        '
        'tbCC
        '
        Me.tbCC.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbCC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbCC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbCC.Location = New System.Drawing.Point(5, 55)
        Me.tbCC.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.tbCC.Name = "tbCC"
        Me.tbCC.ReadOnly = True
        Me.tbCC.Size = New System.Drawing.Size(848, 16)
        Me.tbCC.TabIndex = 4
        '
        'cmdSaveAsPdfEmail
        '
        Me.cmdSaveAsPdfEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAsPdfEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmail.ImageKey = "msg_save"
        Me.cmdSaveAsPdfEmail.ImageList = Me.il16
        Me.cmdSaveAsPdfEmail.Location = New System.Drawing.Point(861, 0)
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
        Me.cmdPrint.ImageList = Me.il16
        Me.cmdPrint.Location = New System.Drawing.Point(1008, 0)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(32, 28)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'tbFrom
        '
        Me.tbFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFrom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFrom.Location = New System.Drawing.Point(5, 3)
        Me.tbFrom.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.tbFrom.Name = "tbFrom"
        Me.tbFrom.ReadOnly = True
        Me.tbFrom.Size = New System.Drawing.Size(1033, 16)
        Me.tbFrom.TabIndex = 0
        Me.tbFrom.Text = "From:"
        '
        'lvFiles
        '
        Me.lvFiles.BackColor = System.Drawing.SystemColors.Window
        Me.lvFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAttachment})
        Me.lvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvFiles.HideSelection = False
        Me.lvFiles.LabelWrap = False
        Me.lvFiles.Location = New System.Drawing.Point(5, 98)
        Me.lvFiles.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(1033, 76)
        Me.lvFiles.SmallImageList = Me.ilFiles
        Me.lvFiles.TabIndex = 7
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
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'cmsAttachments
        '
        Me.cmsAttachments.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmsAttachments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripMenuItem2, Me.SaveAsToolStripMenuItem, Me.SaveAllToolStripMenuItem})
        Me.cmsAttachments.Name = "cmsAttachments"
        Me.cmsAttachments.Size = New System.Drawing.Size(196, 76)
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
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1043, 822)
        Me.Controls.Add(Me.tblRight)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor EML to MSG Converter"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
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
        Me.cmsAttachments.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvEmails As System.Windows.Forms.ListView
    Friend WithEvents sbBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdAddFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents tblRight As System.Windows.Forms.SplitContainer
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSaveAsPdfEmail As System.Windows.Forms.Button
    Friend WithEvents tlpFolder As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSaveAsPdfEmails As System.Windows.Forms.Button
    Friend WithEvents lblFolderName As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HelpManualToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents cbHorizontal As RadioButton
    Friend WithEvents il As ImageList
    Friend WithEvents cbVertical As RadioButton
    Friend WithEvents cmdAddFolders As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents lblPSTsOpened As ToolStripStatusLabel
    Friend WithEvents lblLoadingFolder As ToolStripStatusLabel
    Friend WithEvents pbLoadingFolder As ToolStripProgressBar
    Friend WithEvents cbCancelLoading As ToolStripSplitButton
    Friend WithEvents lblVersion As ToolStripStatusLabel
    Friend WithEvents lblFilter As ToolStripStatusLabel
    Friend WithEvents FBD As FolderBrowserDialog
    Friend WithEvents cmdPrint As Button
    Friend WithEvents FAQsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LicenseInformationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckSupportValidityToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents tlpMessageDetail As TableLayoutPanel
    Friend WithEvents tlpSubject As TableLayoutPanel
    Friend WithEvents tbSubject As TextBox
    Friend WithEvents tbTo As TextBox
    Friend WithEvents tbCC As TextBox
    Friend WithEvents lvFiles As ListView
    Friend WithEvents colAttachment As ColumnHeader
    Friend WithEvents ilFiles As ImageList
    Friend WithEvents tbFrom As TextBox
    Friend WithEvents wbPreview As WebBrowser
    Friend WithEvents cmsAttachments As ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SaveAllToolStripMenuItem As ToolStripMenuItem
End Class
