<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSettings
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Pdf Output", "pdf")
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Zip, Msg, Eml to Pdf", "convert")
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Shell Integration", "menu")
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Watermarking PDF", "watermark")
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Securing PDF", "security")
        Dim ListViewItem6 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Bates Numbering", "bates")
        Dim ListViewItem7 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("PDF Setup", "page")
        Dim ListViewItem8 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Auto PDF", "automation")
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.OptionAppendNewFile = New System.Windows.Forms.RadioButton()
        Me.OptionAppendExisting = New System.Windows.Forms.RadioButton()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optMsgPortfolio = New System.Windows.Forms.RadioButton()
        Me.optMsgNone = New System.Windows.Forms.RadioButton()
        Me.optMsgOnePDF = New System.Windows.Forms.RadioButton()
        Me.optMsgOwnPDFs = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optZipPortfolio = New System.Windows.Forms.RadioButton()
        Me.optZipOnePDF = New System.Windows.Forms.RadioButton()
        Me.optZipOwnPDFs = New System.Windows.Forms.RadioButton()
        Me.panelConvertToPDFAndEmail = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbEmailPortfolioName = New System.Windows.Forms.TextBox()
        Me.optEmailPortfolio = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbEmailOnePDFName = New System.Windows.Forms.TextBox()
        Me.optEmailOnePDF = New System.Windows.Forms.RadioButton()
        Me.optEmailOwnPDFs = New System.Windows.Forms.RadioButton()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.il17 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPdfOutput = New System.Windows.Forms.TabPage()
        Me.chkIncludeSubFolders = New System.Windows.Forms.CheckBox()
        Me.chkIncludeMarkup = New System.Windows.Forms.CheckBox()
        Me.chkIgnorePassword = New System.Windows.Forms.CheckBox()
        Me.chkEmbedPasswordProtectedPdfs = New System.Windows.Forms.CheckBox()
        Me.cboPDFNamingScheme = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.lblDateFormatToUse = New System.Windows.Forms.Label()
        Me.chkEmbedUnsupportedFilesInOriginalFormat = New System.Windows.Forms.CheckBox()
        Me.chkDiscardEmailAddresses = New System.Windows.Forms.CheckBox()
        Me.chkDiscardMessageHeaders = New System.Windows.Forms.CheckBox()
        Me.chkInsertFolderTitleInPDF = New System.Windows.Forms.CheckBox()
        Me.chkPDFACompliant = New System.Windows.Forms.CheckBox()
        Me.chkFilterFileExtension = New System.Windows.Forms.CheckBox()
        Me.chkAddBookmark = New System.Windows.Forms.CheckBox()
        Me.gbHeader = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.optFileNameTop = New System.Windows.Forms.RadioButton()
        Me.optFileNameBottom = New System.Windows.Forms.RadioButton()
        Me.chkPrintFileNameInHeader = New System.Windows.Forms.CheckBox()
        Me.tbFooterCaption = New System.Windows.Forms.TextBox()
        Me.chkAddFooterCaption = New System.Windows.Forms.CheckBox()
        Me.chkAddPageNumber = New System.Windows.Forms.CheckBox()
        Me.gbPageNumber = New System.Windows.Forms.GroupBox()
        Me.tabZip = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.optTiFFOnePDF = New System.Windows.Forms.RadioButton()
        Me.optTiFFOwnPDFs = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabShell = New System.Windows.Forms.TabPage()
        Me.chkZipFileToPDFOpenFolder = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkShowContextMenuQuickPDF = New System.Windows.Forms.CheckBox()
        Me.chkZipFileToPDFSubfolder = New System.Windows.Forms.CheckBox()
        Me.chkShowContextMenuAppendPDF = New System.Windows.Forms.CheckBox()
        Me.chkShowContextMenuEmailPDF = New System.Windows.Forms.CheckBox()
        Me.tabWatermark = New System.Windows.Forms.TabPage()
        Me.chkWatermarkAutoPdf = New System.Windows.Forms.CheckBox()
        Me.chkWatermarkPdfAppended = New System.Windows.Forms.CheckBox()
        Me.chkWatermarkPdfEmailed = New System.Windows.Forms.CheckBox()
        Me.chkWatermarkPdfFileSystem = New System.Windows.Forms.CheckBox()
        Me.cbRemoveWatermark = New System.Windows.Forms.Button()
        Me.cbNewWatermark = New System.Windows.Forms.Button()
        Me.cbEditWatermark = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lbTemplatesWatermark = New System.Windows.Forms.ListBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboTemplatesWatermark = New System.Windows.Forms.ComboBox()
        Me.tabSecurity = New System.Windows.Forms.TabPage()
        Me.chkSecurityAutoPdf = New System.Windows.Forms.CheckBox()
        Me.chkSecurityPdfAppended = New System.Windows.Forms.CheckBox()
        Me.chkSecurityPdfEmailed = New System.Windows.Forms.CheckBox()
        Me.chkSecurityPdfFileSystem = New System.Windows.Forms.CheckBox()
        Me.cbRemoveSecurity = New System.Windows.Forms.Button()
        Me.cbNewSecurity = New System.Windows.Forms.Button()
        Me.cbEditSecurity = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lbTemplatesSecurity = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboTemplatesSecurity = New System.Windows.Forms.ComboBox()
        Me.tabBates = New System.Windows.Forms.TabPage()
        Me.chkBatesAutoPdf = New System.Windows.Forms.CheckBox()
        Me.chkBatesPdfAppended = New System.Windows.Forms.CheckBox()
        Me.chkBatesPdfEmailed = New System.Windows.Forms.CheckBox()
        Me.chkBatesPdfFileSystem = New System.Windows.Forms.CheckBox()
        Me.cbDeleteBates = New System.Windows.Forms.Button()
        Me.cbNewBates = New System.Windows.Forms.Button()
        Me.cbEditBates = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbTemplatesBates = New System.Windows.Forms.ListBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboTemplatesBates = New System.Windows.Forms.ComboBox()
        Me.tabPageSetup = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optOrientationPortrait = New System.Windows.Forms.RadioButton()
        Me.optOrientationLandscape = New System.Windows.Forms.RadioButton()
        Me.gbPDFOptimization = New System.Windows.Forms.GroupBox()
        Me.lblSmallerSize = New System.Windows.Forms.Label()
        Me.lblLargerSize = New System.Windows.Forms.Label()
        Me.optionPDFOptimizationSize = New System.Windows.Forms.RadioButton()
        Me.optionPDFOptimizationQuality = New System.Windows.Forms.RadioButton()
        Me.lblPaperSize = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.chkUseOriginalImageSize = New System.Windows.Forms.CheckBox()
        Me.cboPaperSize = New System.Windows.Forms.ComboBox()
        Me.tabAutomation = New System.Windows.Forms.TabPage()
        Me.lblUpgradeNow = New System.Windows.Forms.LinkLabel()
        Me.lblUpgradeRequired = New System.Windows.Forms.Label()
        Me.chkEnableAutomation = New System.Windows.Forms.CheckBox()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.lvFolders = New System.Windows.Forms.ListView()
        Me.colFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colExtensions = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOutputFolder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.lblLearnAttachmentTypes = New System.Windows.Forms.LinkLabel()
        Me.lblLearnPDFPortfolio = New System.Windows.Forms.LinkLabel()
        Me.cmdLicense = New System.Windows.Forms.Button()
        Me.lblPurchase = New System.Windows.Forms.LinkLabel()
        Me.lblFAQs = New System.Windows.Forms.LinkLabel()
        Me.lblHelp = New System.Windows.Forms.LinkLabel()
        Me.lblHomePage = New System.Windows.Forms.LinkLabel()
        Me.chkNewUpdate = New System.Windows.Forms.LinkLabel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.optBottomRight = New System.Windows.Forms.RadioButton()
        Me.optBottomLeft = New System.Windows.Forms.RadioButton()
        Me.optTopLeft = New System.Windows.Forms.RadioButton()
        Me.optTopRight = New System.Windows.Forms.RadioButton()
        Me.optBottomCenter = New System.Windows.Forms.RadioButton()
        Me.optTopCenter = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel3.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.panelConvertToPDFAndEmail.SuspendLayout
        Me.Panel4.SuspendLayout
        Me.TabControl1.SuspendLayout
        Me.tabPdfOutput.SuspendLayout
        Me.gbHeader.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.gbPageNumber.SuspendLayout
        Me.tabZip.SuspendLayout
        Me.Panel5.SuspendLayout
        Me.tabShell.SuspendLayout
        Me.tabWatermark.SuspendLayout
        Me.tabSecurity.SuspendLayout
        Me.tabBates.SuspendLayout
        Me.tabPageSetup.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.gbPDFOptimization.SuspendLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabAutomation.SuspendLayout
        Me.SuspendLayout
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"),System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(624, 417)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(109, 28)
        Me.cmdSave.TabIndex = 10
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = true
        '
        'OptionAppendNewFile
        '
        Me.OptionAppendNewFile.AutoSize = true
        Me.OptionAppendNewFile.Location = New System.Drawing.Point(5, 24)
        Me.OptionAppendNewFile.Name = "OptionAppendNewFile"
        Me.OptionAppendNewFile.Size = New System.Drawing.Size(105, 17)
        Me.OptionAppendNewFile.TabIndex = 1
        Me.OptionAppendNewFile.TabStop = true
        Me.OptionAppendNewFile.Text = "Output a new file"
        Me.OptionAppendNewFile.UseVisualStyleBackColor = true
        '
        'OptionAppendExisting
        '
        Me.OptionAppendExisting.AutoSize = true
        Me.OptionAppendExisting.Location = New System.Drawing.Point(5, 1)
        Me.OptionAppendExisting.Name = "OptionAppendExisting"
        Me.OptionAppendExisting.Size = New System.Drawing.Size(149, 17)
        Me.OptionAppendExisting.TabIndex = 0
        Me.OptionAppendExisting.TabStop = true
        Me.OptionAppendExisting.Text = "Output to the existing PDF"
        Me.OptionAppendExisting.UseVisualStyleBackColor = true
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(739, 417)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(109, 28)
        Me.cmdExit.TabIndex = 11
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = true
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optMsgPortfolio)
        Me.Panel3.Controls.Add(Me.optMsgNone)
        Me.Panel3.Controls.Add(Me.optMsgOnePDF)
        Me.Panel3.Controls.Add(Me.optMsgOwnPDFs)
        Me.Panel3.Location = New System.Drawing.Point(19, 126)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(532, 89)
        Me.Panel3.TabIndex = 3
        '
        'optMsgPortfolio
        '
        Me.optMsgPortfolio.AutoSize = true
        Me.optMsgPortfolio.Location = New System.Drawing.Point(5, 47)
        Me.optMsgPortfolio.Name = "optMsgPortfolio"
        Me.optMsgPortfolio.Size = New System.Drawing.Size(214, 17)
        Me.optMsgPortfolio.TabIndex = 2
        Me.optMsgPortfolio.TabStop = true
        Me.optMsgPortfolio.Text = "Embed Attachments into a PDF Portfolio"
        Me.optMsgPortfolio.UseVisualStyleBackColor = true
        '
        'optMsgNone
        '
        Me.optMsgNone.AutoSize = true
        Me.optMsgNone.Location = New System.Drawing.Point(5, 69)
        Me.optMsgNone.Name = "optMsgNone"
        Me.optMsgNone.Size = New System.Drawing.Size(117, 17)
        Me.optMsgNone.TabIndex = 3
        Me.optMsgNone.TabStop = true
        Me.optMsgNone.Text = "Ignore Attachments"
        Me.optMsgNone.UseVisualStyleBackColor = true
        '
        'optMsgOnePDF
        '
        Me.optMsgOnePDF.AutoSize = true
        Me.optMsgOnePDF.Location = New System.Drawing.Point(5, 26)
        Me.optMsgOnePDF.Name = "optMsgOnePDF"
        Me.optMsgOnePDF.Size = New System.Drawing.Size(249, 17)
        Me.optMsgOnePDF.TabIndex = 1
        Me.optMsgOnePDF.TabStop = true
        Me.optMsgOnePDF.Text = "Merge Email and Attachments into One PDF file"
        Me.optMsgOnePDF.UseVisualStyleBackColor = true
        '
        'optMsgOwnPDFs
        '
        Me.optMsgOwnPDFs.AutoSize = true
        Me.optMsgOwnPDFs.Location = New System.Drawing.Point(5, 3)
        Me.optMsgOwnPDFs.Name = "optMsgOwnPDFs"
        Me.optMsgOwnPDFs.Size = New System.Drawing.Size(206, 17)
        Me.optMsgOwnPDFs.TabIndex = 0
        Me.optMsgOwnPDFs.TabStop = true
        Me.optMsgOwnPDFs.Text = "Convert Attachments to Own PDF files"
        Me.optMsgOwnPDFs.UseVisualStyleBackColor = true
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(544, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "When converting Compressed ZIP file to PDF"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optZipPortfolio)
        Me.Panel2.Controls.Add(Me.optZipOnePDF)
        Me.Panel2.Controls.Add(Me.optZipOwnPDFs)
        Me.Panel2.Location = New System.Drawing.Point(19, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(532, 68)
        Me.Panel2.TabIndex = 1
        '
        'optZipPortfolio
        '
        Me.optZipPortfolio.AutoSize = true
        Me.optZipPortfolio.Location = New System.Drawing.Point(5, 48)
        Me.optZipPortfolio.Name = "optZipPortfolio"
        Me.optZipPortfolio.Size = New System.Drawing.Size(177, 17)
        Me.optZipPortfolio.TabIndex = 2
        Me.optZipPortfolio.TabStop = true
        Me.optZipPortfolio.Text = "Assemble all into a PDF Portfolio"
        Me.optZipPortfolio.UseVisualStyleBackColor = true
        '
        'optZipOnePDF
        '
        Me.optZipOnePDF.AutoSize = true
        Me.optZipOnePDF.Location = New System.Drawing.Point(5, 26)
        Me.optZipOnePDF.Name = "optZipOnePDF"
        Me.optZipOnePDF.Size = New System.Drawing.Size(152, 17)
        Me.optZipOnePDF.TabIndex = 1
        Me.optZipOnePDF.TabStop = true
        Me.optZipOnePDF.Text = "Merge All into One PDF file"
        Me.optZipOnePDF.UseVisualStyleBackColor = true
        '
        'optZipOwnPDFs
        '
        Me.optZipOwnPDFs.AutoSize = true
        Me.optZipOwnPDFs.Location = New System.Drawing.Point(5, 3)
        Me.optZipOwnPDFs.Name = "optZipOwnPDFs"
        Me.optZipOwnPDFs.Size = New System.Drawing.Size(168, 17)
        Me.optZipOwnPDFs.TabIndex = 0
        Me.optZipOwnPDFs.TabStop = true
        Me.optZipOwnPDFs.Text = "Convert Files to Own PDF files"
        Me.optZipOwnPDFs.UseVisualStyleBackColor = true
        '
        'panelConvertToPDFAndEmail
        '
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.Label5)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.tbEmailPortfolioName)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.optEmailPortfolio)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.Label3)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.tbEmailOnePDFName)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.optEmailOnePDF)
        Me.panelConvertToPDFAndEmail.Controls.Add(Me.optEmailOwnPDFs)
        Me.panelConvertToPDFAndEmail.Location = New System.Drawing.Point(49, 172)
        Me.panelConvertToPDFAndEmail.Name = "panelConvertToPDFAndEmail"
        Me.panelConvertToPDFAndEmail.Size = New System.Drawing.Size(578, 129)
        Me.panelConvertToPDFAndEmail.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(22, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "PDF Portfolio Name"
        '
        'tbEmailPortfolioName
        '
        Me.tbEmailPortfolioName.Location = New System.Drawing.Point(132, 101)
        Me.tbEmailPortfolioName.Name = "tbEmailPortfolioName"
        Me.tbEmailPortfolioName.Size = New System.Drawing.Size(219, 20)
        Me.tbEmailPortfolioName.TabIndex = 6
        '
        'optEmailPortfolio
        '
        Me.optEmailPortfolio.AutoSize = true
        Me.optEmailPortfolio.Location = New System.Drawing.Point(5, 78)
        Me.optEmailPortfolio.Name = "optEmailPortfolio"
        Me.optEmailPortfolio.Size = New System.Drawing.Size(165, 17)
        Me.optEmailPortfolio.TabIndex = 4
        Me.optEmailPortfolio.TabStop = true
        Me.optEmailPortfolio.Text = "Embed all into a PDF Portfolio"
        Me.optEmailPortfolio.UseVisualStyleBackColor = true
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(22, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Merge PDF Name"
        '
        'tbEmailOnePDFName
        '
        Me.tbEmailOnePDFName.Location = New System.Drawing.Point(132, 49)
        Me.tbEmailOnePDFName.Name = "tbEmailOnePDFName"
        Me.tbEmailOnePDFName.Size = New System.Drawing.Size(219, 20)
        Me.tbEmailOnePDFName.TabIndex = 3
        '
        'optEmailOnePDF
        '
        Me.optEmailOnePDF.AutoSize = true
        Me.optEmailOnePDF.Location = New System.Drawing.Point(5, 26)
        Me.optEmailOnePDF.Name = "optEmailOnePDF"
        Me.optEmailOnePDF.Size = New System.Drawing.Size(136, 17)
        Me.optEmailOnePDF.TabIndex = 1
        Me.optEmailOnePDF.TabStop = true
        Me.optEmailOnePDF.Text = "Merge All into One PDF"
        Me.optEmailOnePDF.UseVisualStyleBackColor = true
        '
        'optEmailOwnPDFs
        '
        Me.optEmailOwnPDFs.AutoSize = true
        Me.optEmailOwnPDFs.Location = New System.Drawing.Point(5, 3)
        Me.optEmailOwnPDFs.Name = "optEmailOwnPDFs"
        Me.optEmailOwnPDFs.Size = New System.Drawing.Size(152, 17)
        Me.optEmailOwnPDFs.TabIndex = 0
        Me.optEmailOwnPDFs.TabStop = true
        Me.optEmailOwnPDFs.Text = "Convert Files to Own PDFs"
        Me.optEmailOwnPDFs.UseVisualStyleBackColor = true
        '
        'OFD
        '
        Me.OFD.FileName = "OpenFileDialog1"
        '
        'il17
        '
        Me.il17.ImageStream = CType(resources.GetObject("il17.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.il17.TransparentColor = System.Drawing.Color.Transparent
        Me.il17.Images.SetKeyName(0, "save")
        Me.il17.Images.SetKeyName(1, "new")
        Me.il17.Images.SetKeyName(2, "delete")
        Me.il17.Images.SetKeyName(3, "image")
        Me.il17.Images.SetKeyName(4, "edit")
        Me.il17.Images.SetKeyName(5, "folder_add")
        Me.il17.Images.SetKeyName(6, "folder_delete")
        Me.il17.Images.SetKeyName(7, "folder-edit")
        Me.il17.Images.SetKeyName(8, "folder")
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label8.Location = New System.Drawing.Point(376, 513)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(484, 18)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "When appending to existing PDF"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.OptionAppendNewFile)
        Me.Panel4.Controls.Add(Me.OptionAppendExisting)
        Me.Panel4.Location = New System.Drawing.Point(388, 534)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(466, 45)
        Me.Panel4.TabIndex = 13
        '
        'TabControl1
        '
        Me.TabControl1.Alignment = System.Windows.Forms.TabAlignment.Left
        ' The pages' ImageKey values name il16's images; Mono's TabPage needs the list to look them up.
        Me.TabControl1.ImageList = Me.il16
        Me.TabControl1.Controls.Add(Me.tabPdfOutput)
        Me.TabControl1.Controls.Add(Me.tabZip)
        Me.TabControl1.Controls.Add(Me.tabShell)
        Me.TabControl1.Controls.Add(Me.tabWatermark)
        Me.TabControl1.Controls.Add(Me.tabSecurity)
        Me.TabControl1.Controls.Add(Me.tabBates)
        Me.TabControl1.Controls.Add(Me.tabPageSetup)
        Me.TabControl1.Controls.Add(Me.tabAutomation)
        Me.TabControl1.ItemSize = New System.Drawing.Size(19, 1)
        Me.TabControl1.Location = New System.Drawing.Point(195, 2)
        Me.TabControl1.Multiline = true
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(653, 363)
        Me.TabControl1.TabIndex = 1
        '
        'tabPdfOutput
        '
        Me.tabPdfOutput.BackColor = System.Drawing.Color.Transparent
        Me.tabPdfOutput.Controls.Add(Me.chkIncludeSubFolders)
        Me.tabPdfOutput.Controls.Add(Me.chkIncludeMarkup)
        Me.tabPdfOutput.Controls.Add(Me.chkIgnorePassword)
        Me.tabPdfOutput.Controls.Add(Me.chkEmbedPasswordProtectedPdfs)
        Me.tabPdfOutput.Controls.Add(Me.cboPDFNamingScheme)
        Me.tabPdfOutput.Controls.Add(Me.Label6)
        Me.tabPdfOutput.Controls.Add(Me.cboDateFormat)
        Me.tabPdfOutput.Controls.Add(Me.lblDateFormatToUse)
        Me.tabPdfOutput.Controls.Add(Me.chkEmbedUnsupportedFilesInOriginalFormat)
        Me.tabPdfOutput.Controls.Add(Me.chkDiscardEmailAddresses)
        Me.tabPdfOutput.Controls.Add(Me.chkDiscardMessageHeaders)
        Me.tabPdfOutput.Controls.Add(Me.chkInsertFolderTitleInPDF)
        Me.tabPdfOutput.Controls.Add(Me.chkPDFACompliant)
        Me.tabPdfOutput.Controls.Add(Me.chkFilterFileExtension)
        Me.tabPdfOutput.Controls.Add(Me.chkAddBookmark)
        Me.tabPdfOutput.Controls.Add(Me.gbHeader)
        Me.tabPdfOutput.ImageKey = "pdf"
        Me.tabPdfOutput.Location = New System.Drawing.Point(6, 4)
        Me.tabPdfOutput.Name = "tabPdfOutput"
        Me.tabPdfOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPdfOutput.Size = New System.Drawing.Size(643, 355)
        Me.tabPdfOutput.TabIndex = 6
        Me.tabPdfOutput.Text = "Pdf Output"
        Me.tabPdfOutput.UseVisualStyleBackColor = true
        '
        'chkIncludeSubFolders
        '
        Me.chkIncludeSubFolders.AutoSize = true
        Me.chkIncludeSubFolders.Location = New System.Drawing.Point(310, 267)
        Me.chkIncludeSubFolders.Name = "chkIncludeSubFolders"
        Me.chkIncludeSubFolders.Size = New System.Drawing.Size(282, 17)
        Me.chkIncludeSubFolders.TabIndex = 15
        Me.chkIncludeSubFolders.Text = "When converting folder to PDF, include the subfolders"
        Me.chkIncludeSubFolders.UseVisualStyleBackColor = true
        '
        'chkIncludeMarkup
        '
        Me.chkIncludeMarkup.AutoSize = true
        Me.chkIncludeMarkup.Location = New System.Drawing.Point(310, 246)
        Me.chkIncludeMarkup.Name = "chkIncludeMarkup"
        Me.chkIncludeMarkup.Size = New System.Drawing.Size(272, 17)
        Me.chkIncludeMarkup.TabIndex = 14
        Me.chkIncludeMarkup.Text = "Export the Office documents with markup (if present)"
        Me.chkIncludeMarkup.UseVisualStyleBackColor = true
        '
        'chkIgnorePassword
        '
        Me.chkIgnorePassword.Location = New System.Drawing.Point(310, 202)
        Me.chkIgnorePassword.Name = "chkIgnorePassword"
        Me.chkIgnorePassword.Size = New System.Drawing.Size(295, 17)
        Me.chkIgnorePassword.TabIndex = 12
        Me.chkIgnorePassword.Text = "When Merging, Ignore password protected PDF files"
        Me.chkIgnorePassword.UseVisualStyleBackColor = true
        '
        'chkEmbedPasswordProtectedPdfs
        '
        Me.chkEmbedPasswordProtectedPdfs.AutoSize = true
        Me.chkEmbedPasswordProtectedPdfs.Location = New System.Drawing.Point(310, 225)
        Me.chkEmbedPasswordProtectedPdfs.Name = "chkEmbedPasswordProtectedPdfs"
        Me.chkEmbedPasswordProtectedPdfs.Size = New System.Drawing.Size(276, 17)
        Me.chkEmbedPasswordProtectedPdfs.TabIndex = 13
        Me.chkEmbedPasswordProtectedPdfs.Text = "When Merging, Embed password protected PDF files"
        Me.chkEmbedPasswordProtectedPdfs.UseVisualStyleBackColor = true
        '
        'cboPDFNamingScheme
        '
        Me.cboPDFNamingScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPDFNamingScheme.FormattingEnabled = true
        Me.cboPDFNamingScheme.Location = New System.Drawing.Point(7, 19)
        Me.cboPDFNamingScheme.Name = "cboPDFNamingScheme"
        Me.cboPDFNamingScheme.Size = New System.Drawing.Size(282, 21)
        Me.cboPDFNamingScheme.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label6.Location = New System.Drawing.Point(9, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(210, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "PDF File Naming Scheme"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboDateFormat
        '
        Me.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFormat.FormattingEnabled = true
        Me.cboDateFormat.Location = New System.Drawing.Point(7, 59)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(282, 21)
        Me.cboDateFormat.TabIndex = 5
        '
        'lblDateFormatToUse
        '
        Me.lblDateFormatToUse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDateFormatToUse.Location = New System.Drawing.Point(9, 43)
        Me.lblDateFormatToUse.Name = "lblDateFormatToUse"
        Me.lblDateFormatToUse.Size = New System.Drawing.Size(210, 13)
        Me.lblDateFormatToUse.TabIndex = 3
        Me.lblDateFormatToUse.Text = "Date Format to use in TimeStamp"
        Me.lblDateFormatToUse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkEmbedUnsupportedFilesInOriginalFormat
        '
        Me.chkEmbedUnsupportedFilesInOriginalFormat.AutoSize = true
        Me.chkEmbedUnsupportedFilesInOriginalFormat.Location = New System.Drawing.Point(310, 180)
        Me.chkEmbedUnsupportedFilesInOriginalFormat.Name = "chkEmbedUnsupportedFilesInOriginalFormat"
        Me.chkEmbedUnsupportedFilesInOriginalFormat.Size = New System.Drawing.Size(282, 17)
        Me.chkEmbedUnsupportedFilesInOriginalFormat.TabIndex = 11
        Me.chkEmbedUnsupportedFilesInOriginalFormat.Text = "Embed Unsupported files in their original format to PDF"
        Me.chkEmbedUnsupportedFilesInOriginalFormat.UseVisualStyleBackColor = true
        '
        'chkDiscardEmailAddresses
        '
        Me.chkDiscardEmailAddresses.AutoSize = true
        Me.chkDiscardEmailAddresses.Location = New System.Drawing.Point(310, 157)
        Me.chkDiscardEmailAddresses.Name = "chkDiscardEmailAddresses"
        Me.chkDiscardEmailAddresses.Size = New System.Drawing.Size(274, 17)
        Me.chkDiscardEmailAddresses.TabIndex = 10
        Me.chkDiscardEmailAddresses.Text = "Discard Email Addresses in message headers in PDF"
        Me.chkDiscardEmailAddresses.UseVisualStyleBackColor = true
        '
        'chkDiscardMessageHeaders
        '
        Me.chkDiscardMessageHeaders.AutoSize = true
        Me.chkDiscardMessageHeaders.Location = New System.Drawing.Point(310, 134)
        Me.chkDiscardMessageHeaders.Name = "chkDiscardMessageHeaders"
        Me.chkDiscardMessageHeaders.Size = New System.Drawing.Size(211, 17)
        Me.chkDiscardMessageHeaders.TabIndex = 9
        Me.chkDiscardMessageHeaders.Text = "Discard Email message headers in PDF"
        Me.chkDiscardMessageHeaders.UseVisualStyleBackColor = true
        '
        'chkInsertFolderTitleInPDF
        '
        Me.chkInsertFolderTitleInPDF.AutoSize = true
        Me.chkInsertFolderTitleInPDF.Location = New System.Drawing.Point(310, 111)
        Me.chkInsertFolderTitleInPDF.Name = "chkInsertFolderTitleInPDF"
        Me.chkInsertFolderTitleInPDF.Size = New System.Drawing.Size(177, 17)
        Me.chkInsertFolderTitleInPDF.TabIndex = 8
        Me.chkInsertFolderTitleInPDF.Text = "Insert title page for folder in PDF"
        Me.chkInsertFolderTitleInPDF.UseVisualStyleBackColor = true
        '
        'chkPDFACompliant
        '
        Me.chkPDFACompliant.AutoSize = true
        Me.chkPDFACompliant.Location = New System.Drawing.Point(310, 65)
        Me.chkPDFACompliant.Name = "chkPDFACompliant"
        Me.chkPDFACompliant.Size = New System.Drawing.Size(108, 17)
        Me.chkPDFACompliant.TabIndex = 6
        Me.chkPDFACompliant.Text = "PDF/A Compliant"
        Me.chkPDFACompliant.UseVisualStyleBackColor = true
        '
        'chkFilterFileExtension
        '
        Me.chkFilterFileExtension.AutoSize = true
        Me.chkFilterFileExtension.Location = New System.Drawing.Point(310, 42)
        Me.chkFilterFileExtension.Name = "chkFilterFileExtension"
        Me.chkFilterFileExtension.Size = New System.Drawing.Size(190, 17)
        Me.chkFilterFileExtension.TabIndex = 4
        Me.chkFilterFileExtension.Text = "Filter file extension from bookmarks"
        Me.chkFilterFileExtension.UseVisualStyleBackColor = true
        '
        'chkAddBookmark
        '
        Me.chkAddBookmark.AutoSize = true
        Me.chkAddBookmark.Location = New System.Drawing.Point(310, 19)
        Me.chkAddBookmark.Name = "chkAddBookmark"
        Me.chkAddBookmark.Size = New System.Drawing.Size(197, 17)
        Me.chkAddBookmark.TabIndex = 2
        Me.chkAddBookmark.Text = "Add Bookmarks && Table of Contents"
        Me.chkAddBookmark.UseVisualStyleBackColor = true
        '
        'gbHeader
        '
        Me.gbHeader.Controls.Add(Me.GroupBox2)
        Me.gbHeader.Controls.Add(Me.chkPrintFileNameInHeader)
        Me.gbHeader.Controls.Add(Me.tbFooterCaption)
        Me.gbHeader.Controls.Add(Me.chkAddFooterCaption)
        Me.gbHeader.Controls.Add(Me.chkAddPageNumber)
        Me.gbHeader.Controls.Add(Me.gbPageNumber)
        Me.gbHeader.Location = New System.Drawing.Point(7, 93)
        Me.gbHeader.Name = "gbHeader"
        Me.gbHeader.Size = New System.Drawing.Size(282, 256)
        Me.gbHeader.TabIndex = 7
        Me.gbHeader.TabStop = false
        Me.gbHeader.Text = "Add PDF Header and Footer information"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.optFileNameTop)
        Me.GroupBox2.Controls.Add(Me.optFileNameBottom)
        Me.GroupBox2.Location = New System.Drawing.Point(25, 212)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(234, 36)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = false
        '
        'optFileNameTop
        '
        Me.optFileNameTop.AutoSize = true
        Me.optFileNameTop.Location = New System.Drawing.Point(6, 12)
        Me.optFileNameTop.Name = "optFileNameTop"
        Me.optFileNameTop.Size = New System.Drawing.Size(44, 17)
        Me.optFileNameTop.TabIndex = 0
        Me.optFileNameTop.TabStop = true
        Me.optFileNameTop.Text = "Top"
        Me.optFileNameTop.UseVisualStyleBackColor = true
        '
        'optFileNameBottom
        '
        Me.optFileNameBottom.AutoSize = true
        Me.optFileNameBottom.Location = New System.Drawing.Point(141, 12)
        Me.optFileNameBottom.Name = "optFileNameBottom"
        Me.optFileNameBottom.Size = New System.Drawing.Size(58, 17)
        Me.optFileNameBottom.TabIndex = 1
        Me.optFileNameBottom.TabStop = true
        Me.optFileNameBottom.Text = "Bottom"
        Me.optFileNameBottom.UseVisualStyleBackColor = true
        '
        'chkPrintFileNameInHeader
        '
        Me.chkPrintFileNameInHeader.AutoSize = true
        Me.chkPrintFileNameInHeader.Location = New System.Drawing.Point(6, 195)
        Me.chkPrintFileNameInHeader.Name = "chkPrintFileNameInHeader"
        Me.chkPrintFileNameInHeader.Size = New System.Drawing.Size(146, 17)
        Me.chkPrintFileNameInHeader.TabIndex = 4
        Me.chkPrintFileNameInHeader.Text = "Print File Name in Header"
        Me.chkPrintFileNameInHeader.UseVisualStyleBackColor = true
        '
        'tbFooterCaption
        '
        Me.tbFooterCaption.Location = New System.Drawing.Point(25, 167)
        Me.tbFooterCaption.Name = "tbFooterCaption"
        Me.tbFooterCaption.Size = New System.Drawing.Size(240, 20)
        Me.tbFooterCaption.TabIndex = 3
        '
        'chkAddFooterCaption
        '
        Me.chkAddFooterCaption.AutoSize = true
        Me.chkAddFooterCaption.Location = New System.Drawing.Point(6, 144)
        Me.chkAddFooterCaption.Name = "chkAddFooterCaption"
        Me.chkAddFooterCaption.Size = New System.Drawing.Size(117, 17)
        Me.chkAddFooterCaption.TabIndex = 2
        Me.chkAddFooterCaption.Text = "Add Footer Caption"
        Me.chkAddFooterCaption.UseVisualStyleBackColor = true
        '
        'chkAddPageNumber
        '
        Me.chkAddPageNumber.AutoSize = true
        Me.chkAddPageNumber.Location = New System.Drawing.Point(6, 20)
        Me.chkAddPageNumber.Name = "chkAddPageNumber"
        Me.chkAddPageNumber.Size = New System.Drawing.Size(113, 17)
        Me.chkAddPageNumber.TabIndex = 0
        Me.chkAddPageNumber.Text = "Add Page Number"
        Me.chkAddPageNumber.UseVisualStyleBackColor = true
        '
        'gbPageNumber
        '
        Me.gbPageNumber.Controls.Add(Me.Label10)
        Me.gbPageNumber.Controls.Add(Me.Label4)
        Me.gbPageNumber.Controls.Add(Me.optBottomRight)
        Me.gbPageNumber.Controls.Add(Me.optBottomLeft)
        Me.gbPageNumber.Controls.Add(Me.optTopLeft)
        Me.gbPageNumber.Controls.Add(Me.optTopRight)
        Me.gbPageNumber.Controls.Add(Me.optBottomCenter)
        Me.gbPageNumber.Controls.Add(Me.optTopCenter)
        Me.gbPageNumber.Location = New System.Drawing.Point(25, 32)
        Me.gbPageNumber.Name = "gbPageNumber"
        Me.gbPageNumber.Size = New System.Drawing.Size(240, 106)
        Me.gbPageNumber.TabIndex = 1
        Me.gbPageNumber.TabStop = false
        '
        'tabZip
        '
        Me.tabZip.BackColor = System.Drawing.Color.Transparent
        Me.tabZip.Controls.Add(Me.Label25)
        Me.tabZip.Controls.Add(Me.Panel5)
        Me.tabZip.Controls.Add(Me.Label1)
        Me.tabZip.Controls.Add(Me.Panel3)
        Me.tabZip.Controls.Add(Me.Label2)
        Me.tabZip.Controls.Add(Me.Panel2)
        Me.tabZip.Location = New System.Drawing.Point(6, 4)
        Me.tabZip.Name = "tabZip"
        Me.tabZip.Padding = New System.Windows.Forms.Padding(3)
        Me.tabZip.Size = New System.Drawing.Size(643, 355)
        Me.tabZip.TabIndex = 0
        Me.tabZip.Text = "Zip, Msg, Eml to Pdf"
        Me.tabZip.UseVisualStyleBackColor = true
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label25.Location = New System.Drawing.Point(7, 227)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(544, 18)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "When converting multipage TiFF file to PDF"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.optTiFFOnePDF)
        Me.Panel5.Controls.Add(Me.optTiFFOwnPDFs)
        Me.Panel5.Location = New System.Drawing.Point(19, 248)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(532, 56)
        Me.Panel5.TabIndex = 5
        '
        'optTiFFOnePDF
        '
        Me.optTiFFOnePDF.AutoSize = true
        Me.optTiFFOnePDF.Location = New System.Drawing.Point(5, 26)
        Me.optTiFFOnePDF.Name = "optTiFFOnePDF"
        Me.optTiFFOnePDF.Size = New System.Drawing.Size(185, 17)
        Me.optTiFFOnePDF.TabIndex = 1
        Me.optTiFFOnePDF.TabStop = true
        Me.optTiFFOnePDF.Text = "Merge All Pages into One PDF file"
        Me.optTiFFOnePDF.UseVisualStyleBackColor = true
        '
        'optTiFFOwnPDFs
        '
        Me.optTiFFOwnPDFs.AutoSize = true
        Me.optTiFFOwnPDFs.Location = New System.Drawing.Point(5, 3)
        Me.optTiFFOwnPDFs.Name = "optTiFFOwnPDFs"
        Me.optTiFFOwnPDFs.Size = New System.Drawing.Size(198, 17)
        Me.optTiFFOwnPDFs.TabIndex = 0
        Me.optTiFFOwnPDFs.TabStop = true
        Me.optTiFFOwnPDFs.Text = "Convert each page to Own PDF files"
        Me.optTiFFOwnPDFs.UseVisualStyleBackColor = true
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(544, 18)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "When converting MSG or EML file to PDF"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabShell
        '
        Me.tabShell.BackColor = System.Drawing.Color.Transparent
        Me.tabShell.Controls.Add(Me.chkZipFileToPDFOpenFolder)
        Me.tabShell.Controls.Add(Me.panelConvertToPDFAndEmail)
        Me.tabShell.Controls.Add(Me.Label21)
        Me.tabShell.Controls.Add(Me.chkShowContextMenuQuickPDF)
        Me.tabShell.Controls.Add(Me.chkZipFileToPDFSubfolder)
        Me.tabShell.Controls.Add(Me.chkShowContextMenuAppendPDF)
        Me.tabShell.Controls.Add(Me.chkShowContextMenuEmailPDF)
        Me.tabShell.Location = New System.Drawing.Point(6, 4)
        Me.tabShell.Name = "tabShell"
        Me.tabShell.Padding = New System.Windows.Forms.Padding(3)
        Me.tabShell.Size = New System.Drawing.Size(643, 355)
        Me.tabShell.TabIndex = 2
        Me.tabShell.Text = "Shell Integration"
        Me.tabShell.UseVisualStyleBackColor = true
        '
        'chkZipFileToPDFOpenFolder
        '
        Me.chkZipFileToPDFOpenFolder.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkZipFileToPDFOpenFolder.Location = New System.Drawing.Point(74, 81)
        Me.chkZipFileToPDFOpenFolder.Name = "chkZipFileToPDFOpenFolder"
        Me.chkZipFileToPDFOpenFolder.Size = New System.Drawing.Size(470, 18)
        Me.chkZipFileToPDFOpenFolder.TabIndex = 3
        Me.chkZipFileToPDFOpenFolder.Text = "Open Folder after PDF generation"
        Me.chkZipFileToPDFOpenFolder.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkZipFileToPDFOpenFolder.UseVisualStyleBackColor = true
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label21.Location = New System.Drawing.Point(6, 3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(538, 18)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Context Menu Options"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkShowContextMenuQuickPDF
        '
        Me.chkShowContextMenuQuickPDF.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuQuickPDF.Location = New System.Drawing.Point(25, 33)
        Me.chkShowContextMenuQuickPDF.Name = "chkShowContextMenuQuickPDF"
        Me.chkShowContextMenuQuickPDF.Size = New System.Drawing.Size(519, 18)
        Me.chkShowContextMenuQuickPDF.TabIndex = 1
        Me.chkShowContextMenuQuickPDF.Text = "Enable 'Instant FileName.pdf'"
        Me.chkShowContextMenuQuickPDF.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuQuickPDF.UseVisualStyleBackColor = true
        '
        'chkZipFileToPDFSubfolder
        '
        Me.chkZipFileToPDFSubfolder.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkZipFileToPDFSubfolder.Location = New System.Drawing.Point(49, 57)
        Me.chkZipFileToPDFSubfolder.Name = "chkZipFileToPDFSubfolder"
        Me.chkZipFileToPDFSubfolder.Size = New System.Drawing.Size(495, 18)
        Me.chkZipFileToPDFSubfolder.TabIndex = 2
        Me.chkZipFileToPDFSubfolder.Text = "If Zip file, place generated PDFs to Subfolder bearing the same name"
        Me.chkZipFileToPDFSubfolder.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkZipFileToPDFSubfolder.UseVisualStyleBackColor = true
        '
        'chkShowContextMenuAppendPDF
        '
        Me.chkShowContextMenuAppendPDF.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuAppendPDF.Location = New System.Drawing.Point(25, 124)
        Me.chkShowContextMenuAppendPDF.Name = "chkShowContextMenuAppendPDF"
        Me.chkShowContextMenuAppendPDF.Size = New System.Drawing.Size(504, 18)
        Me.chkShowContextMenuAppendPDF.TabIndex = 4
        Me.chkShowContextMenuAppendPDF.Text = "Enable 'Append to PDF'"
        Me.chkShowContextMenuAppendPDF.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuAppendPDF.UseVisualStyleBackColor = true
        '
        'chkShowContextMenuEmailPDF
        '
        Me.chkShowContextMenuEmailPDF.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuEmailPDF.Location = New System.Drawing.Point(25, 148)
        Me.chkShowContextMenuEmailPDF.Name = "chkShowContextMenuEmailPDF"
        Me.chkShowContextMenuEmailPDF.Size = New System.Drawing.Size(519, 18)
        Me.chkShowContextMenuEmailPDF.TabIndex = 5
        Me.chkShowContextMenuEmailPDF.Text = "Enable 'Email As PDF'"
        Me.chkShowContextMenuEmailPDF.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkShowContextMenuEmailPDF.UseVisualStyleBackColor = true
        '
        'tabWatermark
        '
        Me.tabWatermark.BackColor = System.Drawing.Color.Transparent
        Me.tabWatermark.Controls.Add(Me.chkWatermarkAutoPdf)
        Me.tabWatermark.Controls.Add(Me.chkWatermarkPdfAppended)
        Me.tabWatermark.Controls.Add(Me.chkWatermarkPdfEmailed)
        Me.tabWatermark.Controls.Add(Me.chkWatermarkPdfFileSystem)
        Me.tabWatermark.Controls.Add(Me.cbRemoveWatermark)
        Me.tabWatermark.Controls.Add(Me.cbNewWatermark)
        Me.tabWatermark.Controls.Add(Me.cbEditWatermark)
        Me.tabWatermark.Controls.Add(Me.Label22)
        Me.tabWatermark.Controls.Add(Me.lbTemplatesWatermark)
        Me.tabWatermark.Controls.Add(Me.Label14)
        Me.tabWatermark.Controls.Add(Me.cboTemplatesWatermark)
        Me.tabWatermark.ImageKey = "watermark"
        Me.tabWatermark.Location = New System.Drawing.Point(6, 4)
        Me.tabWatermark.Name = "tabWatermark"
        Me.tabWatermark.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWatermark.Size = New System.Drawing.Size(643, 355)
        Me.tabWatermark.TabIndex = 3
        Me.tabWatermark.Text = "Watermark"
        Me.tabWatermark.UseVisualStyleBackColor = true
        '
        'chkWatermarkAutoPdf
        '
        Me.chkWatermarkAutoPdf.AutoSize = true
        Me.chkWatermarkAutoPdf.Location = New System.Drawing.Point(6, 312)
        Me.chkWatermarkAutoPdf.Name = "chkWatermarkAutoPdf"
        Me.chkWatermarkAutoPdf.Size = New System.Drawing.Size(153, 17)
        Me.chkWatermarkAutoPdf.TabIndex = 10
        Me.chkWatermarkAutoPdf.Text = "Apply to Auto Created PDF"
        Me.chkWatermarkAutoPdf.UseVisualStyleBackColor = true
        '
        'chkWatermarkPdfAppended
        '
        Me.chkWatermarkPdfAppended.AutoSize = true
        Me.chkWatermarkPdfAppended.Location = New System.Drawing.Point(6, 289)
        Me.chkWatermarkPdfAppended.Name = "chkWatermarkPdfAppended"
        Me.chkWatermarkPdfAppended.Size = New System.Drawing.Size(140, 17)
        Me.chkWatermarkPdfAppended.TabIndex = 9
        Me.chkWatermarkPdfAppended.Text = "Apply to Appended PDF"
        Me.chkWatermarkPdfAppended.UseVisualStyleBackColor = true
        '
        'chkWatermarkPdfEmailed
        '
        Me.chkWatermarkPdfEmailed.AutoSize = true
        Me.chkWatermarkPdfEmailed.Location = New System.Drawing.Point(6, 266)
        Me.chkWatermarkPdfEmailed.Name = "chkWatermarkPdfEmailed"
        Me.chkWatermarkPdfEmailed.Size = New System.Drawing.Size(198, 17)
        Me.chkWatermarkPdfEmailed.TabIndex = 8
        Me.chkWatermarkPdfEmailed.Text = "Apply to PDF attached to New Email"
        Me.chkWatermarkPdfEmailed.UseVisualStyleBackColor = true
        '
        'chkWatermarkPdfFileSystem
        '
        Me.chkWatermarkPdfFileSystem.AutoSize = true
        Me.chkWatermarkPdfFileSystem.Location = New System.Drawing.Point(6, 243)
        Me.chkWatermarkPdfFileSystem.Name = "chkWatermarkPdfFileSystem"
        Me.chkWatermarkPdfFileSystem.Size = New System.Drawing.Size(172, 17)
        Me.chkWatermarkPdfFileSystem.TabIndex = 7
        Me.chkWatermarkPdfFileSystem.Text = "Apply to Newly Converted PDF"
        Me.chkWatermarkPdfFileSystem.UseVisualStyleBackColor = true
        '
        'cbRemoveWatermark
        '
        Me.cbRemoveWatermark.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRemoveWatermark.ImageKey = "delete"
        Me.cbRemoveWatermark.ImageList = Me.il17
        Me.cbRemoveWatermark.Location = New System.Drawing.Point(434, 84)
        Me.cbRemoveWatermark.Name = "cbRemoveWatermark"
        Me.cbRemoveWatermark.Size = New System.Drawing.Size(96, 24)
        Me.cbRemoveWatermark.TabIndex = 4
        Me.cbRemoveWatermark.Text = "Delete"
        Me.cbRemoveWatermark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRemoveWatermark.UseVisualStyleBackColor = true
        '
        'cbNewWatermark
        '
        Me.cbNewWatermark.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbNewWatermark.ImageKey = "new"
        Me.cbNewWatermark.ImageList = Me.il17
        Me.cbNewWatermark.Location = New System.Drawing.Point(434, 54)
        Me.cbNewWatermark.Name = "cbNewWatermark"
        Me.cbNewWatermark.Size = New System.Drawing.Size(96, 24)
        Me.cbNewWatermark.TabIndex = 3
        Me.cbNewWatermark.Text = "New"
        Me.cbNewWatermark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbNewWatermark.UseVisualStyleBackColor = true
        '
        'cbEditWatermark
        '
        Me.cbEditWatermark.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEditWatermark.ImageKey = "edit"
        Me.cbEditWatermark.ImageList = Me.il17
        Me.cbEditWatermark.Location = New System.Drawing.Point(434, 24)
        Me.cbEditWatermark.Name = "cbEditWatermark"
        Me.cbEditWatermark.Size = New System.Drawing.Size(96, 24)
        Me.cbEditWatermark.TabIndex = 2
        Me.cbEditWatermark.Text = "Edit"
        Me.cbEditWatermark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEditWatermark.UseVisualStyleBackColor = true
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label22.Location = New System.Drawing.Point(6, 3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(361, 18)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Available profiles"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTemplatesWatermark
        '
        Me.lbTemplatesWatermark.FormattingEnabled = true
        Me.lbTemplatesWatermark.Location = New System.Drawing.Point(6, 24)
        Me.lbTemplatesWatermark.Name = "lbTemplatesWatermark"
        Me.lbTemplatesWatermark.Size = New System.Drawing.Size(422, 160)
        Me.lbTemplatesWatermark.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 200)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(231, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Default Watermark"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTemplatesWatermark
        '
        Me.cboTemplatesWatermark.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplatesWatermark.FormattingEnabled = true
        Me.cboTemplatesWatermark.Location = New System.Drawing.Point(6, 216)
        Me.cboTemplatesWatermark.Name = "cboTemplatesWatermark"
        Me.cboTemplatesWatermark.Size = New System.Drawing.Size(231, 21)
        Me.cboTemplatesWatermark.TabIndex = 6
        '
        'tabSecurity
        '
        Me.tabSecurity.BackColor = System.Drawing.Color.Transparent
        Me.tabSecurity.Controls.Add(Me.chkSecurityAutoPdf)
        Me.tabSecurity.Controls.Add(Me.chkSecurityPdfAppended)
        Me.tabSecurity.Controls.Add(Me.chkSecurityPdfEmailed)
        Me.tabSecurity.Controls.Add(Me.chkSecurityPdfFileSystem)
        Me.tabSecurity.Controls.Add(Me.cbRemoveSecurity)
        Me.tabSecurity.Controls.Add(Me.cbNewSecurity)
        Me.tabSecurity.Controls.Add(Me.cbEditSecurity)
        Me.tabSecurity.Controls.Add(Me.Label23)
        Me.tabSecurity.Controls.Add(Me.lbTemplatesSecurity)
        Me.tabSecurity.Controls.Add(Me.Label13)
        Me.tabSecurity.Controls.Add(Me.cboTemplatesSecurity)
        Me.tabSecurity.ImageKey = "security"
        Me.tabSecurity.Location = New System.Drawing.Point(6, 4)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(643, 355)
        Me.tabSecurity.TabIndex = 4
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = true
        '
        'chkSecurityAutoPdf
        '
        Me.chkSecurityAutoPdf.AutoSize = true
        Me.chkSecurityAutoPdf.Location = New System.Drawing.Point(6, 312)
        Me.chkSecurityAutoPdf.Name = "chkSecurityAutoPdf"
        Me.chkSecurityAutoPdf.Size = New System.Drawing.Size(153, 17)
        Me.chkSecurityAutoPdf.TabIndex = 10
        Me.chkSecurityAutoPdf.Text = "Apply to Auto Created PDF"
        Me.chkSecurityAutoPdf.UseVisualStyleBackColor = true
        '
        'chkSecurityPdfAppended
        '
        Me.chkSecurityPdfAppended.AutoSize = true
        Me.chkSecurityPdfAppended.Location = New System.Drawing.Point(6, 289)
        Me.chkSecurityPdfAppended.Name = "chkSecurityPdfAppended"
        Me.chkSecurityPdfAppended.Size = New System.Drawing.Size(140, 17)
        Me.chkSecurityPdfAppended.TabIndex = 9
        Me.chkSecurityPdfAppended.Text = "Apply to Appended PDF"
        Me.chkSecurityPdfAppended.UseVisualStyleBackColor = true
        '
        'chkSecurityPdfEmailed
        '
        Me.chkSecurityPdfEmailed.AutoSize = true
        Me.chkSecurityPdfEmailed.Location = New System.Drawing.Point(6, 266)
        Me.chkSecurityPdfEmailed.Name = "chkSecurityPdfEmailed"
        Me.chkSecurityPdfEmailed.Size = New System.Drawing.Size(198, 17)
        Me.chkSecurityPdfEmailed.TabIndex = 8
        Me.chkSecurityPdfEmailed.Text = "Apply to PDF attached to New Email"
        Me.chkSecurityPdfEmailed.UseVisualStyleBackColor = true
        '
        'chkSecurityPdfFileSystem
        '
        Me.chkSecurityPdfFileSystem.AutoSize = true
        Me.chkSecurityPdfFileSystem.Location = New System.Drawing.Point(6, 243)
        Me.chkSecurityPdfFileSystem.Name = "chkSecurityPdfFileSystem"
        Me.chkSecurityPdfFileSystem.Size = New System.Drawing.Size(172, 17)
        Me.chkSecurityPdfFileSystem.TabIndex = 7
        Me.chkSecurityPdfFileSystem.Text = "Apply to Newly Converted PDF"
        Me.chkSecurityPdfFileSystem.UseVisualStyleBackColor = true
        '
        'cbRemoveSecurity
        '
        Me.cbRemoveSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbRemoveSecurity.ImageKey = "delete"
        Me.cbRemoveSecurity.ImageList = Me.il17
        Me.cbRemoveSecurity.Location = New System.Drawing.Point(434, 84)
        Me.cbRemoveSecurity.Name = "cbRemoveSecurity"
        Me.cbRemoveSecurity.Size = New System.Drawing.Size(96, 24)
        Me.cbRemoveSecurity.TabIndex = 4
        Me.cbRemoveSecurity.Text = "Delete"
        Me.cbRemoveSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbRemoveSecurity.UseVisualStyleBackColor = true
        '
        'cbNewSecurity
        '
        Me.cbNewSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbNewSecurity.ImageKey = "new"
        Me.cbNewSecurity.ImageList = Me.il17
        Me.cbNewSecurity.Location = New System.Drawing.Point(434, 54)
        Me.cbNewSecurity.Name = "cbNewSecurity"
        Me.cbNewSecurity.Size = New System.Drawing.Size(96, 24)
        Me.cbNewSecurity.TabIndex = 3
        Me.cbNewSecurity.Text = "New"
        Me.cbNewSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbNewSecurity.UseVisualStyleBackColor = true
        '
        'cbEditSecurity
        '
        Me.cbEditSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEditSecurity.ImageKey = "edit"
        Me.cbEditSecurity.ImageList = Me.il17
        Me.cbEditSecurity.Location = New System.Drawing.Point(434, 24)
        Me.cbEditSecurity.Name = "cbEditSecurity"
        Me.cbEditSecurity.Size = New System.Drawing.Size(96, 24)
        Me.cbEditSecurity.TabIndex = 2
        Me.cbEditSecurity.Text = "Edit"
        Me.cbEditSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEditSecurity.UseVisualStyleBackColor = true
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(361, 18)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Available profiles"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTemplatesSecurity
        '
        Me.lbTemplatesSecurity.FormattingEnabled = true
        Me.lbTemplatesSecurity.Location = New System.Drawing.Point(6, 24)
        Me.lbTemplatesSecurity.Name = "lbTemplatesSecurity"
        Me.lbTemplatesSecurity.Size = New System.Drawing.Size(422, 160)
        Me.lbTemplatesSecurity.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 200)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(133, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Default Security"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTemplatesSecurity
        '
        Me.cboTemplatesSecurity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplatesSecurity.FormattingEnabled = true
        Me.cboTemplatesSecurity.Location = New System.Drawing.Point(6, 216)
        Me.cboTemplatesSecurity.Name = "cboTemplatesSecurity"
        Me.cboTemplatesSecurity.Size = New System.Drawing.Size(231, 21)
        Me.cboTemplatesSecurity.TabIndex = 6
        '
        'tabBates
        '
        Me.tabBates.Controls.Add(Me.chkBatesAutoPdf)
        Me.tabBates.Controls.Add(Me.chkBatesPdfAppended)
        Me.tabBates.Controls.Add(Me.chkBatesPdfEmailed)
        Me.tabBates.Controls.Add(Me.chkBatesPdfFileSystem)
        Me.tabBates.Controls.Add(Me.cbDeleteBates)
        Me.tabBates.Controls.Add(Me.cbNewBates)
        Me.tabBates.Controls.Add(Me.cbEditBates)
        Me.tabBates.Controls.Add(Me.Label7)
        Me.tabBates.Controls.Add(Me.lbTemplatesBates)
        Me.tabBates.Controls.Add(Me.Label9)
        Me.tabBates.Controls.Add(Me.cboTemplatesBates)
        Me.tabBates.Location = New System.Drawing.Point(6, 4)
        Me.tabBates.Name = "tabBates"
        Me.tabBates.Size = New System.Drawing.Size(643, 355)
        Me.tabBates.TabIndex = 8
        Me.tabBates.Text = "Bates Numbering"
        Me.tabBates.UseVisualStyleBackColor = true
        '
        'chkBatesAutoPdf
        '
        Me.chkBatesAutoPdf.AutoSize = true
        Me.chkBatesAutoPdf.Location = New System.Drawing.Point(6, 312)
        Me.chkBatesAutoPdf.Name = "chkBatesAutoPdf"
        Me.chkBatesAutoPdf.Size = New System.Drawing.Size(153, 17)
        Me.chkBatesAutoPdf.TabIndex = 10
        Me.chkBatesAutoPdf.Text = "Apply to Auto Created PDF"
        Me.chkBatesAutoPdf.UseVisualStyleBackColor = true
        '
        'chkBatesPdfAppended
        '
        Me.chkBatesPdfAppended.AutoSize = true
        Me.chkBatesPdfAppended.Location = New System.Drawing.Point(6, 289)
        Me.chkBatesPdfAppended.Name = "chkBatesPdfAppended"
        Me.chkBatesPdfAppended.Size = New System.Drawing.Size(140, 17)
        Me.chkBatesPdfAppended.TabIndex = 9
        Me.chkBatesPdfAppended.Text = "Apply to Appended PDF"
        Me.chkBatesPdfAppended.UseVisualStyleBackColor = true
        '
        'chkBatesPdfEmailed
        '
        Me.chkBatesPdfEmailed.AutoSize = true
        Me.chkBatesPdfEmailed.Location = New System.Drawing.Point(6, 266)
        Me.chkBatesPdfEmailed.Name = "chkBatesPdfEmailed"
        Me.chkBatesPdfEmailed.Size = New System.Drawing.Size(198, 17)
        Me.chkBatesPdfEmailed.TabIndex = 8
        Me.chkBatesPdfEmailed.Text = "Apply to PDF attached to New Email"
        Me.chkBatesPdfEmailed.UseVisualStyleBackColor = true
        '
        'chkBatesPdfFileSystem
        '
        Me.chkBatesPdfFileSystem.AutoSize = true
        Me.chkBatesPdfFileSystem.Location = New System.Drawing.Point(6, 243)
        Me.chkBatesPdfFileSystem.Name = "chkBatesPdfFileSystem"
        Me.chkBatesPdfFileSystem.Size = New System.Drawing.Size(172, 17)
        Me.chkBatesPdfFileSystem.TabIndex = 7
        Me.chkBatesPdfFileSystem.Text = "Apply to Newly Converted PDF"
        Me.chkBatesPdfFileSystem.UseVisualStyleBackColor = true
        '
        'cbDeleteBates
        '
        Me.cbDeleteBates.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteBates.ImageKey = "delete"
        Me.cbDeleteBates.ImageList = Me.il17
        Me.cbDeleteBates.Location = New System.Drawing.Point(434, 84)
        Me.cbDeleteBates.Name = "cbDeleteBates"
        Me.cbDeleteBates.Size = New System.Drawing.Size(96, 24)
        Me.cbDeleteBates.TabIndex = 4
        Me.cbDeleteBates.Text = "Delete"
        Me.cbDeleteBates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteBates.UseVisualStyleBackColor = true
        '
        'cbNewBates
        '
        Me.cbNewBates.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbNewBates.ImageKey = "new"
        Me.cbNewBates.ImageList = Me.il17
        Me.cbNewBates.Location = New System.Drawing.Point(434, 54)
        Me.cbNewBates.Name = "cbNewBates"
        Me.cbNewBates.Size = New System.Drawing.Size(96, 24)
        Me.cbNewBates.TabIndex = 3
        Me.cbNewBates.Text = "New"
        Me.cbNewBates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbNewBates.UseVisualStyleBackColor = true
        '
        'cbEditBates
        '
        Me.cbEditBates.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbEditBates.ImageKey = "edit"
        Me.cbEditBates.ImageList = Me.il17
        Me.cbEditBates.Location = New System.Drawing.Point(434, 24)
        Me.cbEditBates.Name = "cbEditBates"
        Me.cbEditBates.Size = New System.Drawing.Size(96, 24)
        Me.cbEditBates.TabIndex = 2
        Me.cbEditBates.Text = "Edit"
        Me.cbEditBates.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbEditBates.UseVisualStyleBackColor = true
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(361, 18)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Available profiles"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTemplatesBates
        '
        Me.lbTemplatesBates.FormattingEnabled = true
        Me.lbTemplatesBates.Location = New System.Drawing.Point(6, 24)
        Me.lbTemplatesBates.Name = "lbTemplatesBates"
        Me.lbTemplatesBates.Size = New System.Drawing.Size(422, 160)
        Me.lbTemplatesBates.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 200)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(231, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Default Bates Numbering"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboTemplatesBates
        '
        Me.cboTemplatesBates.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplatesBates.FormattingEnabled = true
        Me.cboTemplatesBates.Location = New System.Drawing.Point(6, 216)
        Me.cboTemplatesBates.Name = "cboTemplatesBates"
        Me.cboTemplatesBates.Size = New System.Drawing.Size(231, 21)
        Me.cboTemplatesBates.TabIndex = 6
        '
        'tabPageSetup
        '
        Me.tabPageSetup.BackColor = System.Drawing.Color.Transparent
        Me.tabPageSetup.Controls.Add(Me.GroupBox1)
        Me.tabPageSetup.Controls.Add(Me.gbPDFOptimization)
        Me.tabPageSetup.Controls.Add(Me.lblPaperSize)
        Me.tabPageSetup.Controls.Add(Me.PictureBox3)
        Me.tabPageSetup.Controls.Add(Me.chkUseOriginalImageSize)
        Me.tabPageSetup.Controls.Add(Me.cboPaperSize)
        Me.tabPageSetup.ImageKey = "page"
        Me.tabPageSetup.Location = New System.Drawing.Point(6, 4)
        Me.tabPageSetup.Name = "tabPageSetup"
        Me.tabPageSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageSetup.Size = New System.Drawing.Size(643, 355)
        Me.tabPageSetup.TabIndex = 5
        Me.tabPageSetup.Text = "Page Setup"
        Me.tabPageSetup.UseVisualStyleBackColor = true
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.optOrientationPortrait)
        Me.GroupBox1.Controls.Add(Me.optOrientationLandscape)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 93)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(318, 84)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Orientation"
        '
        'optOrientationPortrait
        '
        Me.optOrientationPortrait.AutoSize = true
        Me.optOrientationPortrait.Location = New System.Drawing.Point(22, 28)
        Me.optOrientationPortrait.Name = "optOrientationPortrait"
        Me.optOrientationPortrait.Size = New System.Drawing.Size(58, 17)
        Me.optOrientationPortrait.TabIndex = 0
        Me.optOrientationPortrait.TabStop = true
        Me.optOrientationPortrait.Text = "Portrait"
        Me.optOrientationPortrait.UseVisualStyleBackColor = true
        '
        'optOrientationLandscape
        '
        Me.optOrientationLandscape.AutoSize = true
        Me.optOrientationLandscape.Location = New System.Drawing.Point(22, 51)
        Me.optOrientationLandscape.Name = "optOrientationLandscape"
        Me.optOrientationLandscape.Size = New System.Drawing.Size(78, 17)
        Me.optOrientationLandscape.TabIndex = 1
        Me.optOrientationLandscape.TabStop = true
        Me.optOrientationLandscape.Text = "Landscape"
        Me.optOrientationLandscape.UseVisualStyleBackColor = true
        '
        'gbPDFOptimization
        '
        Me.gbPDFOptimization.Controls.Add(Me.lblSmallerSize)
        Me.gbPDFOptimization.Controls.Add(Me.lblLargerSize)
        Me.gbPDFOptimization.Controls.Add(Me.optionPDFOptimizationSize)
        Me.gbPDFOptimization.Controls.Add(Me.optionPDFOptimizationQuality)
        Me.gbPDFOptimization.Location = New System.Drawing.Point(20, 196)
        Me.gbPDFOptimization.Name = "gbPDFOptimization"
        Me.gbPDFOptimization.Size = New System.Drawing.Size(318, 120)
        Me.gbPDFOptimization.TabIndex = 4
        Me.gbPDFOptimization.TabStop = false
        Me.gbPDFOptimization.Text = "PDF Optimization"
        '
        'lblSmallerSize
        '
        Me.lblSmallerSize.AutoSize = true
        Me.lblSmallerSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblSmallerSize.Location = New System.Drawing.Point(43, 94)
        Me.lblSmallerSize.Name = "lblSmallerSize"
        Me.lblSmallerSize.Size = New System.Drawing.Size(80, 13)
        Me.lblSmallerSize.TabIndex = 3
        Me.lblSmallerSize.Text = "Smaller file Size"
        '
        'lblLargerSize
        '
        Me.lblLargerSize.AutoSize = true
        Me.lblLargerSize.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblLargerSize.Location = New System.Drawing.Point(41, 48)
        Me.lblLargerSize.Name = "lblLargerSize"
        Me.lblLargerSize.Size = New System.Drawing.Size(72, 13)
        Me.lblLargerSize.TabIndex = 1
        Me.lblLargerSize.Text = "Large file size"
        '
        'optionPDFOptimizationSize
        '
        Me.optionPDFOptimizationSize.AutoSize = true
        Me.optionPDFOptimizationSize.Location = New System.Drawing.Point(22, 75)
        Me.optionPDFOptimizationSize.Name = "optionPDFOptimizationSize"
        Me.optionPDFOptimizationSize.Size = New System.Drawing.Size(131, 17)
        Me.optionPDFOptimizationSize.TabIndex = 2
        Me.optionPDFOptimizationSize.TabStop = true
        Me.optionPDFOptimizationSize.Text = "Optimize for Publishing"
        Me.optionPDFOptimizationSize.UseVisualStyleBackColor = true
        '
        'optionPDFOptimizationQuality
        '
        Me.optionPDFOptimizationQuality.AutoSize = true
        Me.optionPDFOptimizationQuality.Location = New System.Drawing.Point(22, 28)
        Me.optionPDFOptimizationQuality.Name = "optionPDFOptimizationQuality"
        Me.optionPDFOptimizationQuality.Size = New System.Drawing.Size(115, 17)
        Me.optionPDFOptimizationQuality.TabIndex = 0
        Me.optionPDFOptimizationQuality.TabStop = true
        Me.optionPDFOptimizationQuality.Text = "Optimize for Quality"
        Me.optionPDFOptimizationQuality.UseVisualStyleBackColor = true
        '
        'lblPaperSize
        '
        Me.lblPaperSize.AutoSize = true
        Me.lblPaperSize.Location = New System.Drawing.Point(22, 35)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(58, 13)
        Me.lblPaperSize.TabIndex = 0
        Me.lblPaperSize.Text = "Paper Size"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"),System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(322, 35)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 108
        Me.PictureBox3.TabStop = false
        '
        'chkUseOriginalImageSize
        '
        Me.chkUseOriginalImageSize.Location = New System.Drawing.Point(86, 62)
        Me.chkUseOriginalImageSize.Name = "chkUseOriginalImageSize"
        Me.chkUseOriginalImageSize.Size = New System.Drawing.Size(295, 17)
        Me.chkUseOriginalImageSize.TabIndex = 2
        Me.chkUseOriginalImageSize.Text = "Use Original Size for Image files only"
        Me.chkUseOriginalImageSize.UseVisualStyleBackColor = true
        '
        'cboPaperSize
        '
        Me.cboPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaperSize.FormattingEnabled = true
        Me.cboPaperSize.Location = New System.Drawing.Point(86, 35)
        Me.cboPaperSize.Name = "cboPaperSize"
        Me.cboPaperSize.Size = New System.Drawing.Size(230, 21)
        Me.cboPaperSize.TabIndex = 1
        '
        'tabAutomation
        '
        Me.tabAutomation.BackColor = System.Drawing.Color.Transparent
        Me.tabAutomation.Controls.Add(Me.lblUpgradeNow)
        Me.tabAutomation.Controls.Add(Me.lblUpgradeRequired)
        Me.tabAutomation.Controls.Add(Me.chkEnableAutomation)
        Me.tabAutomation.Controls.Add(Me.cmdAdd)
        Me.tabAutomation.Controls.Add(Me.cmdEdit)
        Me.tabAutomation.Controls.Add(Me.cmdRemove)
        Me.tabAutomation.Controls.Add(Me.lvFolders)
        Me.tabAutomation.ImageKey = "automation"
        Me.tabAutomation.Location = New System.Drawing.Point(6, 4)
        Me.tabAutomation.Name = "tabAutomation"
        Me.tabAutomation.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAutomation.Size = New System.Drawing.Size(643, 355)
        Me.tabAutomation.TabIndex = 7
        Me.tabAutomation.Text = "Auto PDF"
        Me.tabAutomation.UseVisualStyleBackColor = true
        '
        'lblUpgradeNow
        '
        Me.lblUpgradeNow.Location = New System.Drawing.Point(125, 205)
        Me.lblUpgradeNow.Name = "lblUpgradeNow"
        Me.lblUpgradeNow.Size = New System.Drawing.Size(394, 20)
        Me.lblUpgradeNow.TabIndex = 6
        Me.lblUpgradeNow.TabStop = true
        Me.lblUpgradeNow.Text = "Upgrade Now"
        Me.lblUpgradeNow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUpgradeRequired
        '
        Me.lblUpgradeRequired.Font = New System.Drawing.Font("Microsoft Sans Serif", 15!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblUpgradeRequired.Location = New System.Drawing.Point(120, 124)
        Me.lblUpgradeRequired.Name = "lblUpgradeRequired"
        Me.lblUpgradeRequired.Size = New System.Drawing.Size(399, 110)
        Me.lblUpgradeRequired.TabIndex = 5
        Me.lblUpgradeRequired.Text = "This feature requires a Professional, Team or Enterprise License to function"
        Me.lblUpgradeRequired.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkEnableAutomation
        '
        Me.chkEnableAutomation.AutoSize = true
        Me.chkEnableAutomation.Location = New System.Drawing.Point(6, 8)
        Me.chkEnableAutomation.Name = "chkEnableAutomation"
        Me.chkEnableAutomation.Size = New System.Drawing.Size(115, 17)
        Me.chkEnableAutomation.TabIndex = 0
        Me.chkEnableAutomation.Text = "Enable Automation"
        Me.chkEnableAutomation.UseVisualStyleBackColor = true
        '
        'cmdAdd
        '
        Me.cmdAdd.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAdd.ImageKey = "folder_add"
        Me.cmdAdd.ImageList = Me.il17
        Me.cmdAdd.Location = New System.Drawing.Point(227, 6)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(132, 24)
        Me.cmdAdd.TabIndex = 1
        Me.cmdAdd.Text = "Add Folder"
        Me.cmdAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdd.UseVisualStyleBackColor = true
        '
        'cmdEdit
        '
        Me.cmdEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEdit.ImageKey = "folder-edit"
        Me.cmdEdit.ImageList = Me.il17
        Me.cmdEdit.Location = New System.Drawing.Point(365, 6)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(134, 24)
        Me.cmdEdit.TabIndex = 2
        Me.cmdEdit.Text = "Edit Folder"
        Me.cmdEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEdit.UseVisualStyleBackColor = true
        '
        'cmdRemove
        '
        Me.cmdRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemove.ImageKey = "folder_delete"
        Me.cmdRemove.ImageList = Me.il17
        Me.cmdRemove.Location = New System.Drawing.Point(505, 6)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(134, 24)
        Me.cmdRemove.TabIndex = 3
        Me.cmdRemove.Text = "Remove Folder"
        Me.cmdRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemove.UseVisualStyleBackColor = true
        '
        'lvFolders
        '
        Me.lvFolders.CheckBoxes = true
        Me.lvFolders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFolder, Me.colExtensions, Me.colOutputFolder})
        Me.lvFolders.FullRowSelect = true
        Me.lvFolders.Location = New System.Drawing.Point(5, 33)
        Me.lvFolders.MultiSelect = false
        Me.lvFolders.Name = "lvFolders"
        Me.lvFolders.ShowItemToolTips = true
        Me.lvFolders.Size = New System.Drawing.Size(634, 298)
        Me.lvFolders.SmallImageList = Me.il17
        Me.lvFolders.TabIndex = 4
        Me.lvFolders.UseCompatibleStateImageBehavior = false
        Me.lvFolders.View = System.Windows.Forms.View.Details
        '
        'colFolder
        '
        Me.colFolder.Text = "Input Folder"
        Me.colFolder.Width = 214
        '
        'colExtensions
        '
        Me.colExtensions.Text = "Extensions"
        Me.colExtensions.Width = 177
        '
        'colOutputFolder
        '
        Me.colOutputFolder.Text = "Output Folder"
        Me.colOutputFolder.Width = 225
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"),System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "pdf")
        Me.il16.Images.SetKeyName(1, "automation")
        Me.il16.Images.SetKeyName(2, "security")
        Me.il16.Images.SetKeyName(3, "page")
        Me.il16.Images.SetKeyName(4, "watermark")
        Me.il16.Images.SetKeyName(5, "key")
        Me.il16.Images.SetKeyName(6, "bates")
        Me.il16.Images.SetKeyName(7, "menu")
        Me.il16.Images.SetKeyName(8, "convert")
        '
        'lblLearnAttachmentTypes
        '
        Me.lblLearnAttachmentTypes.AutoSize = true
        Me.lblLearnAttachmentTypes.Location = New System.Drawing.Point(6, 399)
        Me.lblLearnAttachmentTypes.Name = "lblLearnAttachmentTypes"
        Me.lblLearnAttachmentTypes.Size = New System.Drawing.Size(275, 13)
        Me.lblLearnAttachmentTypes.TabIndex = 4
        Me.lblLearnAttachmentTypes.TabStop = true
        Me.lblLearnAttachmentTypes.Text = "Learn more on file types supported for conversion to PDF"
        '
        'lblLearnPDFPortfolio
        '
        Me.lblLearnPDFPortfolio.AutoSize = true
        Me.lblLearnPDFPortfolio.Location = New System.Drawing.Point(6, 381)
        Me.lblLearnPDFPortfolio.Name = "lblLearnPDFPortfolio"
        Me.lblLearnPDFPortfolio.Size = New System.Drawing.Size(155, 13)
        Me.lblLearnPDFPortfolio.TabIndex = 2
        Me.lblLearnPDFPortfolio.TabStop = true
        Me.lblLearnPDFPortfolio.Text = "Learn more about PDF Portfolio"
        '
        'cmdLicense
        '
        Me.cmdLicense.ImageKey = "key"
        Me.cmdLicense.ImageList = Me.il16
        Me.cmdLicense.Location = New System.Drawing.Point(9, 415)
        Me.cmdLicense.Name = "cmdLicense"
        Me.cmdLicense.Size = New System.Drawing.Size(111, 26)
        Me.cmdLicense.TabIndex = 5
        Me.cmdLicense.Text = "License..."
        Me.cmdLicense.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdLicense.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLicense.UseVisualStyleBackColor = true
        '
        'lblPurchase
        '
        Me.lblPurchase.Location = New System.Drawing.Point(316, 421)
        Me.lblPurchase.Name = "lblPurchase"
        Me.lblPurchase.Size = New System.Drawing.Size(68, 20)
        Me.lblPurchase.TabIndex = 9
        Me.lblPurchase.TabStop = true
        Me.lblPurchase.Text = "Purchase"
        Me.lblPurchase.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFAQs
        '
        Me.lblFAQs.Location = New System.Drawing.Point(208, 421)
        Me.lblFAQs.Name = "lblFAQs"
        Me.lblFAQs.Size = New System.Drawing.Size(48, 20)
        Me.lblFAQs.TabIndex = 7
        Me.lblFAQs.TabStop = true
        Me.lblFAQs.Text = "FAQs"
        Me.lblFAQs.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHelp
        '
        Me.lblHelp.Location = New System.Drawing.Point(262, 421)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.Size = New System.Drawing.Size(48, 20)
        Me.lblHelp.TabIndex = 8
        Me.lblHelp.TabStop = true
        Me.lblHelp.Text = "Help"
        Me.lblHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHomePage
        '
        Me.lblHomePage.Location = New System.Drawing.Point(134, 421)
        Me.lblHomePage.Name = "lblHomePage"
        Me.lblHomePage.Size = New System.Drawing.Size(68, 20)
        Me.lblHomePage.TabIndex = 6
        Me.lblHomePage.TabStop = true
        Me.lblHomePage.Text = "HomePage"
        Me.lblHomePage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkNewUpdate
        '
        Me.chkNewUpdate.Location = New System.Drawing.Point(624, 383)
        Me.chkNewUpdate.Name = "chkNewUpdate"
        Me.chkNewUpdate.Size = New System.Drawing.Size(230, 20)
        Me.chkNewUpdate.TabIndex = 3
        Me.chkNewUpdate.TabStop = true
        Me.chkNewUpdate.Text = "Check for New Update"
        Me.chkNewUpdate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Font = New System.Drawing.Font("Tahoma", 10!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ListView1.FullRowSelect = true
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5, ListViewItem6, ListViewItem7, ListViewItem8})
        Me.ListView1.Location = New System.Drawing.Point(3, 2)
        Me.ListView1.MultiSelect = false
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Scrollable = false
        Me.ListView1.Size = New System.Drawing.Size(198, 363)
        Me.ListView1.SmallImageList = Me.il16
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = false
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 197
        '
        'optBottomRight
        '
        Me.optBottomRight.AutoSize = true
        Me.optBottomRight.Location = New System.Drawing.Point(179, 77)
        Me.optBottomRight.Name = "optBottomRight"
        Me.optBottomRight.Size = New System.Drawing.Size(50, 17)
        Me.optBottomRight.TabIndex = 7
        Me.optBottomRight.TabStop = true
        Me.optBottomRight.Text = "Right"
        Me.optBottomRight.UseVisualStyleBackColor = true
        '
        'optBottomLeft
        '
        Me.optBottomLeft.AutoSize = true
        Me.optBottomLeft.Location = New System.Drawing.Point(9, 77)
        Me.optBottomLeft.Name = "optBottomLeft"
        Me.optBottomLeft.Size = New System.Drawing.Size(43, 17)
        Me.optBottomLeft.TabIndex = 5
        Me.optBottomLeft.TabStop = true
        Me.optBottomLeft.Text = "Left"
        Me.optBottomLeft.UseVisualStyleBackColor = true
        '
        'optTopLeft
        '
        Me.optTopLeft.AutoSize = true
        Me.optTopLeft.Location = New System.Drawing.Point(9, 32)
        Me.optTopLeft.Name = "optTopLeft"
        Me.optTopLeft.Size = New System.Drawing.Size(43, 17)
        Me.optTopLeft.TabIndex = 1
        Me.optTopLeft.TabStop = true
        Me.optTopLeft.Text = "Left"
        Me.optTopLeft.UseVisualStyleBackColor = true
        '
        'optTopRight
        '
        Me.optTopRight.AutoSize = true
        Me.optTopRight.Location = New System.Drawing.Point(179, 32)
        Me.optTopRight.Name = "optTopRight"
        Me.optTopRight.Size = New System.Drawing.Size(50, 17)
        Me.optTopRight.TabIndex = 3
        Me.optTopRight.TabStop = true
        Me.optTopRight.Text = "Right"
        Me.optTopRight.UseVisualStyleBackColor = true
        '
        'optBottomCenter
        '
        Me.optBottomCenter.AutoSize = true
        Me.optBottomCenter.Location = New System.Drawing.Point(95, 77)
        Me.optBottomCenter.Name = "optBottomCenter"
        Me.optBottomCenter.Size = New System.Drawing.Size(56, 17)
        Me.optBottomCenter.TabIndex = 6
        Me.optBottomCenter.TabStop = true
        Me.optBottomCenter.Text = "Center"
        Me.optBottomCenter.UseVisualStyleBackColor = true
        '
        'optTopCenter
        '
        Me.optTopCenter.AutoSize = true
        Me.optTopCenter.Location = New System.Drawing.Point(95, 32)
        Me.optTopCenter.Name = "optTopCenter"
        Me.optTopCenter.Size = New System.Drawing.Size(56, 17)
        Me.optTopCenter.TabIndex = 2
        Me.optTopCenter.TabStop = true
        Me.optTopCenter.Text = "Center"
        Me.optTopCenter.UseVisualStyleBackColor = true
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Top of Page"
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label10.Location = New System.Drawing.Point(6, 58)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(105, 15)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Bottom of Page"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(856, 455)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.chkNewUpdate)
        Me.Controls.Add(Me.lblHomePage)
        Me.Controls.Add(Me.lblHelp)
        Me.Controls.Add(Me.lblFAQs)
        Me.Controls.Add(Me.lblPurchase)
        Me.Controls.Add(Me.cmdLicense)
        Me.Controls.Add(Me.lblLearnAttachmentTypes)
        Me.Controls.Add(Me.lblLearnPDFPortfolio)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.Label8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PDF Output Settings"
        Me.Panel3.ResumeLayout(false)
        Me.Panel3.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.panelConvertToPDFAndEmail.ResumeLayout(false)
        Me.panelConvertToPDFAndEmail.PerformLayout
        Me.Panel4.ResumeLayout(false)
        Me.Panel4.PerformLayout
        Me.TabControl1.ResumeLayout(false)
        Me.tabPdfOutput.ResumeLayout(false)
        Me.tabPdfOutput.PerformLayout
        Me.gbHeader.ResumeLayout(false)
        Me.gbHeader.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.gbPageNumber.ResumeLayout(false)
        Me.gbPageNumber.PerformLayout
        Me.tabZip.ResumeLayout(false)
        Me.Panel5.ResumeLayout(false)
        Me.Panel5.PerformLayout
        Me.tabShell.ResumeLayout(false)
        Me.tabWatermark.ResumeLayout(false)
        Me.tabWatermark.PerformLayout
        Me.tabSecurity.ResumeLayout(false)
        Me.tabSecurity.PerformLayout
        Me.tabBates.ResumeLayout(false)
        Me.tabBates.PerformLayout
        Me.tabPageSetup.ResumeLayout(false)
        Me.tabPageSetup.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.gbPDFOptimization.ResumeLayout(false)
        Me.gbPDFOptimization.PerformLayout
        CType(Me.PictureBox3,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabAutomation.ResumeLayout(false)
        Me.tabAutomation.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

End Class
