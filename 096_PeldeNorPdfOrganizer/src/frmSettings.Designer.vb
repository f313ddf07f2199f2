<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
		Me.cmdSave = New System.Windows.Forms.Button()
		Me.cmdExit = New System.Windows.Forms.Button()
		Me.tabMain = New System.Windows.Forms.TabControl()
		Me.tabPdfOutput = New System.Windows.Forms.TabPage()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.chkOverwritePageSetup = New System.Windows.Forms.CheckBox()
		Me.optOrientationPortrait = New System.Windows.Forms.RadioButton()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.lblPaperSize = New System.Windows.Forms.Label()
		Me.optOrientationLandscape = New System.Windows.Forms.RadioButton()
		Me.cboPaperSize = New System.Windows.Forms.ComboBox()
		Me.GroupBox22 = New System.Windows.Forms.GroupBox()
		Me.Label54 = New System.Windows.Forms.Label()
		Me.chkEnableImageDpi = New System.Windows.Forms.CheckBox()
		Me.cboImageDPI = New System.Windows.Forms.ComboBox()
		Me.Label46 = New System.Windows.Forms.Label()
		Me.tabSecurity = New System.Windows.Forms.TabPage()
		Me.GroupBox13 = New System.Windows.Forms.GroupBox()
		Me.Label22 = New System.Windows.Forms.Label()
		Me.lbTemplatesSecurity = New System.Windows.Forms.ListBox()
		Me.cbEditSecurity = New System.Windows.Forms.Button()
		Me.il16 = New System.Windows.Forms.ImageList(Me.components)
		Me.cbNewSecurity = New System.Windows.Forms.Button()
		Me.cbRemoveSecurity = New System.Windows.Forms.Button()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.cboTemplatesSecurity = New System.Windows.Forms.ComboBox()
		Me.GroupBox25 = New System.Windows.Forms.GroupBox()
		Me.optEncryptAll = New System.Windows.Forms.CheckBox()
		Me.optEncryptContent = New System.Windows.Forms.CheckBox()
		Me.optEncryptMetadata = New System.Windows.Forms.CheckBox()
		Me.optEncryptEmbeddedFiles = New System.Windows.Forms.CheckBox()
		Me.lblEncryptionAlgorithm = New System.Windows.Forms.Label()
		Me.GroupBox24 = New System.Windows.Forms.GroupBox()
		Me.optRC4_128 = New System.Windows.Forms.RadioButton()
		Me.optAES_128 = New System.Windows.Forms.RadioButton()
		Me.optRC4_40 = New System.Windows.Forms.RadioButton()
		Me.optAES_256 = New System.Windows.Forms.RadioButton()
		Me.chkAdvancedEncryptionSettings = New System.Windows.Forms.CheckBox()
		Me.tabUI = New System.Windows.Forms.TabPage()
		Me.optMedium = New System.Windows.Forms.RadioButton()
		Me.optLarge = New System.Windows.Forms.RadioButton()
		Me.optSmall = New System.Windows.Forms.RadioButton()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lblThumbnail = New System.Windows.Forms.Label()
		Me.pageThumbnail = New System.Windows.Forms.PictureBox()
		Me.tabMain.SuspendLayout()
		Me.tabPdfOutput.SuspendLayout()
		Me.GroupBox1.SuspendLayout()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GroupBox22.SuspendLayout()
		Me.tabSecurity.SuspendLayout()
		Me.GroupBox13.SuspendLayout()
		Me.GroupBox25.SuspendLayout()
		Me.GroupBox24.SuspendLayout()
		Me.tabUI.SuspendLayout()
		CType(Me.pageThumbnail, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdSave
		'
		Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
		Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.cmdSave.Location = New System.Drawing.Point(491, 482)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.Size = New System.Drawing.Size(109, 28)
		Me.cmdSave.TabIndex = 10
		Me.cmdSave.Text = "&Save"
		Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdSave.UseVisualStyleBackColor = True
		'
		'cmdExit
		'
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Location = New System.Drawing.Point(606, 482)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.Size = New System.Drawing.Size(109, 28)
		Me.cmdExit.TabIndex = 11
		Me.cmdExit.Text = "E&xit"
		Me.cmdExit.UseVisualStyleBackColor = True
		'
		'tabMain
		'
		Me.tabMain.Controls.Add(Me.tabPdfOutput)
		Me.tabMain.Controls.Add(Me.tabSecurity)
		Me.tabMain.Controls.Add(Me.tabUI)
		Me.tabMain.ImageList = Me.il16
		Me.tabMain.ItemSize = New System.Drawing.Size(19, 24)
		Me.tabMain.Location = New System.Drawing.Point(12, 12)
		Me.tabMain.Multiline = True
		Me.tabMain.Name = "tabMain"
		Me.tabMain.SelectedIndex = 0
		Me.tabMain.Size = New System.Drawing.Size(703, 459)
		Me.tabMain.TabIndex = 1
		'
		'tabPdfOutput
		'
		Me.tabPdfOutput.BackColor = System.Drawing.Color.Transparent
		Me.tabPdfOutput.Controls.Add(Me.GroupBox1)
		Me.tabPdfOutput.Controls.Add(Me.GroupBox22)
		Me.tabPdfOutput.ImageKey = "pdf"
		Me.tabPdfOutput.Location = New System.Drawing.Point(4, 28)
		Me.tabPdfOutput.Name = "tabPdfOutput"
		Me.tabPdfOutput.Padding = New System.Windows.Forms.Padding(3)
		Me.tabPdfOutput.Size = New System.Drawing.Size(695, 427)
		Me.tabPdfOutput.TabIndex = 6
		Me.tabPdfOutput.Text = "Pdf Output"
		Me.tabPdfOutput.UseVisualStyleBackColor = True
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.Label8)
		Me.GroupBox1.Controls.Add(Me.Label15)
		Me.GroupBox1.Controls.Add(Me.chkOverwritePageSetup)
		Me.GroupBox1.Controls.Add(Me.optOrientationPortrait)
		Me.GroupBox1.Controls.Add(Me.PictureBox3)
		Me.GroupBox1.Controls.Add(Me.lblPaperSize)
		Me.GroupBox1.Controls.Add(Me.optOrientationLandscape)
		Me.GroupBox1.Controls.Add(Me.cboPaperSize)
		Me.GroupBox1.Location = New System.Drawing.Point(15, 180)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(665, 232)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Orientation"
		'
		'Label8
		'
		Me.Label8.AutoSize = True
		Me.Label8.Location = New System.Drawing.Point(21, 60)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(58, 13)
		Me.Label8.TabIndex = 111
		Me.Label8.Text = "Orientation"
		'
		'Label15
		'
		Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.Color.Green
		Me.Label15.Location = New System.Drawing.Point(99, 92)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(498, 70)
		Me.Label15.TabIndex = 110
		Me.Label15.Text = resources.GetString("Label15.Text")
		'
		'chkOverwritePageSetup
		'
		Me.chkOverwritePageSetup.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.chkOverwritePageSetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkOverwritePageSetup.Location = New System.Drawing.Point(0, 0)
		Me.chkOverwritePageSetup.Name = "chkOverwritePageSetup"
		Me.chkOverwritePageSetup.Padding = New System.Windows.Forms.Padding(4, 0, 0, 0)
		Me.chkOverwritePageSetup.Size = New System.Drawing.Size(680, 20)
		Me.chkOverwritePageSetup.TabIndex = 109
		Me.chkOverwritePageSetup.Text = "Overwrite Page Setup in PDF Output "
		Me.chkOverwritePageSetup.UseVisualStyleBackColor = False
		'
		'optOrientationPortrait
		'
		Me.optOrientationPortrait.AutoSize = True
		Me.optOrientationPortrait.Location = New System.Drawing.Point(99, 60)
		Me.optOrientationPortrait.Name = "optOrientationPortrait"
		Me.optOrientationPortrait.Size = New System.Drawing.Size(58, 17)
		Me.optOrientationPortrait.TabIndex = 0
		Me.optOrientationPortrait.TabStop = True
		Me.optOrientationPortrait.Text = "Portrait"
		Me.optOrientationPortrait.UseVisualStyleBackColor = True
		'
		'PictureBox3
		'
		Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
		Me.PictureBox3.Location = New System.Drawing.Point(378, 36)
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
		Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.PictureBox3.TabIndex = 108
		Me.PictureBox3.TabStop = False
		'
		'lblPaperSize
		'
		Me.lblPaperSize.AutoSize = True
		Me.lblPaperSize.Location = New System.Drawing.Point(21, 36)
		Me.lblPaperSize.Name = "lblPaperSize"
		Me.lblPaperSize.Size = New System.Drawing.Size(58, 13)
		Me.lblPaperSize.TabIndex = 0
		Me.lblPaperSize.Text = "Paper Size"
		'
		'optOrientationLandscape
		'
		Me.optOrientationLandscape.AutoSize = True
		Me.optOrientationLandscape.Location = New System.Drawing.Point(209, 60)
		Me.optOrientationLandscape.Name = "optOrientationLandscape"
		Me.optOrientationLandscape.Size = New System.Drawing.Size(78, 17)
		Me.optOrientationLandscape.TabIndex = 1
		Me.optOrientationLandscape.TabStop = True
		Me.optOrientationLandscape.Text = "Landscape"
		Me.optOrientationLandscape.UseVisualStyleBackColor = True
		'
		'cboPaperSize
		'
		Me.cboPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPaperSize.FormattingEnabled = True
		Me.cboPaperSize.Location = New System.Drawing.Point(99, 33)
		Me.cboPaperSize.Name = "cboPaperSize"
		Me.cboPaperSize.Size = New System.Drawing.Size(269, 21)
		Me.cboPaperSize.TabIndex = 1
		'
		'GroupBox22
		'
		Me.GroupBox22.Controls.Add(Me.Label54)
		Me.GroupBox22.Controls.Add(Me.chkEnableImageDpi)
		Me.GroupBox22.Controls.Add(Me.cboImageDPI)
		Me.GroupBox22.Controls.Add(Me.Label46)
		Me.GroupBox22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GroupBox22.Location = New System.Drawing.Point(15, 15)
		Me.GroupBox22.Name = "GroupBox22"
		Me.GroupBox22.Size = New System.Drawing.Size(665, 150)
		Me.GroupBox22.TabIndex = 0
		Me.GroupBox22.TabStop = False
		Me.GroupBox22.Text = "PDF Compression"
		'
		'Label54
		'
		Me.Label54.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.Label54.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label54.Location = New System.Drawing.Point(2, -3)
		Me.Label54.Name = "Label54"
		Me.Label54.Size = New System.Drawing.Size(678, 20)
		Me.Label54.TabIndex = 22
		Me.Label54.Text = "PDF Compression"
		Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'chkEnableImageDpi
		'
		Me.chkEnableImageDpi.AutoSize = True
		Me.chkEnableImageDpi.Location = New System.Drawing.Point(19, 30)
		Me.chkEnableImageDpi.Name = "chkEnableImageDpi"
		Me.chkEnableImageDpi.Size = New System.Drawing.Size(308, 17)
		Me.chkEnableImageDpi.TabIndex = 21
		Me.chkEnableImageDpi.Text = "Enable Image Optimization in PDF - Choose a Standard DPI"
		Me.chkEnableImageDpi.UseVisualStyleBackColor = True
		'
		'cboImageDPI
		'
		Me.cboImageDPI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboImageDPI.FormattingEnabled = True
		Me.cboImageDPI.Location = New System.Drawing.Point(43, 53)
		Me.cboImageDPI.Name = "cboImageDPI"
		Me.cboImageDPI.Size = New System.Drawing.Size(373, 21)
		Me.cboImageDPI.TabIndex = 20
		'
		'Label46
		'
		Me.Label46.Location = New System.Drawing.Point(40, 86)
		Me.Label46.Name = "Label46"
		Me.Label46.Size = New System.Drawing.Size(466, 28)
		Me.Label46.TabIndex = 19
		Me.Label46.Text = "NOTE: Smaller the DPI value, smaller is the file size and lower quality of the i" & _
			"mage"
		'
		'tabSecurity
		'
		Me.tabSecurity.BackColor = System.Drawing.Color.Transparent
		Me.tabSecurity.Controls.Add(Me.GroupBox13)
		Me.tabSecurity.Controls.Add(Me.GroupBox25)
		Me.tabSecurity.ImageKey = "security"
		Me.tabSecurity.Location = New System.Drawing.Point(4, 28)
		Me.tabSecurity.Name = "tabSecurity"
		Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
		Me.tabSecurity.Size = New System.Drawing.Size(695, 427)
		Me.tabSecurity.TabIndex = 4
		Me.tabSecurity.Text = "Security"
		Me.tabSecurity.UseVisualStyleBackColor = True
		'
		'GroupBox13
		'
		Me.GroupBox13.Controls.Add(Me.Label22)
		Me.GroupBox13.Controls.Add(Me.lbTemplatesSecurity)
		Me.GroupBox13.Controls.Add(Me.cbEditSecurity)
		Me.GroupBox13.Controls.Add(Me.cbNewSecurity)
		Me.GroupBox13.Controls.Add(Me.cbRemoveSecurity)
		Me.GroupBox13.Controls.Add(Me.Label13)
		Me.GroupBox13.Controls.Add(Me.cboTemplatesSecurity)
		Me.GroupBox13.Location = New System.Drawing.Point(15, 15)
		Me.GroupBox13.Name = "GroupBox13"
		Me.GroupBox13.Size = New System.Drawing.Size(659, 227)
		Me.GroupBox13.TabIndex = 79
		Me.GroupBox13.TabStop = False
		Me.GroupBox13.Text = "When merging encrypted PDF files into one PDF"
		'
		'Label22
		'
		Me.Label22.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label22.Location = New System.Drawing.Point(0, 0)
		Me.Label22.Name = "Label22"
		Me.Label22.Size = New System.Drawing.Size(659, 20)
		Me.Label22.TabIndex = 3
		Me.Label22.Text = "Available profiles"
		Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbTemplatesSecurity
		'
		Me.lbTemplatesSecurity.FormattingEnabled = True
		Me.lbTemplatesSecurity.Location = New System.Drawing.Point(9, 25)
		Me.lbTemplatesSecurity.Name = "lbTemplatesSecurity"
		Me.lbTemplatesSecurity.Size = New System.Drawing.Size(464, 147)
		Me.lbTemplatesSecurity.TabIndex = 1
		'
		'cbEditSecurity
		'
		Me.cbEditSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.cbEditSecurity.ImageKey = "edit"
		Me.cbEditSecurity.ImageList = Me.il16
		Me.cbEditSecurity.Location = New System.Drawing.Point(484, 25)
		Me.cbEditSecurity.Name = "cbEditSecurity"
		Me.cbEditSecurity.Size = New System.Drawing.Size(96, 24)
		Me.cbEditSecurity.TabIndex = 2
		Me.cbEditSecurity.Text = "Edit"
		Me.cbEditSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cbEditSecurity.UseVisualStyleBackColor = True
		'
		'il16
		'
		Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.il16.TransparentColor = System.Drawing.Color.Transparent
		Me.il16.Images.SetKeyName(0, "pdf")
		Me.il16.Images.SetKeyName(1, "security")
		'
		'cbNewSecurity
		'
		Me.cbNewSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.cbNewSecurity.ImageKey = "new"
		Me.cbNewSecurity.Location = New System.Drawing.Point(484, 55)
		Me.cbNewSecurity.Name = "cbNewSecurity"
		Me.cbNewSecurity.Size = New System.Drawing.Size(96, 24)
		Me.cbNewSecurity.TabIndex = 3
		Me.cbNewSecurity.Text = "New"
		Me.cbNewSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cbNewSecurity.UseVisualStyleBackColor = True
		'
		'cbRemoveSecurity
		'
		Me.cbRemoveSecurity.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.cbRemoveSecurity.ImageKey = "delete"
		Me.cbRemoveSecurity.Location = New System.Drawing.Point(484, 85)
		Me.cbRemoveSecurity.Name = "cbRemoveSecurity"
		Me.cbRemoveSecurity.Size = New System.Drawing.Size(96, 24)
		Me.cbRemoveSecurity.TabIndex = 4
		Me.cbRemoveSecurity.Text = "Delete"
		Me.cbRemoveSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cbRemoveSecurity.UseVisualStyleBackColor = True
		'
		'Label13
		'
		Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.Location = New System.Drawing.Point(16, 189)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(133, 13)
		Me.Label13.TabIndex = 5
		Me.Label13.Text = "Default Security"
		Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cboTemplatesSecurity
		'
		Me.cboTemplatesSecurity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTemplatesSecurity.FormattingEnabled = True
		Me.cboTemplatesSecurity.Location = New System.Drawing.Point(204, 189)
		Me.cboTemplatesSecurity.Name = "cboTemplatesSecurity"
		Me.cboTemplatesSecurity.Size = New System.Drawing.Size(269, 21)
		Me.cboTemplatesSecurity.TabIndex = 6
		'
		'GroupBox25
		'
		Me.GroupBox25.Controls.Add(Me.optEncryptAll)
		Me.GroupBox25.Controls.Add(Me.optEncryptContent)
		Me.GroupBox25.Controls.Add(Me.optEncryptMetadata)
		Me.GroupBox25.Controls.Add(Me.optEncryptEmbeddedFiles)
		Me.GroupBox25.Controls.Add(Me.lblEncryptionAlgorithm)
		Me.GroupBox25.Controls.Add(Me.GroupBox24)
		Me.GroupBox25.Controls.Add(Me.chkAdvancedEncryptionSettings)
		Me.GroupBox25.Location = New System.Drawing.Point(15, 262)
		Me.GroupBox25.Name = "GroupBox25"
		Me.GroupBox25.Size = New System.Drawing.Size(659, 150)
		Me.GroupBox25.TabIndex = 13
		Me.GroupBox25.TabStop = False
		'
		'optEncryptAll
		'
		Me.optEncryptAll.AutoSize = True
		Me.optEncryptAll.Location = New System.Drawing.Point(316, 103)
		Me.optEncryptAll.Name = "optEncryptAll"
		Me.optEncryptAll.Size = New System.Drawing.Size(76, 17)
		Me.optEncryptAll.TabIndex = 14
		Me.optEncryptAll.Text = "Encrypt All"
		Me.optEncryptAll.UseVisualStyleBackColor = True
		'
		'optEncryptContent
		'
		Me.optEncryptContent.AutoSize = True
		Me.optEncryptContent.Location = New System.Drawing.Point(81, 80)
		Me.optEncryptContent.Name = "optEncryptContent"
		Me.optEncryptContent.Size = New System.Drawing.Size(102, 17)
		Me.optEncryptContent.TabIndex = 11
		Me.optEncryptContent.Text = "Encrypt Content"
		Me.optEncryptContent.UseVisualStyleBackColor = True
		'
		'optEncryptMetadata
		'
		Me.optEncryptMetadata.AutoSize = True
		Me.optEncryptMetadata.Location = New System.Drawing.Point(316, 80)
		Me.optEncryptMetadata.Name = "optEncryptMetadata"
		Me.optEncryptMetadata.Size = New System.Drawing.Size(110, 17)
		Me.optEncryptMetadata.TabIndex = 13
		Me.optEncryptMetadata.Text = "Encrypt Metadata"
		Me.optEncryptMetadata.UseVisualStyleBackColor = True
		'
		'optEncryptEmbeddedFiles
		'
		Me.optEncryptEmbeddedFiles.AutoSize = True
		Me.optEncryptEmbeddedFiles.Location = New System.Drawing.Point(81, 103)
		Me.optEncryptEmbeddedFiles.Name = "optEncryptEmbeddedFiles"
		Me.optEncryptEmbeddedFiles.Size = New System.Drawing.Size(140, 17)
		Me.optEncryptEmbeddedFiles.TabIndex = 12
		Me.optEncryptEmbeddedFiles.Text = "Encrypt Embedded Files"
		Me.optEncryptEmbeddedFiles.UseVisualStyleBackColor = True
		'
		'lblEncryptionAlgorithm
		'
		Me.lblEncryptionAlgorithm.AutoSize = True
		Me.lblEncryptionAlgorithm.Location = New System.Drawing.Point(8, 38)
		Me.lblEncryptionAlgorithm.Name = "lblEncryptionAlgorithm"
		Me.lblEncryptionAlgorithm.Size = New System.Drawing.Size(50, 13)
		Me.lblEncryptionAlgorithm.TabIndex = 1
		Me.lblEncryptionAlgorithm.Text = "Algorithm"
		'
		'GroupBox24
		'
		Me.GroupBox24.Controls.Add(Me.optRC4_128)
		Me.GroupBox24.Controls.Add(Me.optAES_128)
		Me.GroupBox24.Controls.Add(Me.optRC4_40)
		Me.GroupBox24.Controls.Add(Me.optAES_256)
		Me.GroupBox24.Location = New System.Drawing.Point(78, 20)
		Me.GroupBox24.Name = "GroupBox24"
		Me.GroupBox24.Size = New System.Drawing.Size(508, 45)
		Me.GroupBox24.TabIndex = 2
		Me.GroupBox24.TabStop = False
		'
		'optRC4_128
		'
		Me.optRC4_128.AutoSize = True
		Me.optRC4_128.Location = New System.Drawing.Point(132, 16)
		Me.optRC4_128.Name = "optRC4_128"
		Me.optRC4_128.Size = New System.Drawing.Size(92, 17)
		Me.optRC4_128.TabIndex = 2
		Me.optRC4_128.TabStop = True
		Me.optRC4_128.Text = "RC4 - 128 bits"
		Me.optRC4_128.UseVisualStyleBackColor = True
		'
		'optAES_128
		'
		Me.optAES_128.AutoSize = True
		Me.optAES_128.Location = New System.Drawing.Point(265, 16)
		Me.optAES_128.Name = "optAES_128"
		Me.optAES_128.Size = New System.Drawing.Size(92, 17)
		Me.optAES_128.TabIndex = 3
		Me.optAES_128.TabStop = True
		Me.optAES_128.Text = "AES - 128 bits"
		Me.optAES_128.UseVisualStyleBackColor = True
		'
		'optRC4_40
		'
		Me.optRC4_40.AutoSize = True
		Me.optRC4_40.Location = New System.Drawing.Point(6, 16)
		Me.optRC4_40.Name = "optRC4_40"
		Me.optRC4_40.Size = New System.Drawing.Size(86, 17)
		Me.optRC4_40.TabIndex = 0
		Me.optRC4_40.TabStop = True
		Me.optRC4_40.Text = "RC4 - 40 bits"
		Me.optRC4_40.UseVisualStyleBackColor = True
		'
		'optAES_256
		'
		Me.optAES_256.AutoSize = True
		Me.optAES_256.Location = New System.Drawing.Point(390, 16)
		Me.optAES_256.Name = "optAES_256"
		Me.optAES_256.Size = New System.Drawing.Size(92, 17)
		Me.optAES_256.TabIndex = 1
		Me.optAES_256.TabStop = True
		Me.optAES_256.Text = "AES - 256 bits"
		Me.optAES_256.UseVisualStyleBackColor = True
		'
		'chkAdvancedEncryptionSettings
		'
		Me.chkAdvancedEncryptionSettings.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.chkAdvancedEncryptionSettings.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAdvancedEncryptionSettings.Location = New System.Drawing.Point(0, 0)
		Me.chkAdvancedEncryptionSettings.Name = "chkAdvancedEncryptionSettings"
		Me.chkAdvancedEncryptionSettings.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
		Me.chkAdvancedEncryptionSettings.Size = New System.Drawing.Size(659, 20)
		Me.chkAdvancedEncryptionSettings.TabIndex = 0
		Me.chkAdvancedEncryptionSettings.Text = "Apply Advanced Encryption Settings"
		Me.chkAdvancedEncryptionSettings.UseVisualStyleBackColor = False
		'
		'tabUI
		'
		Me.tabUI.Controls.Add(Me.pageThumbnail)
		Me.tabUI.Controls.Add(Me.lblThumbnail)
		Me.tabUI.Controls.Add(Me.Label4)
		Me.tabUI.Controls.Add(Me.Label3)
		Me.tabUI.Controls.Add(Me.Label1)
		Me.tabUI.Controls.Add(Me.Label2)
		Me.tabUI.Controls.Add(Me.optMedium)
		Me.tabUI.Controls.Add(Me.optLarge)
		Me.tabUI.Controls.Add(Me.optSmall)
		Me.tabUI.Location = New System.Drawing.Point(4, 28)
		Me.tabUI.Name = "tabUI"
		Me.tabUI.Padding = New System.Windows.Forms.Padding(3)
		Me.tabUI.Size = New System.Drawing.Size(695, 427)
		Me.tabUI.TabIndex = 7
		Me.tabUI.Text = "User Interface"
		Me.tabUI.UseVisualStyleBackColor = True
		'
		'optMedium
		'
		Me.optMedium.AutoSize = True
		Me.optMedium.Location = New System.Drawing.Point(41, 91)
		Me.optMedium.Name = "optMedium"
		Me.optMedium.Size = New System.Drawing.Size(62, 17)
		Me.optMedium.TabIndex = 2
		Me.optMedium.TabStop = True
		Me.optMedium.Text = "Medium"
		Me.optMedium.UseVisualStyleBackColor = True
		'
		'optLarge
		'
		Me.optLarge.AutoSize = True
		Me.optLarge.Location = New System.Drawing.Point(41, 125)
		Me.optLarge.Name = "optLarge"
		Me.optLarge.Size = New System.Drawing.Size(52, 17)
		Me.optLarge.TabIndex = 3
		Me.optLarge.TabStop = True
		Me.optLarge.Text = "Large"
		Me.optLarge.UseVisualStyleBackColor = True
		'
		'optSmall
		'
		Me.optSmall.AutoSize = True
		Me.optSmall.Location = New System.Drawing.Point(41, 56)
		Me.optSmall.Name = "optSmall"
		Me.optSmall.Size = New System.Drawing.Size(50, 17)
		Me.optSmall.TabIndex = 0
		Me.optSmall.TabStop = True
		Me.optSmall.Text = "Small"
		Me.optSmall.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.InactiveCaption
		Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(14, 17)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(678, 20)
		Me.Label2.TabIndex = 23
		Me.Label2.Text = "PDF Page thumbnail size"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.Color.Green
		Me.Label1.Location = New System.Drawing.Point(122, 58)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(88, 15)
		Me.Label1.TabIndex = 111
		Me.Label1.Text = "105 x 148"
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.Color.Green
		Me.Label3.Location = New System.Drawing.Point(122, 93)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(88, 15)
		Me.Label3.TabIndex = 112
		Me.Label3.Text = "130 x 183"
		'
		'Label4
		'
		Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.Color.Green
		Me.Label4.Location = New System.Drawing.Point(122, 127)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(88, 15)
		Me.Label4.TabIndex = 113
		Me.Label4.Text = "155 x 218"
		'
		'lblThumbnail
		'
		Me.lblThumbnail.Location = New System.Drawing.Point(69, 321)
		Me.lblThumbnail.Name = "lblThumbnail"
		Me.lblThumbnail.Size = New System.Drawing.Size(126, 17)
		Me.lblThumbnail.TabIndex = 115
		Me.lblThumbnail.Text = "Page 1"
		Me.lblThumbnail.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'pageThumbnail
		'
		Me.pageThumbnail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pageThumbnail.Location = New System.Drawing.Point(72, 178)
		Me.pageThumbnail.Name = "pageThumbnail"
		Me.pageThumbnail.Size = New System.Drawing.Size(123, 140)
		Me.pageThumbnail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pageThumbnail.TabIndex = 116
		Me.pageThumbnail.TabStop = False
		'
		'frmSettings
		'
		Me.AcceptButton = Me.cmdSave
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(726, 554)
		Me.Controls.Add(Me.tabMain)
		Me.Controls.Add(Me.cmdSave)
		Me.Controls.Add(Me.cmdExit)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSettings"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "PDF Organizer Settings"
		Me.tabMain.ResumeLayout(False)
		Me.tabPdfOutput.ResumeLayout(False)
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox1.PerformLayout()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GroupBox22.ResumeLayout(False)
		Me.GroupBox22.PerformLayout()
		Me.tabSecurity.ResumeLayout(False)
		Me.GroupBox13.ResumeLayout(False)
		Me.GroupBox25.ResumeLayout(False)
		Me.GroupBox25.PerformLayout()
		Me.GroupBox24.ResumeLayout(False)
		Me.GroupBox24.PerformLayout()
		Me.tabUI.ResumeLayout(False)
		Me.tabUI.PerformLayout()
		CType(Me.pageThumbnail, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents cmdSave As System.Windows.Forms.Button
	Friend WithEvents cmdExit As System.Windows.Forms.Button
	Friend WithEvents tabMain As System.Windows.Forms.TabControl
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents cboTemplatesSecurity As System.Windows.Forms.ComboBox
	Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
	Friend WithEvents cbRemoveSecurity As System.Windows.Forms.Button
	Friend WithEvents cbNewSecurity As System.Windows.Forms.Button
	Friend WithEvents cbEditSecurity As System.Windows.Forms.Button
	Friend WithEvents lbTemplatesSecurity As System.Windows.Forms.ListBox
	Friend WithEvents tabPdfOutput As System.Windows.Forms.TabPage
	Friend WithEvents il16 As System.Windows.Forms.ImageList
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents optOrientationPortrait As System.Windows.Forms.RadioButton
	Friend WithEvents optOrientationLandscape As System.Windows.Forms.RadioButton
	Friend WithEvents lblPaperSize As System.Windows.Forms.Label
	Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
	Friend WithEvents cboPaperSize As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents chkOverwritePageSetup As System.Windows.Forms.CheckBox
	Friend WithEvents GroupBox25 As System.Windows.Forms.GroupBox
	Friend WithEvents optEncryptAll As System.Windows.Forms.CheckBox
	Friend WithEvents optEncryptContent As System.Windows.Forms.CheckBox
	Friend WithEvents optEncryptMetadata As System.Windows.Forms.CheckBox
	Friend WithEvents optEncryptEmbeddedFiles As System.Windows.Forms.CheckBox
	Friend WithEvents lblEncryptionAlgorithm As System.Windows.Forms.Label
	Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
	Friend WithEvents optRC4_128 As System.Windows.Forms.RadioButton
	Friend WithEvents optAES_128 As System.Windows.Forms.RadioButton
	Friend WithEvents optRC4_40 As System.Windows.Forms.RadioButton
	Friend WithEvents optAES_256 As System.Windows.Forms.RadioButton
	Friend WithEvents chkAdvancedEncryptionSettings As System.Windows.Forms.CheckBox
	Friend WithEvents chkEnableImageDpi As System.Windows.Forms.CheckBox
	Friend WithEvents cboImageDPI As System.Windows.Forms.ComboBox
	Friend WithEvents Label46 As System.Windows.Forms.Label
	Friend WithEvents GroupBox13 As GroupBox
	Friend WithEvents Label22 As Label
	Friend WithEvents Label54 As Label
	Friend WithEvents tabUI As System.Windows.Forms.TabPage
	Friend WithEvents lblThumbnail As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents optMedium As System.Windows.Forms.RadioButton
	Friend WithEvents optLarge As System.Windows.Forms.RadioButton
	Friend WithEvents optSmall As System.Windows.Forms.RadioButton
	Friend WithEvents pageThumbnail As System.Windows.Forms.PictureBox
End Class
