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
        Me.tvAccounts = New System.Windows.Forms.TreeView()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lvEmails = New System.Windows.Forms.ListView()
        Me.cmsEmails = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.saveMsgFilesInPst = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbBar = New System.Windows.Forms.StatusStrip()
        Me.lblPSTsOpened = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblActiveFolder = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblFolderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.cmdAddMSGFolder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRemoveFolder = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSimpleMode = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblMain = New System.Windows.Forms.SplitContainer()
        Me.tlpAccounts = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpPSTTop = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAccountsList = New System.Windows.Forms.CheckBox()
        Me.cmdSaveAsPdfFolders = New System.Windows.Forms.Button()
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
        Me.cmdSaveAsPdfEmails = New System.Windows.Forms.Button()
        Me.lblSearchInfo = New System.Windows.Forms.Label()
        Me.lblFolderName = New System.Windows.Forms.Label()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpAcountsInfo = New System.Windows.Forms.TableLayoutPanel()
        Me.lblAddImapAccount = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pAccountsInfo = New System.Windows.Forms.Panel()
        Me.cmsFolderSsave = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSaveMsgFolderToNewPst = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveMsgFolderToExistingPst = New System.Windows.Forms.ToolStripMenuItem()
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmsRoot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkIncludeSubFolders = New System.Windows.Forms.CheckBox()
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
        Me.cmsFolderSsave.SuspendLayout()
        Me.cmsRoot.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvAccounts
        '
        Me.tvAccounts.BackColor = System.Drawing.SystemColors.Window
        Me.tvAccounts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvAccounts.CheckBoxes = True
        Me.tvAccounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvAccounts.HideSelection = False
        Me.tvAccounts.Indent = 19
        Me.tvAccounts.Location = New System.Drawing.Point(1265, 59)
        Me.tvAccounts.Margin = New System.Windows.Forms.Padding(6, 2, 3, 0)
        Me.tvAccounts.Name = "tvAccounts"
        Me.tvAccounts.Size = New System.Drawing.Size(215, 111)
        Me.tvAccounts.TabIndex = 1
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "mail")
        Me.il16.Images.SetKeyName(1, "mail_attach")
        Me.il16.Images.SetKeyName(2, "task")
        Me.il16.Images.SetKeyName(3, "appointment")
        Me.il16.Images.SetKeyName(4, "contact")
        Me.il16.Images.SetKeyName(5, "outlookfolder")
        Me.il16.Images.SetKeyName(6, "journal")
        Me.il16.Images.SetKeyName(7, "appointment_attach")
        Me.il16.Images.SetKeyName(8, "task_attach")
        Me.il16.Images.SetKeyName(9, "contact_attach")
        Me.il16.Images.SetKeyName(10, "journal_attach")
        Me.il16.Images.SetKeyName(11, "filter_applied")
        Me.il16.Images.SetKeyName(12, "filter")
        Me.il16.Images.SetKeyName(13, "filter_remove")
        Me.il16.Images.SetKeyName(14, "print")
        Me.il16.Images.SetKeyName(15, "attachment")
        Me.il16.Images.SetKeyName(16, "pst")
        Me.il16.Images.SetKeyName(17, "chat")
        Me.il16.Images.SetKeyName(18, "folder")
        Me.il16.Images.SetKeyName(19, "folder-home")
        Me.il16.Images.SetKeyName(20, "folder-open")
        '
        'lvEmails
        '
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
        Me.lvEmails.TabIndex = 1
        Me.lvEmails.UseCompatibleStateImageBehavior = False
        Me.lvEmails.View = System.Windows.Forms.View.Details
        '
        'cmsEmails
        '
        Me.cmsEmails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.saveMsgFilesInPst})
        Me.cmsEmails.Name = "cmsEmails"
        Me.cmsEmails.Size = New System.Drawing.Size(190, 26)
        '
        'saveMsgFilesInPst
        '
        Me.saveMsgFilesInPst.Image = CType(resources.GetObject("saveMsgFilesInPst.Image"), System.Drawing.Image)
        Me.saveMsgFilesInPst.Name = "saveMsgFilesInPst"
        Me.saveMsgFilesInPst.Size = New System.Drawing.Size(189, 22)
        Me.saveMsgFilesInPst.Text = "Save in Existing PST ..."
        '
        'sbBar
        '
        Me.sbBar.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.sbBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblPSTsOpened, Me.lblActiveFolder, Me.lblFolderStatus, Me.lblVersion})
        Me.sbBar.Location = New System.Drawing.Point(0, 699)
        Me.sbBar.Name = "sbBar"
        Me.sbBar.Padding = New System.Windows.Forms.Padding(2, 0, 14, 0)
        Me.sbBar.Size = New System.Drawing.Size(1512, 24)
        Me.sbBar.TabIndex = 5
        Me.sbBar.Text = "StatusStrip1"
        '
        'lblPSTsOpened
        '
        Me.lblPSTsOpened.AutoSize = False
        Me.lblPSTsOpened.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblPSTsOpened.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblPSTsOpened.Name = "lblPSTsOpened"
        Me.lblPSTsOpened.Size = New System.Drawing.Size(200, 19)
        Me.lblPSTsOpened.Text = "MSG Folders:"
        Me.lblPSTsOpened.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActiveFolder
        '
        Me.lblActiveFolder.AutoSize = False
        Me.lblActiveFolder.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblActiveFolder.Name = "lblActiveFolder"
        Me.lblActiveFolder.Size = New System.Drawing.Size(1166, 19)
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
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddMSGFolder, Me.ToolStripSeparator1, Me.cmdRemoveFolder, Me.ToolStripSeparator3, Me.cmdSimpleMode, Me.ToolStripSeparator2, Me.cmdHelp})
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(1512, 39)
        Me.tb.TabIndex = 0
        Me.tb.Text = "ToolStrip1"
        '
        'cmdAddMSGFolder
        '
        Me.cmdAddMSGFolder.Image = CType(resources.GetObject("cmdAddMSGFolder.Image"), System.Drawing.Image)
        Me.cmdAddMSGFolder.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddMSGFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddMSGFolder.Name = "cmdAddMSGFolder"
        Me.cmdAddMSGFolder.Size = New System.Drawing.Size(127, 36)
        Me.cmdAddMSGFolder.Text = "Add MSG folder"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'cmdRemoveFolder
        '
        Me.cmdRemoveFolder.Image = CType(resources.GetObject("cmdRemoveFolder.Image"), System.Drawing.Image)
        Me.cmdRemoveFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRemoveFolder.Name = "cmdRemoveFolder"
        Me.cmdRemoveFolder.Size = New System.Drawing.Size(150, 36)
        Me.cmdRemoveFolder.Text = "Remove MSG Folder"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'cmdSimpleMode
        '
        Me.cmdSimpleMode.Image = CType(resources.GetObject("cmdSimpleMode.Image"), System.Drawing.Image)
        Me.cmdSimpleMode.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSimpleMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSimpleMode.Name = "cmdSimpleMode"
        Me.cmdSimpleMode.Size = New System.Drawing.Size(113, 36)
        Me.cmdSimpleMode.Text = "Simple Mode"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'cmdHelp
        '
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ProductWebsiteToolStripMenuItem, Me.ToolStripMenuItem8, Me.LicenseInformationToolStripMenuItem, Me.ToolStripMenuItem7, Me.AboutToolStripMenuItem})
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(77, 36)
        Me.cmdHelp.Text = "Help"
        '
        'HelpManualToolStripMenuItem
        '
        Me.HelpManualToolStripMenuItem.Name = "HelpManualToolStripMenuItem"
        Me.HelpManualToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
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
        Me.tblMain.Size = New System.Drawing.Size(1209, 619)
        Me.tblMain.SplitterDistance = 411
        Me.tblMain.SplitterWidth = 2
        Me.tblMain.TabIndex = 1
        '
        'tlpAccounts
        '
        Me.tlpAccounts.ColumnCount = 1
        Me.tlpAccounts.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccounts.Controls.Add(Me.chkIncludeSubFolders, 0, 2)
        Me.tlpAccounts.Controls.Add(Me.tlpPSTTop, 0, 0)
        Me.tlpAccounts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAccounts.Location = New System.Drawing.Point(0, 0)
        Me.tlpAccounts.Name = "tlpAccounts"
        Me.tlpAccounts.RowCount = 3
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAccounts.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tlpAccounts.Size = New System.Drawing.Size(411, 619)
        Me.tlpAccounts.TabIndex = 0
        '
        'tlpPSTTop
        '
        Me.tlpPSTTop.ColumnCount = 2
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPSTTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPSTTop.Controls.Add(Me.lblAccountsList, 0, 0)
        Me.tlpPSTTop.Controls.Add(Me.cmdSaveAsPdfFolders, 1, 0)
        Me.tlpPSTTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPSTTop.Location = New System.Drawing.Point(0, 0)
        Me.tlpPSTTop.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpPSTTop.Name = "tlpPSTTop"
        Me.tlpPSTTop.RowCount = 1
        Me.tlpPSTTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPSTTop.Size = New System.Drawing.Size(411, 30)
        Me.tlpPSTTop.TabIndex = 0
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
        Me.lblAccountsList.Size = New System.Drawing.Size(252, 26)
        Me.lblAccountsList.TabIndex = 3
        Me.lblAccountsList.Text = "MSG Folder (0)"
        Me.lblAccountsList.UseVisualStyleBackColor = True
        '
        'cmdSaveAsPdfFolders
        '
        Me.cmdSaveAsPdfFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdSaveAsPdfFolders.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfFolders.ImageKey = "pst"
        Me.cmdSaveAsPdfFolders.ImageList = Me.il16
        Me.cmdSaveAsPdfFolders.Location = New System.Drawing.Point(264, 0)
        Me.cmdSaveAsPdfFolders.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfFolders.Name = "cmdSaveAsPdfFolders"
        Me.cmdSaveAsPdfFolders.Size = New System.Drawing.Size(144, 30)
        Me.cmdSaveAsPdfFolders.TabIndex = 2
        Me.cmdSaveAsPdfFolders.Text = "Export to PST"
        Me.cmdSaveAsPdfFolders.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfFolders.UseVisualStyleBackColor = True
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
        Me.tlpFolder.Size = New System.Drawing.Size(796, 619)
        Me.tlpFolder.TabIndex = 2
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
        Me.tlpNavigations.Location = New System.Drawing.Point(3, 587)
        Me.tlpNavigations.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tlpNavigations.Name = "tlpNavigations"
        Me.tlpNavigations.RowCount = 1
        Me.tlpNavigations.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpNavigations.Size = New System.Drawing.Size(790, 32)
        Me.tlpNavigations.TabIndex = 11
        '
        'lblNavigation
        '
        Me.lblNavigation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNavigation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNavigation.Location = New System.Drawing.Point(3, 0)
        Me.lblNavigation.Name = "lblNavigation"
        Me.lblNavigation.Size = New System.Drawing.Size(266, 32)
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
        Me.panelPages.Location = New System.Drawing.Point(272, 2)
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
        Me.panelFolder.Size = New System.Drawing.Size(787, 554)
        Me.panelFolder.TabIndex = 11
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
        Me.tlpFolderTop.Size = New System.Drawing.Size(796, 28)
        Me.tlpFolderTop.TabIndex = 0
        '
        'cmdSaveAsPdfEmails
        '
        Me.cmdSaveAsPdfEmails.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdSaveAsPdfEmails.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSaveAsPdfEmails.ImageKey = "pst"
        Me.cmdSaveAsPdfEmails.ImageList = Me.il16
        Me.cmdSaveAsPdfEmails.Location = New System.Drawing.Point(649, 0)
        Me.cmdSaveAsPdfEmails.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdSaveAsPdfEmails.Name = "cmdSaveAsPdfEmails"
        Me.cmdSaveAsPdfEmails.Size = New System.Drawing.Size(144, 28)
        Me.cmdSaveAsPdfEmails.TabIndex = 4
        Me.cmdSaveAsPdfEmails.Text = "Export to PST"
        Me.cmdSaveAsPdfEmails.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSaveAsPdfEmails.UseVisualStyleBackColor = True
        '
        'lblSearchInfo
        '
        Me.lblSearchInfo.AutoSize = True
        Me.lblSearchInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSearchInfo.ForeColor = System.Drawing.Color.Green
        Me.lblSearchInfo.Location = New System.Drawing.Point(99, 0)
        Me.lblSearchInfo.Name = "lblSearchInfo"
        Me.lblSearchInfo.Size = New System.Drawing.Size(540, 28)
        Me.lblSearchInfo.TabIndex = 8
        Me.lblSearchInfo.Text = "Tip: Double-click an email to preview the content"
        Me.lblSearchInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFolderName
        '
        Me.lblFolderName.AutoSize = True
        Me.lblFolderName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFolderName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFolderName.Location = New System.Drawing.Point(3, 0)
        Me.lblFolderName.Name = "lblFolderName"
        Me.lblFolderName.Size = New System.Drawing.Size(90, 28)
        Me.lblFolderName.TabIndex = 9
        Me.lblFolderName.Text = "Folder View"
        Me.lblFolderName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.tlpAcountsInfo.TabIndex = 7
        '
        'lblAddImapAccount
        '
        Me.lblAddImapAccount.AutoSize = True
        Me.lblAddImapAccount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddImapAccount.Location = New System.Drawing.Point(3, 0)
        Me.lblAddImapAccount.Name = "lblAddImapAccount"
        Me.lblAddImapAccount.Size = New System.Drawing.Size(207, 40)
        Me.lblAddImapAccount.TabIndex = 0
        Me.lblAddImapAccount.TabStop = True
        Me.lblAddImapAccount.Text = "Add MSG Folder"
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
        Me.Label1.Text = "To start, add a MSG root folder to display all the emails and the subfolders. You " &
    "can open multiple MSG Folders."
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
        Me.pAccountsInfo.TabIndex = 9
        '
        'cmsFolderSsave
        '
        Me.cmsFolderSsave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveMsgFolderToNewPst, Me.mnuSaveMsgFolderToExistingPst})
        Me.cmsFolderSsave.Name = "cmsFolderSsave"
        Me.cmsFolderSsave.Size = New System.Drawing.Size(138, 48)
        '
        'mnuSaveMsgFolderToNewPst
        '
        Me.mnuSaveMsgFolderToNewPst.Image = CType(resources.GetObject("mnuSaveMsgFolderToNewPst.Image"), System.Drawing.Image)
        Me.mnuSaveMsgFolderToNewPst.Name = "mnuSaveMsgFolderToNewPst"
        Me.mnuSaveMsgFolderToNewPst.Size = New System.Drawing.Size(137, 22)
        Me.mnuSaveMsgFolderToNewPst.Text = "New PST"
        '
        'mnuSaveMsgFolderToExistingPst
        '
        Me.mnuSaveMsgFolderToExistingPst.Image = CType(resources.GetObject("mnuSaveMsgFolderToExistingPst.Image"), System.Drawing.Image)
        Me.mnuSaveMsgFolderToExistingPst.Name = "mnuSaveMsgFolderToExistingPst"
        Me.mnuSaveMsgFolderToExistingPst.Size = New System.Drawing.Size(137, 22)
        Me.mnuSaveMsgFolderToExistingPst.Text = "Existing PST"
        '
        'cmsRoot
        '
        Me.cmsRoot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.cmsRoot.Name = "cmsFolderSsave"
        Me.cmsRoot.Size = New System.Drawing.Size(138, 48)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItem1.Text = "New PST"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(137, 22)
        Me.ToolStripMenuItem2.Text = "Existing PST"
        '
        'chkIncludeSubFolders
        '
        Me.chkIncludeSubFolders.AutoSize = True
        Me.chkIncludeSubFolders.Checked = True
        Me.chkIncludeSubFolders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludeSubFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIncludeSubFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncludeSubFolders.Location = New System.Drawing.Point(6, 590)
        Me.chkIncludeSubFolders.Margin = New System.Windows.Forms.Padding(6, 3, 3, 1)
        Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        Me.chkIncludeSubFolders.Size = New System.Drawing.Size(402, 28)
        Me.chkIncludeSubFolders.TabIndex = 10
        Me.chkIncludeSubFolders.Text = "Include sub-folders"
        Me.chkIncludeSubFolders.UseVisualStyleBackColor = True
        '
        'fMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1512, 723)
        Me.Controls.Add(Me.pAccountsInfo)
        Me.Controls.Add(Me.tvAccounts)
        Me.Controls.Add(Me.tblMain)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.sbBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PeldeNor MSG to PST Converter"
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
        Me.tlpAccounts.PerformLayout()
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
        Me.cmsFolderSsave.ResumeLayout(False)
        Me.cmsRoot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tvAccounts As System.Windows.Forms.TreeView
    Friend WithEvents lvEmails As System.Windows.Forms.ListView
    Friend WithEvents sbBar As System.Windows.Forms.StatusStrip
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdAddMSGFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents tblMain As System.Windows.Forms.SplitContainer
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tlpFolder As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpFolderTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpAccounts As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSaveAsPdfEmails As System.Windows.Forms.Button
    Friend WithEvents tlpPSTTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSaveAsPdfFolders As System.Windows.Forms.Button
    Friend WithEvents lblAccountsList As System.Windows.Forms.CheckBox
    Friend WithEvents cmdHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents HelpManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProductWebsiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPSTsOpened As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblActiveFolder As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents panelPages As System.Windows.Forms.Panel
    Friend WithEvents tbPages As System.Windows.Forms.TextBox
    Friend WithEvents cbLast As System.Windows.Forms.Button
    Friend WithEvents cbNext As System.Windows.Forms.Button
    Friend WithEvents cbPrevious As System.Windows.Forms.Button
    Friend WithEvents cbFirst As System.Windows.Forms.Button
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents tlpFolderWait As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pb As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatusInfo As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents tlpAcountsInfo As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblAddImapAccount As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pAccountsInfo As System.Windows.Forms.Panel
    Friend WithEvents pFolderInfo As System.Windows.Forms.Panel
    Friend WithEvents panelFolder As System.Windows.Forms.Panel
    Friend WithEvents lblSearchInfo As System.Windows.Forms.Label
    Friend WithEvents lblFolderStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tlpNavigations As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdSimpleMode As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblNavigation As System.Windows.Forms.Label
    Friend WithEvents cmsFolderSsave As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSaveMsgFolderToNewPst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveMsgFolderToExistingPst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsEmails As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents saveMsgFilesInPst As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents cmdRemoveFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmsRoot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblFolderName As System.Windows.Forms.Label
    Friend WithEvents chkIncludeSubFolders As System.Windows.Forms.CheckBox

End Class
