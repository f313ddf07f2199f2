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
        Me.panelTree = New System.Windows.Forms.Panel()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.tlpAcountsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAddMboxes = New System.Windows.Forms.LinkLabel()
        Me.lblMboxStatus = New System.Windows.Forms.Label()
        Me.lvMbox = New System.Windows.Forms.ListView()
        Me.colFileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSaveAsPdfFolders = New System.Windows.Forms.Button()
        Me.lblFoldersList = New System.Windows.Forms.Label()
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
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.pFolderInfo = New System.Windows.Forms.Panel()
        Me.tlpFolderWait = New System.Windows.Forms.TableLayoutPanel()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.lblLoading = New System.Windows.Forms.Label()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.lblPercentage = New System.Windows.Forms.Label()
        Me.tlpFolderTop = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdSaveAsPdfEmails = New System.Windows.Forms.Button()
        Me.lblSearchInfo = New System.Windows.Forms.Label()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsMbox = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar.SuspendLayout()
        Me.tb.SuspendLayout()
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tblMain.Panel1.SuspendLayout()
        Me.tblMain.Panel2.SuspendLayout()
        Me.tblMain.SuspendLayout()
        Me.tlpPST.SuspendLayout()
        Me.panelTree.SuspendLayout()
        Me.pAccountsInfo.SuspendLayout()
        Me.tlpAcountsInfo.SuspendLayout()
        Me.tlpPSTTop.SuspendLayout()
        Me.tlpFolder.SuspendLayout()
        Me.tlpNavigations.SuspendLayout()
        Me.panelPages.SuspendLayout()
        Me.panelFolder.SuspendLayout()
        Me.pFolderInfo.SuspendLayout()
        Me.tlpFolderWait.SuspendLayout()
        Me.tlpFolderTop.SuspendLayout()
        Me.cmsMbox.SuspendLayout()
        Me.SuspendLayout()
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "mail")
        Me.il16.Images.SetKeyName(1, "mail_attach")
        Me.il16.Images.SetKeyName(2, "print")
        Me.il16.Images.SetKeyName(3, "up")
        Me.il16.Images.SetKeyName(4, "down")
        Me.il16.Images.SetKeyName(5, "mbox")
        Me.il16.Images.SetKeyName(6, "attachment")
        Me.il16.Images.SetKeyName(7, "delete")
        Me.il16.Images.SetKeyName(8, "pdf")
        '
        'sbBar
        '
        Me.sbBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblVersion, Me.lblLoadingFolder, Me.pbLoadingFolder, Me.cbCancelLoading})
        Me.sbBar.Location = New System.Drawing.Point(0, 757)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Size = New System.Drawing.Size(1302, 31)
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
        Me.lblActiveFolder.Text = "Active MBOX : "
        Me.lblActiveFolder.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblVersion
        '
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(88, 26)
        Me.lblVersion.Text = "TRIAL VERSION"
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
        'tb
        '
        Me.tb.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tb.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpen, Me.ToolStripSeparator1, Me.cmdSettings, Me.ToolStripSeparator3, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1302, 54)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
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
        Me.tblMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMain.Location = New System.Drawing.Point(0, 54)
        Me.tblMain.Name = "tblMain"
        '
        'tblMain.Panel1
        '
        Me.tblMain.Panel1.Controls.Add(Me.tlpPST)
        '
        'tblMain.Panel2
        '
        Me.tblMain.Panel2.Controls.Add(Me.tlpFolder)
        Me.tblMain.Size = New System.Drawing.Size(1302, 703)
        Me.tblMain.SplitterDistance = 322
        Me.tblMain.TabIndex = 1
        '
        'tlpPST
        '
        Me.tlpPST.ColumnCount = 1
        Me.tlpPST.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Controls.Add(Me.panelTree, 0, 1)
        Me.tlpPST.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpPST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPST.Location = New System.Drawing.Point(0, 0)
        Me.tlpPST.Name = "tlpPST"
        Me.tlpPST.RowCount = 2
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpPST.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPST.Size = New System.Drawing.Size(322, 703)
        Me.tlpPST.TabIndex = 0
        '
        'panelTree
        '
        Me.panelTree.Controls.Add(Me.pAccountsInfo)
        Me.panelTree.Controls.Add(Me.lvMbox)
        Me.panelTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelTree.Location = New System.Drawing.Point(3, 33)
        Me.panelTree.Name = "panelTree"
        Me.panelTree.Size = New System.Drawing.Size(316, 667)
        Me.panelTree.TabIndex = 6
        '
        'pAccountsInfo
        '
        Me.pAccountsInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pAccountsInfo.Controls.Add(Me.tlpAcountsInfo)
        Me.pAccountsInfo.Location = New System.Drawing.Point(14, 181)
        Me.pAccountsInfo.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.pAccountsInfo.Name = "pAccountsInfo"
        Me.pAccountsInfo.Size = New System.Drawing.Size(215, 122)
        Me.pAccountsInfo.TabIndex = 10
        '
        'tlpAcountsInfo
        '
        Me.tlpAcountsInfo.ColumnCount = 1
        Me.tlpAcountsInfo.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.Controls.Add(Me.lblAddMboxes, 0, 0)
        Me.tlpAcountsInfo.Controls.Add(Me.lblMboxStatus, 0, 1)
        Me.tlpAcountsInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAcountsInfo.Location = New System.Drawing.Point(0, 0)
        Me.tlpAcountsInfo.Name = "tlpAcountsInfo"
        Me.tlpAcountsInfo.RowCount = 2
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAcountsInfo.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpAcountsInfo.Size = New System.Drawing.Size(213, 120)
        Me.tlpAcountsInfo.TabIndex = 7
        '
        'lblAddMboxes
        '
        Me.lblAddMboxes.AutoSize = True
        Me.lblAddMboxes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddMboxes.Location = New System.Drawing.Point(3, 0)
        Me.lblAddMboxes.Name = "lblAddMboxes"
        Me.lblAddMboxes.Size = New System.Drawing.Size(207, 40)
        Me.lblAddMboxes.TabIndex = 0
        Me.lblAddMboxes.TabStop = True
        Me.lblAddMboxes.Text = "Add MBOX Files"
        Me.lblAddMboxes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMboxStatus
        '
        Me.lblMboxStatus.AutoSize = True
        Me.lblMboxStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMboxStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMboxStatus.Location = New System.Drawing.Point(3, 40)
        Me.lblMboxStatus.Name = "lblMboxStatus"
        Me.lblMboxStatus.Size = New System.Drawing.Size(207, 80)
        Me.lblMboxStatus.TabIndex = 1
        Me.lblMboxStatus.Text = resources.GetString("lblMboxStatus.Text")
        Me.lblMboxStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lvMbox
        '
        Me.lvMbox.AllowDrop = True
        Me.lvMbox.AutoArrange = False
        Me.lvMbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvMbox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFileName})
        Me.lvMbox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvMbox.FullRowSelect = True
        Me.lvMbox.HideSelection = False
        Me.lvMbox.Location = New System.Drawing.Point(14, 3)
        Me.lvMbox.MultiSelect = False
        Me.lvMbox.Name = "lvMbox"
        Me.lvMbox.Size = New System.Drawing.Size(167, 161)
        Me.lvMbox.SmallImageList = Me.il16
        Me.lvMbox.TabIndex = 4
        Me.lvMbox.UseCompatibleStateImageBehavior = False
        Me.lvMbox.View = System.Windows.Forms.View.Details
        '
        'colFileName
        '
        Me.colFileName.Text = "File Name"
        Me.colFileName.Width = 260
        '
        'tlpPSTTop
        '
        Me.tlpPSTTop.ColumnCount = 3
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
        Me.tlpPSTTop.Size = New System.Drawing.Size(322, 30)
        Me.tlpPSTTop.TabIndex = 0
        '
        'cmdSaveAsPdfFolders
        '
        Me.cmdSaveAsPdfFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfFolders.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfFolders.ImageKey = "pdf"
        Me.cmdSaveAsPdfFolders.ImageList = Me.il16
        Me.cmdSaveAsPdfFolders.Location = New System.Drawing.Point(175, 0)
        Me.cmdSaveAsPdfFolders.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfFolders.Name = "cmdSaveAsPdfFolders"
        Me.cmdSaveAsPdfFolders.Size = New System.Drawing.Size(144, 30)
        Me.cmdSaveAsPdfFolders.TabIndex = 1
        Me.cmdSaveAsPdfFolders.Text = "Save as EML"
        Me.cmdSaveAsPdfFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfFolders.UseVisualStyleBackColor = True
        '
        'lblFoldersList
        '
        Me.lblFoldersList.AutoSize = True
        Me.lblFoldersList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFoldersList.Location = New System.Drawing.Point(3, 0)
        Me.lblFoldersList.Name = "lblFoldersList"
        Me.lblFoldersList.Size = New System.Drawing.Size(161, 30)
        Me.lblFoldersList.TabIndex = 0
        Me.lblFoldersList.Text = "MBOX Files"
        Me.lblFoldersList.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.tlpFolder.Size = New System.Drawing.Size(976, 703)
        Me.tlpFolder.TabIndex = 6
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
        Me.tlpNavigations.Location = New System.Drawing.Point(3, 671)
        Me.tlpNavigations.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpNavigations.Name = "tlpNavigations"
        Me.tlpNavigations.RowCount = 1
        Me.tlpNavigations.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpNavigations.Size = New System.Drawing.Size(970, 32)
        Me.tlpNavigations.TabIndex = 11
        '
        'lblNavigation
        '
        Me.lblNavigation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNavigation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNavigation.Location = New System.Drawing.Point(3, 0)
        Me.lblNavigation.Name = "lblNavigation"
        Me.lblNavigation.Size = New System.Drawing.Size(356, 32)
        Me.lblNavigation.TabIndex = 12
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
        Me.panelPages.Location = New System.Drawing.Point(362, 2)
        Me.panelPages.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.panelPages.Name = "panelPages"
        Me.panelPages.Size = New System.Drawing.Size(246, 30)
        Me.panelPages.TabIndex = 7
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
        Me.il.Images.SetKeyName(0, "first")
        Me.il.Images.SetKeyName(1, "last")
        Me.il.Images.SetKeyName(2, "next")
        Me.il.Images.SetKeyName(3, "previous")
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
        Me.panelFolder.Size = New System.Drawing.Size(967, 638)
        Me.panelFolder.TabIndex = 11
        '
        'lvEmails
        '
        Me.lvEmails.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEmails.FullRowSelect = True
        Me.lvEmails.HideSelection = False
        Me.lvEmails.Location = New System.Drawing.Point(29, 12)
        Me.lvEmails.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.lvEmails.Name = "lvEmails"
        Me.lvEmails.Size = New System.Drawing.Size(189, 235)
        Me.lvEmails.SmallImageList = Me.il16
        Me.lvEmails.TabIndex = 1
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'pFolderInfo
        '
        Me.pFolderInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pFolderInfo.Controls.Add(Me.tlpFolderWait)
        Me.pFolderInfo.Location = New System.Drawing.Point(29, 267)
        Me.pFolderInfo.Margin = New System.Windows.Forms.Padding(3, 3, 3, 6)
        Me.pFolderInfo.Name = "pFolderInfo"
        Me.pFolderInfo.Size = New System.Drawing.Size(189, 268)
        Me.pFolderInfo.TabIndex = 10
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
        Me.tlpFolderWait.TabIndex = 6
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Top
        Me.pb.Location = New System.Drawing.Point(3, 3)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(181, 4)
        Me.pb.TabIndex = 7
        '
        'lblLoading
        '
        Me.lblLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLoading.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoading.Location = New System.Drawing.Point(3, 10)
        Me.lblLoading.Name = "lblLoading"
        Me.lblLoading.Size = New System.Drawing.Size(181, 40)
        Me.lblLoading.TabIndex = 0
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
        Me.lblStatusInfo.TabIndex = 8
        Me.lblStatusInfo.Text = "This panel displays the emails from the selected folder. If you have already open" & _
    "ed a PST, click one of the folder (e.g., Inbox) from the Accounts tree box to sho" & _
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
        Me.lblPercentage.TabIndex = 9
        Me.lblPercentage.Text = "100%"
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tlpFolderTop
        '
        Me.tlpFolderTop.ColumnCount = 3
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 154.0!))
        Me.tlpFolderTop.Controls.Add(Me.cmdSaveAsPdfEmails, 2, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblSearchInfo, 1, 0)
        Me.tlpFolderTop.Controls.Add(Me.lblFolderName, 0, 0)
        Me.tlpFolderTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpFolderTop.Location = New System.Drawing.Point(0, 2)
        Me.tlpFolderTop.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.tlpFolderTop.Name = "tlpFolderTop"
        Me.tlpFolderTop.RowCount = 1
        Me.tlpFolderTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpFolderTop.Size = New System.Drawing.Size(976, 28)
        Me.tlpFolderTop.TabIndex = 0
        '
        'cmdSaveAsPdfEmails
        '
        Me.cmdSaveAsPdfEmails.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdSaveAsPdfEmails.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmails.ImageKey = "pdf"
        Me.cmdSaveAsPdfEmails.ImageList = Me.il16
        Me.cmdSaveAsPdfEmails.Location = New System.Drawing.Point(829, 0)
        Me.cmdSaveAsPdfEmails.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmails.Name = "cmdSaveAsPdfEmails"
        Me.cmdSaveAsPdfEmails.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfEmails.TabIndex = 4
        Me.cmdSaveAsPdfEmails.Text = "Export to EML"
        Me.cmdSaveAsPdfEmails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmails.UseVisualStyleBackColor = True
        '
        'lblSearchInfo
        '
        Me.lblSearchInfo.AutoSize = True
        Me.lblSearchInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchInfo.ForeColor = System.Drawing.Color.Green
        Me.lblSearchInfo.Location = New System.Drawing.Point(88, 0)
        Me.lblSearchInfo.Name = "lblSearchInfo"
        Me.lblSearchInfo.Size = New System.Drawing.Size(731, 28)
        Me.lblSearchInfo.TabIndex = 8
        Me.lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
        Me.lblSearchInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(3, 0)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(79, 28)
        Me.lblFolderName.TabIndex = 9
        Me.lblFolderName.Text = "Folder View"
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'cmsMbox
        '
        Me.cmsMbox.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem, Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem})
        Me.cmsMbox.Name = "cmsMbox"
        Me.cmsMbox.Size = New System.Drawing.Size(288, 70)
        '
        'SaveSelectedEmailsToMSGFilesToolStripMenuItem
        '
        Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem.Image = CType(resources.GetObject("SaveSelectedEmailsToMSGFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem.Name = "SaveSelectedEmailsToMSGFilesToolStripMenuItem"
        Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.SaveSelectedEmailsToMSGFilesToolStripMenuItem.Text = "Save selected Emails only to EML files"
        '
        'SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem
        '
        Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Image = CType(resources.GetObject("SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Name = "SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem"
        Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Size = New System.Drawing.Size(287, 22)
        Me.SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem.Text = "Save all Emails of this MBOX to EML files"
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1302, 788)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.Text = "PeldeNor MBOX to EML Converter"
        Me.sbBar.ResumeLayout(False)
        Me.sbBar.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.tblMain.Panel1.ResumeLayout(False)
        Me.tblMain.Panel2.ResumeLayout(False)
        CType(Me.tblMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tblMain.ResumeLayout(False)
        Me.tlpPST.ResumeLayout(False)
        Me.panelTree.ResumeLayout(False)
        Me.pAccountsInfo.ResumeLayout(False)
        Me.tlpAcountsInfo.ResumeLayout(False)
        Me.tlpAcountsInfo.PerformLayout()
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
        Me.cmsMbox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents sbBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tblMain As System.Windows.Forms.SplitContainer
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlpPST As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpPSTTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSaveAsPdfFolders As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FAQsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckSupportValidityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPSTsOpened As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblActiveFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLoadingFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pbLoadingFolder As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents cbCancelLoading As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblFilter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ilFiles As System.Windows.Forms.ImageList
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblFoldersList As System.Windows.Forms.Label
    Friend WithEvents lvMbox As System.Windows.Forms.ListView
    Friend WithEvents colFileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents tlpFolder As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpNavigations As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblNavigation As System.Windows.Forms.Label
    Friend WithEvents panelPages As System.Windows.Forms.Panel
    Friend WithEvents tbPages As System.Windows.Forms.TextBox
    Friend WithEvents cbLast As System.Windows.Forms.Button
    Friend WithEvents cbNext As System.Windows.Forms.Button
    Friend WithEvents cbPrevious As System.Windows.Forms.Button
    Friend WithEvents cbFirst As System.Windows.Forms.Button
    Friend WithEvents panelFolder As System.Windows.Forms.Panel
    Friend WithEvents lvEmails As System.Windows.Forms.ListView
    Friend WithEvents pFolderInfo As System.Windows.Forms.Panel
    Friend WithEvents tlpFolderWait As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents lblStatusInfo As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSaveAsPdfEmails As System.Windows.Forms.Button
    Friend WithEvents lblSearchInfo As System.Windows.Forms.Label
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    Friend WithEvents cmsMbox As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SaveSelectedEmailsToMSGFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAllEmailsOfThisMBOXToMSGFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panelTree As System.Windows.Forms.Panel
    Friend WithEvents pAccountsInfo As System.Windows.Forms.Panel
    Friend WithEvents tlpAcountsInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAddMboxes As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMboxStatus As System.Windows.Forms.Label
End Class
