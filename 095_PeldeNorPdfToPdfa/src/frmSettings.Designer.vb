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
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cboImageDPI = New System.Windows.Forms.ComboBox()
        Me.chkEnableImageDpi = New System.Windows.Forms.CheckBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbSignature = New System.Windows.Forms.GroupBox()
        Me.chkAddSignature = New System.Windows.Forms.CheckBox()
        Me.cbDeleteSignatureFile = New System.Windows.Forms.Button()
        Me.cbDeleteImageFile = New System.Windows.Forms.Button()
        Me.chkImprintDateToSignature = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.tbLocation = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.tbReason = New System.Windows.Forms.TextBox()
        Me.tbSignatureImagePath = New System.Windows.Forms.TextBox()
        Me.cbChooseImageFile = New System.Windows.Forms.Button()
        Me.lblSignatureLogoSize = New System.Windows.Forms.Label()
        Me.logoSignature = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblSignaturePassword = New System.Windows.Forms.Label()
        Me.tbSignaturePassword = New System.Windows.Forms.TextBox()
        Me.lblChoosePFX = New System.Windows.Forms.Label()
        Me.cbChooseSignatureFile = New System.Windows.Forms.Button()
        Me.tbSignaturePath = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox22.SuspendLayout()
        Me.gbSignature.SuspendLayout()
        CType(Me.logoSignature, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSave
        '
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.Location = New System.Drawing.Point(480, 396)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(109, 28)
        Me.cmdSave.TabIndex = 2
        Me.cmdSave.Text = "&Save"
        Me.cmdSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(595, 396)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(109, 28)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(10, 68)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(466, 28)
        Me.Label46.TabIndex = 2
        Me.Label46.Text = "NOTE: Smaller the DPI value, smaller is the file size and lower quality of the im" &
    "age"
        '
        'cboImageDPI
        '
        Me.cboImageDPI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImageDPI.FormattingEnabled = True
        Me.cboImageDPI.Location = New System.Drawing.Point(13, 35)
        Me.cboImageDPI.Name = "cboImageDPI"
        Me.cboImageDPI.Size = New System.Drawing.Size(373, 21)
        Me.cboImageDPI.TabIndex = 1
        '
        'chkEnableImageDpi
        '
        Me.chkEnableImageDpi.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.chkEnableImageDpi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEnableImageDpi.Location = New System.Drawing.Point(0, 0)
        Me.chkEnableImageDpi.Name = "chkEnableImageDpi"
        Me.chkEnableImageDpi.Padding = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.chkEnableImageDpi.Size = New System.Drawing.Size(692, 17)
        Me.chkEnableImageDpi.TabIndex = 0
        Me.chkEnableImageDpi.Text = "Enable Image Optimization in PDF - Choose a Standard DPI"
        Me.chkEnableImageDpi.UseVisualStyleBackColor = False
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.chkEnableImageDpi)
        Me.GroupBox22.Controls.Add(Me.cboImageDPI)
        Me.GroupBox22.Controls.Add(Me.Label46)
        Me.GroupBox22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox22.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(692, 101)
        Me.GroupBox22.TabIndex = 0
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "PDF Compression"
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "attachments")
        Me.il16.Images.SetKeyName(1, "naming")
        Me.il16.Images.SetKeyName(2, "automation")
        Me.il16.Images.SetKeyName(3, "UI")
        Me.il16.Images.SetKeyName(4, "exempted")
        Me.il16.Images.SetKeyName(5, "security")
        Me.il16.Images.SetKeyName(6, "watermark")
        Me.il16.Images.SetKeyName(7, "embed")
        Me.il16.Images.SetKeyName(8, "pdfoutput")
        Me.il16.Images.SetKeyName(9, "forward")
        Me.il16.Images.SetKeyName(10, "pdfa.png")
        Me.il16.Images.SetKeyName(11, "compose")
        Me.il16.Images.SetKeyName(12, "pdf_setting")
        Me.il16.Images.SetKeyName(13, "additional_pdf")
        Me.il16.Images.SetKeyName(14, "remove")
        Me.il16.Images.SetKeyName(15, "up")
        Me.il16.Images.SetKeyName(16, "down")
        Me.il16.Images.SetKeyName(17, "pdf")
        Me.il16.Images.SetKeyName(18, "compress")
        Me.il16.Images.SetKeyName(19, "signature")
        Me.il16.Images.SetKeyName(20, "folder")
        Me.il16.Images.SetKeyName(21, "identifier")
        Me.il16.Images.SetKeyName(22, "pdf_automation")
        Me.il16.Images.SetKeyName(23, "pdf-batch")
        '
        'gbSignature
        '
        Me.gbSignature.Controls.Add(Me.chkAddSignature)
        Me.gbSignature.Controls.Add(Me.cbDeleteSignatureFile)
        Me.gbSignature.Controls.Add(Me.cbDeleteImageFile)
        Me.gbSignature.Controls.Add(Me.chkImprintDateToSignature)
        Me.gbSignature.Controls.Add(Me.Label53)
        Me.gbSignature.Controls.Add(Me.tbLocation)
        Me.gbSignature.Controls.Add(Me.Label45)
        Me.gbSignature.Controls.Add(Me.tbReason)
        Me.gbSignature.Controls.Add(Me.tbSignatureImagePath)
        Me.gbSignature.Controls.Add(Me.cbChooseImageFile)
        Me.gbSignature.Controls.Add(Me.lblSignatureLogoSize)
        Me.gbSignature.Controls.Add(Me.logoSignature)
        Me.gbSignature.Controls.Add(Me.Label7)
        Me.gbSignature.Controls.Add(Me.lblSignaturePassword)
        Me.gbSignature.Controls.Add(Me.tbSignaturePassword)
        Me.gbSignature.Controls.Add(Me.lblChoosePFX)
        Me.gbSignature.Controls.Add(Me.cbChooseSignatureFile)
        Me.gbSignature.Controls.Add(Me.tbSignaturePath)
        Me.gbSignature.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbSignature.Location = New System.Drawing.Point(12, 119)
        Me.gbSignature.Name = "gbSignature"
        Me.gbSignature.Size = New System.Drawing.Size(692, 255)
        Me.gbSignature.TabIndex = 1
        Me.gbSignature.TabStop = False
        '
        'chkAddSignature
        '
        Me.chkAddSignature.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.chkAddSignature.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAddSignature.Location = New System.Drawing.Point(0, 0)
        Me.chkAddSignature.Name = "chkAddSignature"
        Me.chkAddSignature.Padding = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.chkAddSignature.Size = New System.Drawing.Size(692, 17)
        Me.chkAddSignature.TabIndex = 0
        Me.chkAddSignature.Text = "Add a digital signature to PDF documents"
        Me.chkAddSignature.UseVisualStyleBackColor = False
        '
        'cbDeleteSignatureFile
        '
        Me.cbDeleteSignatureFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteSignatureFile.ImageKey = "delete"
        Me.cbDeleteSignatureFile.Location = New System.Drawing.Point(548, 50)
        Me.cbDeleteSignatureFile.Name = "cbDeleteSignatureFile"
        Me.cbDeleteSignatureFile.Size = New System.Drawing.Size(24, 24)
        Me.cbDeleteSignatureFile.TabIndex = 4
        Me.cbDeleteSignatureFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteSignatureFile.UseVisualStyleBackColor = True
        '
        'cbDeleteImageFile
        '
        Me.cbDeleteImageFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbDeleteImageFile.ImageKey = "delete"
        Me.cbDeleteImageFile.Location = New System.Drawing.Point(548, 149)
        Me.cbDeleteImageFile.Name = "cbDeleteImageFile"
        Me.cbDeleteImageFile.Size = New System.Drawing.Size(24, 24)
        Me.cbDeleteImageFile.TabIndex = 11
        Me.cbDeleteImageFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbDeleteImageFile.UseVisualStyleBackColor = True
        '
        'chkImprintDateToSignature
        '
        Me.chkImprintDateToSignature.AutoSize = True
        Me.chkImprintDateToSignature.Location = New System.Drawing.Point(296, 205)
        Me.chkImprintDateToSignature.Name = "chkImprintDateToSignature"
        Me.chkImprintDateToSignature.Size = New System.Drawing.Size(134, 17)
        Me.chkImprintDateToSignature.TabIndex = 16
        Me.chkImprintDateToSignature.Text = "Imprint date of signing"
        Me.chkImprintDateToSignature.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(18, 206)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(51, 13)
        Me.Label53.TabIndex = 14
        Me.Label53.Text = "Location:"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbLocation
        '
        Me.tbLocation.BackColor = System.Drawing.SystemColors.Window
        Me.tbLocation.Location = New System.Drawing.Point(75, 203)
        Me.tbLocation.Name = "tbLocation"
        Me.tbLocation.Size = New System.Drawing.Size(215, 21)
        Me.tbLocation.TabIndex = 15
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(22, 179)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(47, 13)
        Me.Label45.TabIndex = 12
        Me.Label45.Text = "Reason:"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbReason
        '
        Me.tbReason.BackColor = System.Drawing.SystemColors.Window
        Me.tbReason.Location = New System.Drawing.Point(75, 176)
        Me.tbReason.Name = "tbReason"
        Me.tbReason.Size = New System.Drawing.Size(373, 21)
        Me.tbReason.TabIndex = 13
        '
        'tbSignatureImagePath
        '
        Me.tbSignatureImagePath.Location = New System.Drawing.Point(13, 149)
        Me.tbSignatureImagePath.Name = "tbSignatureImagePath"
        Me.tbSignatureImagePath.ReadOnly = True
        Me.tbSignatureImagePath.Size = New System.Drawing.Size(435, 21)
        Me.tbSignatureImagePath.TabIndex = 9
        '
        'cbChooseImageFile
        '
        Me.cbChooseImageFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbChooseImageFile.ImageKey = "folder"
        Me.cbChooseImageFile.ImageList = Me.il16
        Me.cbChooseImageFile.Location = New System.Drawing.Point(454, 148)
        Me.cbChooseImageFile.Name = "cbChooseImageFile"
        Me.cbChooseImageFile.Size = New System.Drawing.Size(88, 24)
        Me.cbChooseImageFile.TabIndex = 10
        Me.cbChooseImageFile.Text = "Choose"
        Me.cbChooseImageFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbChooseImageFile.UseVisualStyleBackColor = True
        '
        'lblSignatureLogoSize
        '
        Me.lblSignatureLogoSize.Location = New System.Drawing.Point(575, 98)
        Me.lblSignatureLogoSize.Name = "lblSignatureLogoSize"
        Me.lblSignatureLogoSize.Size = New System.Drawing.Size(111, 13)
        Me.lblSignatureLogoSize.TabIndex = 7
        Me.lblSignatureLogoSize.Text = "Size:"
        Me.lblSignatureLogoSize.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSignatureLogoSize.Visible = False
        '
        'logoSignature
        '
        Me.logoSignature.Location = New System.Drawing.Point(575, 114)
        Me.logoSignature.Name = "logoSignature"
        Me.logoSignature.Size = New System.Drawing.Size(111, 81)
        Me.logoSignature.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.logoSignature.TabIndex = 69
        Me.logoSignature.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 131)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(441, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Specify an image or logo file to visually represent the digital signature in the " &
    "PDF (optional)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSignaturePassword
        '
        Me.lblSignaturePassword.AutoSize = True
        Me.lblSignaturePassword.Location = New System.Drawing.Point(10, 80)
        Me.lblSignaturePassword.Name = "lblSignaturePassword"
        Me.lblSignaturePassword.Size = New System.Drawing.Size(160, 13)
        Me.lblSignaturePassword.TabIndex = 5
        Me.lblSignaturePassword.Text = "Your digital certificate password"
        Me.lblSignaturePassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbSignaturePassword
        '
        Me.tbSignaturePassword.Location = New System.Drawing.Point(13, 98)
        Me.tbSignaturePassword.Name = "tbSignaturePassword"
        Me.tbSignaturePassword.Size = New System.Drawing.Size(263, 21)
        Me.tbSignaturePassword.TabIndex = 6
        '
        'lblChoosePFX
        '
        Me.lblChoosePFX.AutoSize = True
        Me.lblChoosePFX.Location = New System.Drawing.Point(10, 30)
        Me.lblChoosePFX.Name = "lblChoosePFX"
        Me.lblChoosePFX.Size = New System.Drawing.Size(343, 13)
        Me.lblChoosePFX.TabIndex = 1
        Me.lblChoosePFX.Text = "Specify your PKCS#12 certificate (with a .pfx or a .p12 file extension)"
        Me.lblChoosePFX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbChooseSignatureFile
        '
        Me.cbChooseSignatureFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbChooseSignatureFile.ImageKey = "folder"
        Me.cbChooseSignatureFile.ImageList = Me.il16
        Me.cbChooseSignatureFile.Location = New System.Drawing.Point(454, 50)
        Me.cbChooseSignatureFile.Name = "cbChooseSignatureFile"
        Me.cbChooseSignatureFile.Size = New System.Drawing.Size(88, 24)
        Me.cbChooseSignatureFile.TabIndex = 3
        Me.cbChooseSignatureFile.Text = "Choose"
        Me.cbChooseSignatureFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cbChooseSignatureFile.UseVisualStyleBackColor = True
        '
        'tbSignaturePath
        '
        Me.tbSignaturePath.BackColor = System.Drawing.SystemColors.Window
        Me.tbSignaturePath.Location = New System.Drawing.Point(13, 50)
        Me.tbSignaturePath.Name = "tbSignaturePath"
        Me.tbSignaturePath.Size = New System.Drawing.Size(435, 21)
        Me.tbSignaturePath.TabIndex = 2
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Multiselect = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(715, 452)
        Me.Controls.Add(Me.gbSignature)
        Me.Controls.Add(Me.GroupBox22)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PDF Organizer Settings"
        Me.GroupBox22.ResumeLayout(False)
        Me.gbSignature.ResumeLayout(False)
        Me.gbSignature.PerformLayout()
        CType(Me.logoSignature, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents cboImageDPI As System.Windows.Forms.ComboBox
    Friend WithEvents chkEnableImageDpi As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents gbSignature As System.Windows.Forms.GroupBox
    Friend WithEvents chkAddSignature As System.Windows.Forms.CheckBox
    Friend WithEvents cbDeleteSignatureFile As System.Windows.Forms.Button
    Friend WithEvents cbDeleteImageFile As System.Windows.Forms.Button
    Friend WithEvents chkImprintDateToSignature As System.Windows.Forms.CheckBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents tbLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents tbReason As System.Windows.Forms.TextBox
    Friend WithEvents tbSignatureImagePath As System.Windows.Forms.TextBox
    Friend WithEvents cbChooseImageFile As System.Windows.Forms.Button
    Friend WithEvents lblSignatureLogoSize As System.Windows.Forms.Label
    Friend WithEvents logoSignature As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblSignaturePassword As System.Windows.Forms.Label
    Friend WithEvents tbSignaturePassword As System.Windows.Forms.TextBox
    Friend WithEvents lblChoosePFX As System.Windows.Forms.Label
    Friend WithEvents cbChooseSignatureFile As System.Windows.Forms.Button
    Friend WithEvents tbSignaturePath As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
