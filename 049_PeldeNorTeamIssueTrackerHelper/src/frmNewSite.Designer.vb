<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewSite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewSite))
        Me.lblLanguage = New System.Windows.Forms.Label()
        Me.tbEnglish = New System.Windows.Forms.TextBox()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.chkSamePermission = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdCreate = New System.Windows.Forms.Button()
        Me.tbTitle = New System.Windows.Forms.TextBox()
        Me.lblSiteTitle = New System.Windows.Forms.Label()
        Me.tbSiteName = New System.Windows.Forms.TextBox()
        Me.lblURLName = New System.Windows.Forms.Label()
        Me.lblParentSite = New System.Windows.Forms.Label()
        Me.lblNewSite = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblMandatoryFields = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmbTemplate = New System.Windows.Forms.ComboBox()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLanguage
        '
        Me.lblLanguage.Location = New System.Drawing.Point(5, 251)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.Size = New System.Drawing.Size(164, 18)
        Me.lblLanguage.TabIndex = 17
        Me.lblLanguage.Text = "Language"
        Me.lblLanguage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbEnglish
        '
        Me.tbEnglish.BackColor = System.Drawing.Color.AliceBlue
        Me.tbEnglish.Location = New System.Drawing.Point(175, 251)
        Me.tbEnglish.Name = "tbEnglish"
        Me.tbEnglish.ReadOnly = True
        Me.tbEnglish.Size = New System.Drawing.Size(424, 20)
        Me.tbEnglish.TabIndex = 6
        Me.tbEnglish.TabStop = False
        Me.tbEnglish.Text = "English"
        '
        'tbDescription
        '
        Me.tbDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbDescription.Location = New System.Drawing.Point(175, 129)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbDescription.Size = New System.Drawing.Size(424, 116)
        Me.tbDescription.TabIndex = 4
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(5, 129)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(164, 20)
        Me.lblDescription.TabIndex = 50
        Me.lblDescription.Text = "Description"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkSamePermission
        '
        Me.chkSamePermission.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkSamePermission.Location = New System.Drawing.Point(175, 277)
        Me.chkSamePermission.Name = "chkSamePermission"
        Me.chkSamePermission.Size = New System.Drawing.Size(424, 18)
        Me.chkSamePermission.TabIndex = 7
        Me.chkSamePermission.Text = "Use same permissions as parent site"
        Me.chkSamePermission.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCancel.ImageKey = "(none)"
        Me.cmdCancel.Location = New System.Drawing.Point(478, 333)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(121, 28)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdCreate
        '
        Me.cmdCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmdCreate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdCreate.ImageKey = "(none)"
        Me.cmdCreate.Location = New System.Drawing.Point(336, 333)
        Me.cmdCreate.Name = "cmdCreate"
        Me.cmdCreate.Size = New System.Drawing.Size(136, 28)
        Me.cmdCreate.TabIndex = 8
        Me.cmdCreate.Text = "Create"
        Me.cmdCreate.UseVisualStyleBackColor = True
        '
        'tbTitle
        '
        Me.tbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbTitle.Location = New System.Drawing.Point(175, 50)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(424, 20)
        Me.tbTitle.TabIndex = 1
        '
        'lblSiteTitle
        '
        Me.lblSiteTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSiteTitle.Location = New System.Drawing.Point(12, 50)
        Me.lblSiteTitle.Name = "lblSiteTitle"
        Me.lblSiteTitle.Size = New System.Drawing.Size(157, 18)
        Me.lblSiteTitle.TabIndex = 55
        Me.lblSiteTitle.Text = "Title"
        Me.lblSiteTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbSiteName
        '
        Me.tbSiteName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tbSiteName.Location = New System.Drawing.Point(489, 103)
        Me.tbSiteName.Name = "tbSiteName"
        Me.tbSiteName.Size = New System.Drawing.Size(110, 20)
        Me.tbSiteName.TabIndex = 3
        '
        'lblURLName
        '
        Me.lblURLName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblURLName.Location = New System.Drawing.Point(9, 100)
        Me.lblURLName.Name = "lblURLName"
        Me.lblURLName.Size = New System.Drawing.Size(160, 18)
        Me.lblURLName.TabIndex = 57
        Me.lblURLName.Text = "URL Name"
        Me.lblURLName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblParentSite
        '
        Me.lblParentSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblParentSite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblParentSite.Location = New System.Drawing.Point(175, 103)
        Me.lblParentSite.Margin = New System.Windows.Forms.Padding(0)
        Me.lblParentSite.Name = "lblParentSite"
        Me.lblParentSite.Size = New System.Drawing.Size(311, 18)
        Me.lblParentSite.TabIndex = 59
        Me.lblParentSite.Text = "https://intranet.example/test/"
        Me.lblParentSite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNewSite
        '
        Me.lblNewSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblNewSite.Location = New System.Drawing.Point(44, 4)
        Me.lblNewSite.Name = "lblNewSite"
        Me.lblNewSite.Size = New System.Drawing.Size(555, 27)
        Me.lblNewSite.TabIndex = 60
        Me.lblNewSite.Text = "New Subsite"
        Me.lblNewSite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(22, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.TabIndex = 61
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(605, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 18)
        Me.Label2.TabIndex = 62
        Me.Label2.Text = "*"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(12, 343)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 18)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "*"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMandatoryFields
        '
        Me.lblMandatoryFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblMandatoryFields.Location = New System.Drawing.Point(29, 343)
        Me.lblMandatoryFields.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMandatoryFields.Name = "lblMandatoryFields"
        Me.lblMandatoryFields.Size = New System.Drawing.Size(301, 18)
        Me.lblMandatoryFields.TabIndex = 64
        Me.lblMandatoryFields.Text = "Mandatory fields"
        Me.lblMandatoryFields.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(605, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 18)
        Me.Label6.TabIndex = 65
        Me.Label6.Text = "*"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(15, 311)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(584, 18)
        Me.lblWarning.TabIndex = 66
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbTemplate
        '
        Me.cmbTemplate.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbTemplate.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(175, 76)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(424, 21)
        Me.cmbTemplate.TabIndex = 2
        '
        'lblTemplate
        '
        Me.lblTemplate.Location = New System.Drawing.Point(2, 76)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(167, 18)
        Me.lblTemplate.TabIndex = 79
        Me.lblTemplate.Text = "Choose a Site Template"
        Me.lblTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(605, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 18)
        Me.Label8.TabIndex = 81
        Me.Label8.Text = "*"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmNewSite
        '
        Me.AcceptButton = Me.cmdCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(624, 378)
        Me.Controls.Add(Me.tbSiteName)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbTemplate)
        Me.Controls.Add(Me.lblTemplate)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblMandatoryFields)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblNewSite)
        Me.Controls.Add(Me.lblParentSite)
        Me.Controls.Add(Me.lblURLName)
        Me.Controls.Add(Me.tbTitle)
        Me.Controls.Add(Me.lblSiteTitle)
        Me.Controls.Add(Me.cmdCreate)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.chkSamePermission)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblLanguage)
        Me.Controls.Add(Me.tbEnglish)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewSite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter New Site Info"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLanguage As Label
    Friend WithEvents tbEnglish As TextBox
    Friend WithEvents tbDescription As TextBox
    Friend WithEvents lblDescription As Label
    Friend WithEvents chkSamePermission As CheckBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdCreate As Button
    Friend WithEvents tbTitle As TextBox
    Friend WithEvents lblSiteTitle As Label
    Friend WithEvents tbSiteName As TextBox
    Friend WithEvents lblURLName As Label
    Friend WithEvents lblParentSite As Label
    Friend WithEvents lblNewSite As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblMandatoryFields As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents cmbTemplate As ComboBox
    Friend WithEvents lblTemplate As Label
    Friend WithEvents Label8 As Label
End Class
