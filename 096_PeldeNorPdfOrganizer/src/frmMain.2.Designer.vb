Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.picPdf = New System.Windows.Forms.PictureBox()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.ilPages = New System.Windows.Forms.ImageList(Me.components)
        Me.PageAction = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.PageNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvPages = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cms = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewPDFPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertPagesFromFileAdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertBlankPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InsertWebPagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteSelectedPagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Rotate90CCWToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tlp1 = New System.Windows.Forms.TableLayoutPanel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblTip = New System.Windows.Forms.ToolStripStatusLabel()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.tlpLeft = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFile = New System.Windows.Forms.Label()
        Me.panelRight = New System.Windows.Forms.Panel()
        Me.tlpRight = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdChooseDoner = New System.Windows.Forms.Button()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblInsert = New System.Windows.Forms.Label()
        Me.lvPagesDoner = New System.Windows.Forms.ListView()
        Me.colThumbnail = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsDoner = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewPDFPageToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilPagesDoner = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdDoneInsert = New System.Windows.Forms.Button()
        Me.tlpAttachments = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpAttachmentsToolbarParent = New System.Windows.Forms.TableLayoutPanel()
        Me.tbHideAttachmentsPanel = New System.Windows.Forms.ToolStrip()
        Me.cmdHideAttachmentsPanel = New System.Windows.Forms.ToolStripButton()
        Me.tbAttachments = New System.Windows.Forms.ToolStrip()
        Me.cmdAddAttachments = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRemoveAttachments = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSaveAttachmentsAs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSaveAllAttachmentsAs = New System.Windows.Forms.ToolStripButton()
        Me.lvAttachments = New System.Windows.Forms.ListView()
        Me.colAttachmentName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAttachmentSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colAttachmentDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmsAttachments = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaaveAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ilFiles = New System.Windows.Forms.ImageList(Me.components)
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.tbMain = New System.Windows.Forms.ToolStrip()
        Me.cmdOpenPdf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSavePdf = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsLockedPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveAsMultiPageTIFFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdClosePdf = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdShowAttachments = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRotate = New System.Windows.Forms.ToolStripSplitButton()
        Me.cmdRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRotate90CW = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRotate90CCW = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdRotate180All = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRotate90CWAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmdRotate90CCWAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdInsertPage = New System.Windows.Forms.ToolStripSplitButton()
        Me.FromFilesAdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.FromWebURLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlankPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdDeletePage = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdReset = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdSettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.HelpManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProductWebsiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker3 = New System.ComponentModel.BackgroundWorker()
        Me.ilPagesRotated = New System.Windows.Forms.ImageList(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorkerDoner = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picThumbnailSmall = New System.Windows.Forms.PictureBox()
        Me.picThumbnailMedium = New System.Windows.Forms.PictureBox()
        Me.picThumbnailLarge = New System.Windows.Forms.PictureBox()
        Me.picThumbnailBlank = New System.Windows.Forms.PictureBox()
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cms.SuspendLayout()
        Me.tlp1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        Me.tlpLeft.SuspendLayout()
        Me.panelRight.SuspendLayout()
        Me.tlpRight.SuspendLayout()
        Me.cmsDoner.SuspendLayout()
        Me.tlpAttachments.SuspendLayout()
        Me.tlpAttachmentsToolbarParent.SuspendLayout()
        Me.tbHideAttachmentsPanel.SuspendLayout()
        Me.tbAttachments.SuspendLayout()
        Me.cmsAttachments.SuspendLayout()
        Me.tbMain.SuspendLayout()
        CType(Me.picThumbnailSmall, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picThumbnailMedium, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picThumbnailLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picThumbnailBlank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picPdf
        '
        Me.picPdf.Location = New System.Drawing.Point(12, 11)
        Me.picPdf.Name = "picPdf"
        Me.picPdf.Size = New System.Drawing.Size(45, 37)
        Me.picPdf.TabIndex = 3
        Me.picPdf.TabStop = False
        Me.picPdf.Visible = False
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'ilPages
        '
        Me.ilPages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilPages.ImageSize = New System.Drawing.Size(105, 148)
        Me.ilPages.TransparentColor = System.Drawing.Color.Transparent
        '
        'PageAction
        '
        Me.PageAction.Width = 5
        '
        'PageNumber
        '
        Me.PageNumber.Text = "Pages"
        Me.PageNumber.Width = 5
        '
        'lvPages
        '
        Me.lvPages.AllowColumnReorder = True
        Me.lvPages.AllowDrop = True
        Me.lvPages.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lvPages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PageNumber, Me.PageAction, Me.ColumnHeader1})
        Me.lvPages.ContextMenuStrip = Me.cms
        Me.lvPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPages.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvPages.HideSelection = False
        Me.lvPages.LargeImageList = Me.ilPages
        Me.lvPages.Location = New System.Drawing.Point(3, 29)
        Me.lvPages.Name = "lvPages"
        Me.lvPages.Size = New System.Drawing.Size(361, 557)
        Me.lvPages.TabIndex = 0
        Me.lvPages.TileSize = New System.Drawing.Size(110, 155)
        Me.lvPages.UseCompatibleStateImageBehavior = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 5
        '
        'cms
        '
        Me.cms.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewPDFPageToolStripMenuItem, Me.ToolStripMenuItem12, Me.InsertPagesFromFileAdvancedToolStripMenuItem, Me.InsertPagesFromOtherDocumentsToolStripMenuItem, Me.InsertBlankPageToolStripMenuItem, Me.InsertWebPagesToolStripMenuItem, Me.ToolStripMenuItem3, Me.DeleteSelectedPagesToolStripMenuItem, Me.ToolStripMenuItem4, Me.RotateToolStripMenuItem, Me.Rotate90CCWToolStripMenuItem, Me.ToolStripMenuItem5, Me.SaveToolStripMenuItem1, Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem})
        Me.cms.Name = "cms"
        Me.cms.Size = New System.Drawing.Size(300, 248)
        '
        'ViewPDFPageToolStripMenuItem
        '
        Me.ViewPDFPageToolStripMenuItem.Image = CType(resources.GetObject("ViewPDFPageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ViewPDFPageToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ViewPDFPageToolStripMenuItem.Name = "ViewPDFPageToolStripMenuItem"
        Me.ViewPDFPageToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.ViewPDFPageToolStripMenuItem.Text = "View PDF Page"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(296, 6)
        '
        'InsertPagesFromFileAdvancedToolStripMenuItem
        '
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Image = CType(resources.GetObject("InsertPagesFromFileAdvancedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Name = "InsertPagesFromFileAdvancedToolStripMenuItem"
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.InsertPagesFromFileAdvancedToolStripMenuItem.Text = "Insert Chosen Pages from other Document"
        '
        'InsertPagesFromOtherDocumentsToolStripMenuItem
        '
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Image = CType(resources.GetObject("InsertPagesFromOtherDocumentsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Name = "InsertPagesFromOtherDocumentsToolStripMenuItem"
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.InsertPagesFromOtherDocumentsToolStripMenuItem.Text = "Insert All Pages from other Documents"
        '
        'InsertBlankPageToolStripMenuItem
        '
        Me.InsertBlankPageToolStripMenuItem.Image = CType(resources.GetObject("InsertBlankPageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InsertBlankPageToolStripMenuItem.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.InsertBlankPageToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertBlankPageToolStripMenuItem.Name = "InsertBlankPageToolStripMenuItem"
        Me.InsertBlankPageToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.InsertBlankPageToolStripMenuItem.Text = "Insert Blank Page"
        '
        'InsertWebPagesToolStripMenuItem
        '
        Me.InsertWebPagesToolStripMenuItem.Image = CType(resources.GetObject("InsertWebPagesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InsertWebPagesToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertWebPagesToolStripMenuItem.Name = "InsertWebPagesToolStripMenuItem"
        Me.InsertWebPagesToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.InsertWebPagesToolStripMenuItem.Text = "Insert Web Pages"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(296, 6)
        '
        'DeleteSelectedPagesToolStripMenuItem
        '
        Me.DeleteSelectedPagesToolStripMenuItem.Image = CType(resources.GetObject("DeleteSelectedPagesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteSelectedPagesToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteSelectedPagesToolStripMenuItem.Name = "DeleteSelectedPagesToolStripMenuItem"
        Me.DeleteSelectedPagesToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.DeleteSelectedPagesToolStripMenuItem.Text = "Delete Selected Pages"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(296, 6)
        '
        'RotateToolStripMenuItem
        '
        Me.RotateToolStripMenuItem.Image = CType(resources.GetObject("RotateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RotateToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotateToolStripMenuItem.Name = "RotateToolStripMenuItem"
        Me.RotateToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.RotateToolStripMenuItem.Text = "Rotate 90° Right"
        '
        'Rotate90CCWToolStripMenuItem
        '
        Me.Rotate90CCWToolStripMenuItem.Image = CType(resources.GetObject("Rotate90CCWToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Rotate90CCWToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Rotate90CCWToolStripMenuItem.Name = "Rotate90CCWToolStripMenuItem"
        Me.Rotate90CCWToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.Rotate90CCWToolStripMenuItem.Text = "Rotate 90° Left"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(296, 6)
        '
        'SaveToolStripMenuItem1
        '
        Me.SaveToolStripMenuItem1.Image = CType(resources.GetObject("SaveToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveToolStripMenuItem1.Name = "SaveToolStripMenuItem1"
        Me.SaveToolStripMenuItem1.Size = New System.Drawing.Size(299, 22)
        Me.SaveToolStripMenuItem1.Text = "Save Selected Pages As PDF"
        '
        'SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem
        '
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Image = CType(resources.GetObject("SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Name = "SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem"
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Size = New System.Drawing.Size(299, 22)
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem.Text = "Save Selected Pages as MultiPage TIFF"
        '
        'tlp1
        '
        Me.tlp1.ColumnCount = 1
        Me.tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.Controls.Add(Me.StatusStrip1, 0, 3)
        Me.tlp1.Controls.Add(Me.splitMain, 0, 2)
        Me.tlp1.Controls.Add(Me.pb, 0, 1)
        Me.tlp1.Controls.Add(Me.tbMain, 0, 0)
        Me.tlp1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp1.Location = New System.Drawing.Point(0, 0)
        Me.tlp1.Name = "tlp1"
        Me.tlp1.RowCount = 4
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlp1.Size = New System.Drawing.Size(826, 675)
        Me.tlp1.TabIndex = 2
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblTip})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 655)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(826, 20)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'lblTip
        '
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(390, 15)
        Me.lblTip.Text = "Tip: You can drag and drop PDF file from your Windows Explorer to open"
        Me.lblTip.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitMain.Location = New System.Drawing.Point(2, 64)
        Me.splitMain.Margin = New System.Windows.Forms.Padding(2)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.tlpLeft)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.panelRight)
        Me.splitMain.Size = New System.Drawing.Size(822, 589)
        Me.splitMain.SplitterDistance = 361
        Me.splitMain.SplitterWidth = 10
        Me.splitMain.TabIndex = 6
        '
        'tlpLeft
        '
        Me.tlpLeft.ColumnCount = 1
        Me.tlpLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpLeft.Controls.Add(Me.lvPages, 0, 1)
        Me.tlpLeft.Controls.Add(Me.lblFile, 0, 0)
        Me.tlpLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpLeft.Location = New System.Drawing.Point(0, 0)
        Me.tlpLeft.Name = "tlpLeft"
        Me.tlpLeft.RowCount = 2
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpLeft.Size = New System.Drawing.Size(361, 589)
        Me.tlpLeft.TabIndex = 4
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFile.Location = New System.Drawing.Point(3, 0)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(331, 26)
        Me.lblFile.TabIndex = 6
        Me.lblFile.Text = "Choose a PDF file to organize. Click 'Open PDF' button"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'panelRight
        '
        Me.panelRight.Controls.Add(Me.tlpRight)
        Me.panelRight.Controls.Add(Me.tlpAttachments)
        Me.panelRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelRight.Location = New System.Drawing.Point(0, 0)
        Me.panelRight.Name = "panelRight"
        Me.panelRight.Size = New System.Drawing.Size(451, 589)
        Me.panelRight.TabIndex = 8
        '
        'tlpRight
        '
        Me.tlpRight.ColumnCount = 3
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.tlpRight.Controls.Add(Me.cmdChooseDoner, 1, 0)
        Me.tlpRight.Controls.Add(Me.lblInsert, 0, 0)
        Me.tlpRight.Controls.Add(Me.lvPagesDoner, 0, 1)
        Me.tlpRight.Controls.Add(Me.cmdDoneInsert, 2, 0)
        Me.tlpRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpRight.Location = New System.Drawing.Point(0, 0)
        Me.tlpRight.Name = "tlpRight"
        Me.tlpRight.RowCount = 2
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26.0!))
        Me.tlpRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpRight.Size = New System.Drawing.Size(451, 589)
        Me.tlpRight.TabIndex = 9
        '
        'cmdChooseDoner
        '
        Me.cmdChooseDoner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdChooseDoner.ImageKey = "folder-open"
        Me.cmdChooseDoner.ImageList = Me.il16
        Me.cmdChooseDoner.Location = New System.Drawing.Point(264, 0)
        Me.cmdChooseDoner.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdChooseDoner.Name = "cmdChooseDoner"
        Me.cmdChooseDoner.Size = New System.Drawing.Size(114, 26)
        Me.cmdChooseDoner.TabIndex = 12
        Me.cmdChooseDoner.Text = "Choose Doner ..."
        Me.cmdChooseDoner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdChooseDoner.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdChooseDoner.UseVisualStyleBackColor = True
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "folder-open")
        Me.il16.Images.SetKeyName(1, "tab-close")
        '
        'lblInsert
        '
        Me.lblInsert.AutoSize = True
        Me.lblInsert.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsert.Location = New System.Drawing.Point(3, 0)
        Me.lblInsert.Name = "lblInsert"
        Me.lblInsert.Size = New System.Drawing.Size(199, 26)
        Me.lblInsert.TabIndex = 10
        Me.lblInsert.Text = "Choose a document for insertion"
        Me.lblInsert.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lvPagesDoner
        '
        Me.lvPagesDoner.AllowColumnReorder = True
        Me.lvPagesDoner.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.lvPagesDoner.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colThumbnail})
        Me.tlpRight.SetColumnSpan(Me.lvPagesDoner, 3)
        Me.lvPagesDoner.ContextMenuStrip = Me.cmsDoner
        Me.lvPagesDoner.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvPagesDoner.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPagesDoner.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvPagesDoner.HideSelection = False
        Me.lvPagesDoner.LargeImageList = Me.ilPagesDoner
        Me.lvPagesDoner.Location = New System.Drawing.Point(3, 29)
        Me.lvPagesDoner.Name = "lvPagesDoner"
        Me.lvPagesDoner.Size = New System.Drawing.Size(445, 557)
        Me.lvPagesDoner.TabIndex = 9
        Me.lvPagesDoner.TileSize = New System.Drawing.Size(150, 190)
        Me.lvPagesDoner.UseCompatibleStateImageBehavior = False
        '
        'colThumbnail
        '
        Me.colThumbnail.Text = "Pages"
        Me.colThumbnail.Width = 217
        '
        'cmsDoner
        '
        Me.cmsDoner.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewPDFPageToolStripMenuItem1, Me.ToolStripMenuItem13, Me.InsertAtChosenPageOfXXpdfToolStripMenuItem, Me.INsertAtFirstPageOfXXpdfToolStripMenuItem, Me.INsertAtLastPageOfXXpdfToolStripMenuItem})
        Me.cmsDoner.Name = "cmsDoner"
        Me.cmsDoner.Size = New System.Drawing.Size(226, 98)
        '
        'ViewPDFPageToolStripMenuItem1
        '
        Me.ViewPDFPageToolStripMenuItem1.Image = CType(resources.GetObject("ViewPDFPageToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ViewPDFPageToolStripMenuItem1.Name = "ViewPDFPageToolStripMenuItem1"
        Me.ViewPDFPageToolStripMenuItem1.Size = New System.Drawing.Size(225, 22)
        Me.ViewPDFPageToolStripMenuItem1.Text = "View PDF Page"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(222, 6)
        '
        'InsertAtChosenPageOfXXpdfToolStripMenuItem
        '
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Image = CType(resources.GetObject("InsertAtChosenPageOfXXpdfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Name = "InsertAtChosenPageOfXXpdfToolStripMenuItem"
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.InsertAtChosenPageOfXXpdfToolStripMenuItem.Text = "Insert at YYth page of XX.pdf"
        '
        'INsertAtFirstPageOfXXpdfToolStripMenuItem
        '
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Image = CType(resources.GetObject("INsertAtFirstPageOfXXpdfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Name = "INsertAtFirstPageOfXXpdfToolStripMenuItem"
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.INsertAtFirstPageOfXXpdfToolStripMenuItem.Text = "Insert at First page of XX.pdf"
        '
        'INsertAtLastPageOfXXpdfToolStripMenuItem
        '
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Image = CType(resources.GetObject("INsertAtLastPageOfXXpdfToolStripMenuItem.Image"), System.Drawing.Image)
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Name = "INsertAtLastPageOfXXpdfToolStripMenuItem"
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.INsertAtLastPageOfXXpdfToolStripMenuItem.Text = "Insert at Last page of XX.pdf"
        '
        'ilPagesDoner
        '
        Me.ilPagesDoner.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilPagesDoner.ImageSize = New System.Drawing.Size(105, 148)
        Me.ilPagesDoner.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdDoneInsert
        '
        Me.cmdDoneInsert.ImageKey = "tab-close"
        Me.cmdDoneInsert.ImageList = Me.il16
        Me.cmdDoneInsert.Location = New System.Drawing.Point(384, 0)
        Me.cmdDoneInsert.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmdDoneInsert.Name = "cmdDoneInsert"
        Me.cmdDoneInsert.Size = New System.Drawing.Size(63, 26)
        Me.cmdDoneInsert.TabIndex = 11
        Me.cmdDoneInsert.Text = "Close"
        Me.cmdDoneInsert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdDoneInsert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdDoneInsert.UseVisualStyleBackColor = True
        '
        'tlpAttachments
        '
        Me.tlpAttachments.ColumnCount = 1
        Me.tlpAttachments.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAttachments.Controls.Add(Me.tlpAttachmentsToolbarParent, 0, 0)
        Me.tlpAttachments.Controls.Add(Me.lvAttachments, 0, 1)
        Me.tlpAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAttachments.Location = New System.Drawing.Point(0, 0)
        Me.tlpAttachments.Margin = New System.Windows.Forms.Padding(2)
        Me.tlpAttachments.Name = "tlpAttachments"
        Me.tlpAttachments.RowCount = 2
        Me.tlpAttachments.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 39.0!))
        Me.tlpAttachments.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAttachments.Size = New System.Drawing.Size(451, 589)
        Me.tlpAttachments.TabIndex = 7
        '
        'tlpAttachmentsToolbarParent
        '
        Me.tlpAttachmentsToolbarParent.ColumnCount = 2
        Me.tlpAttachmentsToolbarParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAttachmentsToolbarParent.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpAttachmentsToolbarParent.Controls.Add(Me.tbHideAttachmentsPanel, 1, 0)
        Me.tlpAttachmentsToolbarParent.Controls.Add(Me.tbAttachments, 0, 0)
        Me.tlpAttachmentsToolbarParent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpAttachmentsToolbarParent.Location = New System.Drawing.Point(2, 2)
        Me.tlpAttachmentsToolbarParent.Margin = New System.Windows.Forms.Padding(2)
        Me.tlpAttachmentsToolbarParent.Name = "tlpAttachmentsToolbarParent"
        Me.tlpAttachmentsToolbarParent.RowCount = 1
        Me.tlpAttachmentsToolbarParent.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpAttachmentsToolbarParent.Size = New System.Drawing.Size(447, 35)
        Me.tlpAttachmentsToolbarParent.TabIndex = 8
        '
        'tbHideAttachmentsPanel
        '
        Me.tbHideAttachmentsPanel.AutoSize = False
        Me.tbHideAttachmentsPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbHideAttachmentsPanel.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbHideAttachmentsPanel.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tbHideAttachmentsPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdHideAttachmentsPanel})
        Me.tbHideAttachmentsPanel.Location = New System.Drawing.Point(407, 0)
        Me.tbHideAttachmentsPanel.Name = "tbHideAttachmentsPanel"
        Me.tbHideAttachmentsPanel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.tbHideAttachmentsPanel.Size = New System.Drawing.Size(40, 35)
        Me.tbHideAttachmentsPanel.TabIndex = 9
        '
        'cmdHideAttachmentsPanel
        '
        Me.cmdHideAttachmentsPanel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdHideAttachmentsPanel.Image = CType(resources.GetObject("cmdHideAttachmentsPanel.Image"), System.Drawing.Image)
        Me.cmdHideAttachmentsPanel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdHideAttachmentsPanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHideAttachmentsPanel.Name = "cmdHideAttachmentsPanel"
        Me.cmdHideAttachmentsPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHideAttachmentsPanel.Size = New System.Drawing.Size(23, 32)
        Me.cmdHideAttachmentsPanel.Text = "Hide"
        '
        'tbAttachments
        '
        Me.tbAttachments.AutoSize = False
        Me.tbAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbAttachments.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbAttachments.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tbAttachments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdAddAttachments, Me.ToolStripSeparator12, Me.cmdRemoveAttachments, Me.ToolStripSeparator8, Me.cmdSaveAttachmentsAs, Me.ToolStripSeparator9, Me.cmdSaveAllAttachmentsAs})
        Me.tbAttachments.Location = New System.Drawing.Point(0, 0)
        Me.tbAttachments.Name = "tbAttachments"
        Me.tbAttachments.Size = New System.Drawing.Size(407, 35)
        Me.tbAttachments.TabIndex = 7
        Me.tbAttachments.Text = "ToolStrip1"
        '
        'cmdAddAttachments
        '
        Me.cmdAddAttachments.Image = CType(resources.GetObject("cmdAddAttachments.Image"), System.Drawing.Image)
        Me.cmdAddAttachments.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdAddAttachments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdAddAttachments.Name = "cmdAddAttachments"
        Me.cmdAddAttachments.Size = New System.Drawing.Size(49, 32)
        Me.cmdAddAttachments.Text = "Add"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 35)
        '
        'cmdRemoveAttachments
        '
        Me.cmdRemoveAttachments.Image = CType(resources.GetObject("cmdRemoveAttachments.Image"), System.Drawing.Image)
        Me.cmdRemoveAttachments.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdRemoveAttachments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRemoveAttachments.Name = "cmdRemoveAttachments"
        Me.cmdRemoveAttachments.Size = New System.Drawing.Size(60, 32)
        Me.cmdRemoveAttachments.Text = "Delete"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 35)
        '
        'cmdSaveAttachmentsAs
        '
        Me.cmdSaveAttachmentsAs.Image = CType(resources.GetObject("cmdSaveAttachmentsAs.Image"), System.Drawing.Image)
        Me.cmdSaveAttachmentsAs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSaveAttachmentsAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSaveAttachmentsAs.Name = "cmdSaveAttachmentsAs"
        Me.cmdSaveAttachmentsAs.Size = New System.Drawing.Size(67, 32)
        Me.cmdSaveAttachmentsAs.Text = "Save As"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 35)
        '
        'cmdSaveAllAttachmentsAs
        '
        Me.cmdSaveAllAttachmentsAs.Image = CType(resources.GetObject("cmdSaveAllAttachmentsAs.Image"), System.Drawing.Image)
        Me.cmdSaveAllAttachmentsAs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSaveAllAttachmentsAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSaveAllAttachmentsAs.Name = "cmdSaveAllAttachmentsAs"
        Me.cmdSaveAllAttachmentsAs.Size = New System.Drawing.Size(68, 32)
        Me.cmdSaveAllAttachmentsAs.Text = "Save All"
        '
        'lvAttachments
        '
        Me.lvAttachments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvAttachments.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAttachmentName, Me.colAttachmentSize, Me.colAttachmentDescription})
        Me.lvAttachments.ContextMenuStrip = Me.cmsAttachments
        Me.lvAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvAttachments.FullRowSelect = True
        Me.lvAttachments.HideSelection = False
        Me.lvAttachments.Location = New System.Drawing.Point(3, 42)
        Me.lvAttachments.MultiSelect = False
        Me.lvAttachments.Name = "lvAttachments"
        Me.lvAttachments.Size = New System.Drawing.Size(445, 544)
        Me.lvAttachments.SmallImageList = Me.ilFiles
        Me.lvAttachments.TabIndex = 4
        Me.lvAttachments.UseCompatibleStateImageBehavior = False
        Me.lvAttachments.View = System.Windows.Forms.View.Details
        '
        'colAttachmentName
        '
        Me.colAttachmentName.Text = "Name"
        Me.colAttachmentName.Width = 198
        '
        'colAttachmentSize
        '
        Me.colAttachmentSize.Text = "Size"
        Me.colAttachmentSize.Width = 68
        '
        'colAttachmentDescription
        '
        Me.colAttachmentDescription.Text = "Description"
        Me.colAttachmentDescription.Width = 215
        '
        'cmsAttachments
        '
        Me.cmsAttachments.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmsAttachments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.ToolStripSeparator13, Me.ToolStripMenuItem9, Me.SaaveAllToolStripMenuItem})
        Me.cmsAttachments.Name = "cmsAttachments"
        Me.cmsAttachments.Size = New System.Drawing.Size(116, 76)
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Image = CType(resources.GetObject("OpenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OpenToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(112, 6)
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Image = CType(resources.GetObject("ToolStripMenuItem9.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(115, 22)
        Me.ToolStripMenuItem9.Text = "Save As"
        '
        'SaaveAllToolStripMenuItem
        '
        Me.SaaveAllToolStripMenuItem.Name = "SaaveAllToolStripMenuItem"
        Me.SaaveAllToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.SaaveAllToolStripMenuItem.Text = "Save All"
        '
        'ilFiles
        '
        Me.ilFiles.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilFiles.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFiles.TransparentColor = System.Drawing.Color.Black
        '
        'pb
        '
        Me.pb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pb.Location = New System.Drawing.Point(3, 57)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(820, 2)
        Me.pb.TabIndex = 22
        Me.pb.Visible = False
        '
        'tbMain
        '
        Me.tbMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tbMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpenPdf, Me.ToolStripSeparator6, Me.cmdSavePdf, Me.ToolStripSeparator4, Me.cmdClosePdf, Me.ToolStripSeparator16, Me.cmdShowAttachments, Me.ToolStripSeparator7, Me.cmdRotate, Me.ToolStripSeparator3, Me.cmdInsertPage, Me.ToolStripSeparator1, Me.cmdDeletePage, Me.ToolStripSeparator10, Me.cmdReset, Me.ToolStripSeparator2, Me.cmdSettings, Me.ToolStripSeparator15, Me.cmdHelp, Me.ToolStripSeparator14})
        Me.tbMain.Location = New System.Drawing.Point(0, 0)
        Me.tbMain.Name = "tbMain"
        Me.tbMain.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tbMain.Size = New System.Drawing.Size(826, 54)
        Me.tbMain.TabIndex = 4
        Me.tbMain.Text = "ToolStrip1"
        '
        'cmdOpenPdf
        '
        Me.cmdOpenPdf.Image = CType(resources.GetObject("cmdOpenPdf.Image"), System.Drawing.Image)
        Me.cmdOpenPdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdOpenPdf.Name = "cmdOpenPdf"
        Me.cmdOpenPdf.Size = New System.Drawing.Size(64, 51)
        Me.cmdOpenPdf.Text = "Open PDF"
        Me.cmdOpenPdf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdOpenPdf.ToolTipText = "Open PDF document from your disk to organize"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 54)
        '
        'cmdSavePdf
        '
        Me.cmdSavePdf.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator5, Me.SaveToolStripMenuItem, Me.ToolStripMenuItem2, Me.SaveAsToolStripMenuItem, Me.SaveAsLockedPDFToolStripMenuItem, Me.SaveSelectedPagesAsAPDFToolStripMenuItem, Me.ToolStripMenuItem1, Me.SaveAsMultiPageTIFFToolStripMenuItem, Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1})
        Me.cmdSavePdf.Image = CType(resources.GetObject("cmdSavePdf.Image"), System.Drawing.Image)
        Me.cmdSavePdf.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdSavePdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSavePdf.Name = "cmdSavePdf"
        Me.cmdSavePdf.Size = New System.Drawing.Size(71, 51)
        Me.cmdSavePdf.Text = "Save PDF"
        Me.cmdSavePdf.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdSavePdf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSavePdf.ToolTipText = "Save changes made to the opened PDF document, or save as another PDF or TIFF"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(282, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(285, 32)
        Me.SaveToolStripMenuItem.Text = "Save Changes"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(282, 6)
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Image = CType(resources.GetObject("SaveAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(285, 32)
        Me.SaveAsToolStripMenuItem.Text = "Save As Unlocked PDF"
        '
        'SaveAsLockedPDFToolStripMenuItem
        '
        Me.SaveAsLockedPDFToolStripMenuItem.Image = CType(resources.GetObject("SaveAsLockedPDFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsLockedPDFToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveAsLockedPDFToolStripMenuItem.Name = "SaveAsLockedPDFToolStripMenuItem"
        Me.SaveAsLockedPDFToolStripMenuItem.Size = New System.Drawing.Size(285, 32)
        Me.SaveAsLockedPDFToolStripMenuItem.Text = "Save As Locked PDF"
        '
        'SaveSelectedPagesAsAPDFToolStripMenuItem
        '
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem.Image = CType(resources.GetObject("SaveSelectedPagesAsAPDFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem.Name = "SaveSelectedPagesAsAPDFToolStripMenuItem"
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem.Size = New System.Drawing.Size(285, 32)
        Me.SaveSelectedPagesAsAPDFToolStripMenuItem.Text = "Save Selected Pages as a PDF"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(282, 6)
        '
        'SaveAsMultiPageTIFFToolStripMenuItem
        '
        Me.SaveAsMultiPageTIFFToolStripMenuItem.Image = CType(resources.GetObject("SaveAsMultiPageTIFFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsMultiPageTIFFToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveAsMultiPageTIFFToolStripMenuItem.Name = "SaveAsMultiPageTIFFToolStripMenuItem"
        Me.SaveAsMultiPageTIFFToolStripMenuItem.Size = New System.Drawing.Size(285, 32)
        Me.SaveAsMultiPageTIFFToolStripMenuItem.Text = "Save as MultiPage TIFF"
        '
        'SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1
        '
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1.Name = "SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1"
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1.Size = New System.Drawing.Size(285, 32)
        Me.SaveSelectedPagesAsMultiPageTIFFToolStripMenuItem1.Text = "Save Selected Pages as MultiPage TIFF"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 54)
        '
        'cmdClosePdf
        '
        Me.cmdClosePdf.Image = CType(resources.GetObject("cmdClosePdf.Image"), System.Drawing.Image)
        Me.cmdClosePdf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdClosePdf.Name = "cmdClosePdf"
        Me.cmdClosePdf.Size = New System.Drawing.Size(64, 51)
        Me.cmdClosePdf.Text = "Close PDF"
        Me.cmdClosePdf.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdClosePdf.ToolTipText = "Close the PDF document and release from memory."
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 54)
        '
        'cmdShowAttachments
        '
        Me.cmdShowAttachments.Image = CType(resources.GetObject("cmdShowAttachments.Image"), System.Drawing.Image)
        Me.cmdShowAttachments.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdShowAttachments.Name = "cmdShowAttachments"
        Me.cmdShowAttachments.Size = New System.Drawing.Size(79, 51)
        Me.cmdShowAttachments.Text = CONST_ATTACHMENTS
        Me.cmdShowAttachments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdShowAttachments.ToolTipText = "Show Attachments present in the opened PDF document"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 54)
        '
        'cmdRotate
        '
        Me.cmdRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRotate180, Me.cmdRotate90CW, Me.cmdRotate90CCW, Me.ToolStripMenuItem8, Me.cmdRotate180All, Me.cmdRotate90CWAll, Me.cmdRotate90CCWAll})
        Me.cmdRotate.Image = CType(resources.GetObject("cmdRotate.Image"), System.Drawing.Image)
        Me.cmdRotate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdRotate.Name = "cmdRotate"
        Me.cmdRotate.Size = New System.Drawing.Size(66, 51)
        Me.cmdRotate.Text = "Rotate..."
        Me.cmdRotate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdRotate.ToolTipText = "Rotate the selected PDF page to 90 or 180 or 270 degrees"
        '
        'cmdRotate180
        '
        Me.cmdRotate180.Name = "cmdRotate180"
        Me.cmdRotate180.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate180.Text = "Current Page -180⁰"
        '
        'cmdRotate90CW
        '
        Me.cmdRotate90CW.Name = "cmdRotate90CW"
        Me.cmdRotate90CW.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate90CW.Text = "Current Page - 90⁰ CW"
        '
        'cmdRotate90CCW
        '
        Me.cmdRotate90CCW.Name = "cmdRotate90CCW"
        Me.cmdRotate90CCW.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate90CCW.Text = "Current Page - 90⁰ CCW"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(197, 6)
        '
        'cmdRotate180All
        '
        Me.cmdRotate180All.Name = "cmdRotate180All"
        Me.cmdRotate180All.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate180All.Text = "All Pages - 180⁰"
        '
        'cmdRotate90CWAll
        '
        Me.cmdRotate90CWAll.Name = "cmdRotate90CWAll"
        Me.cmdRotate90CWAll.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate90CWAll.Text = "All Pages - 90⁰ CW"
        '
        'cmdRotate90CCWAll
        '
        Me.cmdRotate90CCWAll.Name = "cmdRotate90CCWAll"
        Me.cmdRotate90CCWAll.Size = New System.Drawing.Size(200, 22)
        Me.cmdRotate90CCWAll.Text = "All Pages - 90⁰ CCW"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 54)
        '
        'cmdInsertPage
        '
        Me.cmdInsertPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FromFilesAdvancedToolStripMenuItem, Me.FromFileToolStripMenuItem, Me.ToolStripMenuItem10, Me.FromWebURLToolStripMenuItem, Me.BlankPageToolStripMenuItem})
        Me.cmdInsertPage.Image = CType(resources.GetObject("cmdInsertPage.Image"), System.Drawing.Image)
        Me.cmdInsertPage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdInsertPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdInsertPage.Name = "cmdInsertPage"
        Me.cmdInsertPage.Size = New System.Drawing.Size(64, 51)
        Me.cmdInsertPage.Text = "Insert ..."
        Me.cmdInsertPage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdInsertPage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdInsertPage.ToolTipText = "Insert pages from other documents or web page or blank page"
        '
        'FromFilesAdvancedToolStripMenuItem
        '
        Me.FromFilesAdvancedToolStripMenuItem.Image = CType(resources.GetObject("FromFilesAdvancedToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FromFilesAdvancedToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FromFilesAdvancedToolStripMenuItem.Name = "FromFilesAdvancedToolStripMenuItem"
        Me.FromFilesAdvancedToolStripMenuItem.Size = New System.Drawing.Size(420, 38)
        Me.FromFilesAdvancedToolStripMenuItem.Text = "Chosen Pages from another Document (DOCX, XLSX, PDF etc.)"
        '
        'FromFileToolStripMenuItem
        '
        Me.FromFileToolStripMenuItem.Image = CType(resources.GetObject("FromFileToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FromFileToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FromFileToolStripMenuItem.Name = "FromFileToolStripMenuItem"
        Me.FromFileToolStripMenuItem.Size = New System.Drawing.Size(420, 38)
        Me.FromFileToolStripMenuItem.Text = "All Pages from other Documents (DOCX, XLSX, PDF etc.)"
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(417, 6)
        '
        'FromWebURLToolStripMenuItem
        '
        Me.FromWebURLToolStripMenuItem.Image = CType(resources.GetObject("FromWebURLToolStripMenuItem.Image"), System.Drawing.Image)
        Me.FromWebURLToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FromWebURLToolStripMenuItem.Name = "FromWebURLToolStripMenuItem"
        Me.FromWebURLToolStripMenuItem.Size = New System.Drawing.Size(420, 38)
        Me.FromWebURLToolStripMenuItem.Text = "Pages from Web URL"
        '
        'BlankPageToolStripMenuItem
        '
        Me.BlankPageToolStripMenuItem.Image = CType(resources.GetObject("BlankPageToolStripMenuItem.Image"), System.Drawing.Image)
        Me.BlankPageToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BlankPageToolStripMenuItem.Name = "BlankPageToolStripMenuItem"
        Me.BlankPageToolStripMenuItem.Size = New System.Drawing.Size(420, 38)
        Me.BlankPageToolStripMenuItem.Text = "Blank Page"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 54)
        '
        'cmdDeletePage
        '
        Me.cmdDeletePage.Image = CType(resources.GetObject("cmdDeletePage.Image"), System.Drawing.Image)
        Me.cmdDeletePage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdDeletePage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdDeletePage.Name = "cmdDeletePage"
        Me.cmdDeletePage.Size = New System.Drawing.Size(73, 51)
        Me.cmdDeletePage.Text = "Delete Page"
        Me.cmdDeletePage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdDeletePage.ToolTipText = "Delete chosen pages from the original PDF document"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 54)
        '
        'cmdReset
        '
        Me.cmdReset.Image = CType(resources.GetObject("cmdReset.Image"), System.Drawing.Image)
        Me.cmdReset.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.cmdReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(88, 51)
        Me.cmdReset.Text = "Reset Changes"
        Me.cmdReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdReset.ToolTipText = "Reset any changes made to this opened PDF document"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 54)
        '
        'cmdSettings
        '
        Me.cmdSettings.Image = CType(resources.GetObject("cmdSettings.Image"), System.Drawing.Image)
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSettings.Name = "cmdSettings"
        Me.cmdSettings.Size = New System.Drawing.Size(53, 51)
        Me.cmdSettings.Text = "Settings"
        Me.cmdSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdSettings.ToolTipText = "Show Settings"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 54)
        '
        'cmdHelp
        '
        Me.cmdHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpManualToolStripMenuItem, Me.ToolStripMenuItem7, Me.ProductWebsiteToolStripMenuItem, Me.LicenseInformationToolStripMenuItem, Me.ToolStripMenuItem6, Me.AboutToolStripMenuItem})
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(45, 51)
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.cmdHelp.ToolTipText = "Show Help menus for further assistance"
        '
        'HelpManualToolStripMenuItem
        '
        Me.HelpManualToolStripMenuItem.Name = "HelpManualToolStripMenuItem"
        Me.HelpManualToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.HelpManualToolStripMenuItem.Text = "Help Manual"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(176, 6)
        '
        'ProductWebsiteToolStripMenuItem
        '
        Me.ProductWebsiteToolStripMenuItem.Name = "ProductWebsiteToolStripMenuItem"
        Me.ProductWebsiteToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.ProductWebsiteToolStripMenuItem.Text = "Product Website"
        '
        'LicenseInformationToolStripMenuItem
        '
        Me.LicenseInformationToolStripMenuItem.Name = "LicenseInformationToolStripMenuItem"
        Me.LicenseInformationToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.LicenseInformationToolStripMenuItem.Text = "License Information"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(176, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(179, 22)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 54)
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'BackgroundWorker2
        '
        Me.BackgroundWorker2.WorkerReportsProgress = True
        Me.BackgroundWorker2.WorkerSupportsCancellation = True
        '
        'BackgroundWorker3
        '
        Me.BackgroundWorker3.WorkerReportsProgress = True
        Me.BackgroundWorker3.WorkerSupportsCancellation = True
        '
        'ilPagesRotated
        '
        Me.ilPagesRotated.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilPagesRotated.ImageSize = New System.Drawing.Size(105, 148)
        Me.ilPagesRotated.TransparentColor = System.Drawing.Color.Transparent
        '
        'BackgroundWorkerDoner
        '
        Me.BackgroundWorkerDoner.WorkerReportsProgress = True
        Me.BackgroundWorkerDoner.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'picThumbnailSmall
        '
        Me.picThumbnailSmall.Image = CType(resources.GetObject("picThumbnailSmall.Image"), System.Drawing.Image)
        Me.picThumbnailSmall.Location = New System.Drawing.Point(12, 81)
        Me.picThumbnailSmall.Name = "picThumbnailSmall"
        Me.picThumbnailSmall.Size = New System.Drawing.Size(105, 148)
        Me.picThumbnailSmall.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picThumbnailSmall.TabIndex = 4
        Me.picThumbnailSmall.TabStop = False
        Me.picThumbnailSmall.Visible = False
        '
        'picThumbnailMedium
        '
        Me.picThumbnailMedium.Image = CType(resources.GetObject("picThumbnailMedium.Image"), System.Drawing.Image)
        Me.picThumbnailMedium.Location = New System.Drawing.Point(12, 247)
        Me.picThumbnailMedium.Name = "picThumbnailMedium"
        Me.picThumbnailMedium.Size = New System.Drawing.Size(130, 183)
        Me.picThumbnailMedium.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picThumbnailMedium.TabIndex = 5
        Me.picThumbnailMedium.TabStop = False
        Me.picThumbnailMedium.Visible = False
        '
        'picThumbnailLarge
        '
        Me.picThumbnailLarge.Image = CType(resources.GetObject("picThumbnailLarge.Image"), System.Drawing.Image)
        Me.picThumbnailLarge.Location = New System.Drawing.Point(133, 11)
        Me.picThumbnailLarge.Name = "picThumbnailLarge"
        Me.picThumbnailLarge.Size = New System.Drawing.Size(155, 218)
        Me.picThumbnailLarge.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picThumbnailLarge.TabIndex = 6
        Me.picThumbnailLarge.TabStop = False
        Me.picThumbnailLarge.Visible = False
        '
        'picThumbnailBlank
        '
        Me.picThumbnailBlank.Image = CType(resources.GetObject("picThumbnailBlank.Image"), System.Drawing.Image)
        Me.picThumbnailBlank.Location = New System.Drawing.Point(148, 247)
        Me.picThumbnailBlank.Name = "picThumbnailBlank"
        Me.picThumbnailBlank.Size = New System.Drawing.Size(105, 148)
        Me.picThumbnailBlank.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picThumbnailBlank.TabIndex = 7
        Me.picThumbnailBlank.TabStop = False
        Me.picThumbnailBlank.Visible = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 675)
        Me.Controls.Add(Me.tlp1)
        Me.Controls.Add(Me.picPdf)
        Me.Controls.Add(Me.picThumbnailSmall)
        Me.Controls.Add(Me.picThumbnailMedium)
        Me.Controls.Add(Me.picThumbnailLarge)
        Me.Controls.Add(Me.picThumbnailBlank)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PeldeNor PDF Organizer - Insert, Rotate, Remove, Extract, Merge, Reorder " &
    "PDF pages"
        CType(Me.picPdf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cms.ResumeLayout(False)
        Me.tlp1.ResumeLayout(False)
        Me.tlp1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        Me.tlpLeft.ResumeLayout(False)
        Me.tlpLeft.PerformLayout()
        Me.panelRight.ResumeLayout(False)
        Me.tlpRight.ResumeLayout(False)
        Me.tlpRight.PerformLayout()
        Me.cmsDoner.ResumeLayout(False)
        Me.tlpAttachments.ResumeLayout(False)
        Me.tlpAttachmentsToolbarParent.ResumeLayout(False)
        Me.tbHideAttachmentsPanel.ResumeLayout(False)
        Me.tbHideAttachmentsPanel.PerformLayout()
        Me.tbAttachments.ResumeLayout(False)
        Me.tbAttachments.PerformLayout()
        Me.cmsAttachments.ResumeLayout(False)
        Me.tbMain.ResumeLayout(False)
        Me.tbMain.PerformLayout()
        CType(Me.picThumbnailSmall, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picThumbnailMedium, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picThumbnailLarge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picThumbnailBlank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
