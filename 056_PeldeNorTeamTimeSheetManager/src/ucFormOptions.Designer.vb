<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFormOptions
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFormOptions))
        Me.txtLogoURL = New System.Windows.Forms.TextBox()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.lblLogoEg = New System.Windows.Forms.Label()
        Me.lblLogoYourOwn = New System.Windows.Forms.Label()
        Me.lblLogoSize = New System.Windows.Forms.Label()
        Me.lblLogoCurrentImage = New System.Windows.Forms.Label()
        Me.lblSelectLogoImage = New System.Windows.Forms.Label()
        Me.chkAllowMemberToChooseProjectsTasks = New System.Windows.Forms.CheckBox()
        Me.chkMandatoryTask = New System.Windows.Forms.CheckBox()
        Me.chkMandatoryProject = New System.Windows.Forms.CheckBox()
        Me.lblActivity = New System.Windows.Forms.Label()
        Me.txtActivityTitle = New System.Windows.Forms.TextBox()
        Me.txtProjectTitle = New System.Windows.Forms.TextBox()
        Me.lblProject = New System.Windows.Forms.Label()
        Me.lblTitleToUse = New System.Windows.Forms.Label()
        Me.picAMT = New System.Windows.Forms.PictureBox()
        Me.cmdPickLogo = New System.Windows.Forms.Button()
        Me.OFD = New System.Windows.Forms.OpenFileDialog()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.picOriginal = New System.Windows.Forms.PictureBox()
        Me.chkAutoComplete = New System.Windows.Forms.CheckBox()
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLogoURL
        '
        Me.txtLogoURL.Location = New System.Drawing.Point(9, 204)
        Me.txtLogoURL.Name = "txtLogoURL"
        Me.txtLogoURL.Size = New System.Drawing.Size(521, 21)
        Me.txtLogoURL.TabIndex = 120
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(570, 198)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(87, 30)
        Me.cmdApply.TabIndex = 122
        Me.cmdApply.Text = "Apply"
        Me.cmdApply.UseVisualStyleBackColor = True
        '
        'lblLogoEg
        '
        Me.lblLogoEg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoEg.Location = New System.Drawing.Point(6, 227)
        Me.lblLogoEg.Name = "lblLogoEg"
        Me.lblLogoEg.Size = New System.Drawing.Size(458, 18)
        Me.lblLogoEg.TabIndex = 123
        Me.lblLogoEg.Text = "Eg. \\Server\Image\logo.gif, or http://www.mycompany.com/images/logo.gif"
        '
        'lblLogoYourOwn
        '
        Me.lblLogoYourOwn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoYourOwn.Location = New System.Drawing.Point(9, 163)
        Me.lblLogoYourOwn.Name = "lblLogoYourOwn"
        Me.lblLogoYourOwn.Size = New System.Drawing.Size(533, 18)
        Me.lblLogoYourOwn.TabIndex = 118
        Me.lblLogoYourOwn.Text = "Substitute the logo with your own "
        '
        'lblLogoSize
        '
        Me.lblLogoSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoSize.Location = New System.Drawing.Point(219, 348)
        Me.lblLogoSize.Name = "lblLogoSize"
        Me.lblLogoSize.Size = New System.Drawing.Size(144, 18)
        Me.lblLogoSize.TabIndex = 125
        Me.lblLogoSize.Text = "144 x 82"
        Me.lblLogoSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLogoCurrentImage
        '
        Me.lblLogoCurrentImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogoCurrentImage.Location = New System.Drawing.Point(69, 348)
        Me.lblLogoCurrentImage.Name = "lblLogoCurrentImage"
        Me.lblLogoCurrentImage.Size = New System.Drawing.Size(144, 18)
        Me.lblLogoCurrentImage.TabIndex = 124
        Me.lblLogoCurrentImage.Text = "Current Image"
        Me.lblLogoCurrentImage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSelectLogoImage
        '
        Me.lblSelectLogoImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelectLogoImage.Location = New System.Drawing.Point(6, 183)
        Me.lblSelectLogoImage.Name = "lblSelectLogoImage"
        Me.lblSelectLogoImage.Size = New System.Drawing.Size(458, 18)
        Me.lblSelectLogoImage.TabIndex = 119
        Me.lblSelectLogoImage.Text = "Specify an image file from your network share or from the web"
        Me.lblSelectLogoImage.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkAllowMemberToChooseProjectsTasks
        '
        Me.chkAllowMemberToChooseProjectsTasks.Location = New System.Drawing.Point(121, 99)
        Me.chkAllowMemberToChooseProjectsTasks.Name = "chkAllowMemberToChooseProjectsTasks"
        Me.chkAllowMemberToChooseProjectsTasks.Size = New System.Drawing.Size(561, 18)
        Me.chkAllowMemberToChooseProjectsTasks.TabIndex = 110
        Me.chkAllowMemberToChooseProjectsTasks.Text = "Allow members to choose their own projects and activities in their Outlook"
        Me.chkAllowMemberToChooseProjectsTasks.UseVisualStyleBackColor = True
        '
        'chkMandatoryTask
        '
        Me.chkMandatoryTask.Location = New System.Drawing.Point(309, 65)
        Me.chkMandatoryTask.Name = "chkMandatoryTask"
        Me.chkMandatoryTask.Size = New System.Drawing.Size(383, 18)
        Me.chkMandatoryTask.TabIndex = 109
        Me.chkMandatoryTask.Text = "Mandatory for Reporting"
        Me.chkMandatoryTask.UseVisualStyleBackColor = True
        '
        'chkMandatoryProject
        '
        Me.chkMandatoryProject.Location = New System.Drawing.Point(309, 38)
        Me.chkMandatoryProject.Name = "chkMandatoryProject"
        Me.chkMandatoryProject.Size = New System.Drawing.Size(383, 18)
        Me.chkMandatoryProject.TabIndex = 108
        Me.chkMandatoryProject.Text = "Mandatory for Reporting"
        Me.chkMandatoryProject.UseVisualStyleBackColor = True
        '
        'lblActivity
        '
        Me.lblActivity.AutoSize = True
        Me.lblActivity.Location = New System.Drawing.Point(9, 62)
        Me.lblActivity.Name = "lblActivity"
        Me.lblActivity.Size = New System.Drawing.Size(62, 13)
        Me.lblActivity.TabIndex = 107
        Me.lblActivity.Text = "For Activity"
        '
        'txtActivityTitle
        '
        Me.txtActivityTitle.Location = New System.Drawing.Point(121, 62)
        Me.txtActivityTitle.Name = "txtActivityTitle"
        Me.txtActivityTitle.Size = New System.Drawing.Size(179, 21)
        Me.txtActivityTitle.TabIndex = 106
        '
        'txtProjectTitle
        '
        Me.txtProjectTitle.Location = New System.Drawing.Point(121, 35)
        Me.txtProjectTitle.Name = "txtProjectTitle"
        Me.txtProjectTitle.Size = New System.Drawing.Size(179, 21)
        Me.txtProjectTitle.TabIndex = 105
        '
        'lblProject
        '
        Me.lblProject.AutoSize = True
        Me.lblProject.Location = New System.Drawing.Point(9, 38)
        Me.lblProject.Name = "lblProject"
        Me.lblProject.Size = New System.Drawing.Size(60, 13)
        Me.lblProject.TabIndex = 104
        Me.lblProject.Text = "For Project"
        '
        'lblTitleToUse
        '
        Me.lblTitleToUse.AutoSize = True
        Me.lblTitleToUse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleToUse.Location = New System.Drawing.Point(9, 14)
        Me.lblTitleToUse.Name = "lblTitleToUse"
        Me.lblTitleToUse.Size = New System.Drawing.Size(70, 13)
        Me.lblTitleToUse.TabIndex = 101
        Me.lblTitleToUse.Text = "Title to use"
        '
        'picAMT
        '
        Me.picAMT.Image = CType(resources.GetObject("picAMT.Image"), System.Drawing.Image)
        Me.picAMT.Location = New System.Drawing.Point(137, 263)
        Me.picAMT.Name = "picAMT"
        Me.picAMT.Size = New System.Drawing.Size(144, 82)
        Me.picAMT.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picAMT.TabIndex = 126
        Me.picAMT.TabStop = False
        '
        'cmdPickLogo
        '
        Me.cmdPickLogo.Image = CType(resources.GetObject("cmdPickLogo.Image"), System.Drawing.Image)
        Me.cmdPickLogo.Location = New System.Drawing.Point(535, 198)
        Me.cmdPickLogo.Name = "cmdPickLogo"
        Me.cmdPickLogo.Size = New System.Drawing.Size(32, 30)
        Me.cmdPickLogo.TabIndex = 121
        Me.cmdPickLogo.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Image = CType(resources.GetObject("cmdReset.Image"), System.Drawing.Image)
        Me.cmdReset.Location = New System.Drawing.Point(663, 198)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(32, 30)
        Me.cmdReset.TabIndex = 127
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'picOriginal
        '
        Me.picOriginal.Image = CType(resources.GetObject("picOriginal.Image"), System.Drawing.Image)
        Me.picOriginal.Location = New System.Drawing.Point(309, 263)
        Me.picOriginal.Name = "picOriginal"
        Me.picOriginal.Size = New System.Drawing.Size(144, 82)
        Me.picOriginal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picOriginal.TabIndex = 128
        Me.picOriginal.TabStop = False
        Me.picOriginal.Visible = False
        '
        'chkAutoComplete
        '
        Me.chkAutoComplete.Location = New System.Drawing.Point(121, 123)
        Me.chkAutoComplete.Name = "chkAutoComplete"
        Me.chkAutoComplete.Size = New System.Drawing.Size(561, 18)
        Me.chkAutoComplete.TabIndex = 129
        Me.chkAutoComplete.Text = "Allow members to type into Project/Activity drop down boxes for auto complete"
        Me.chkAutoComplete.UseVisualStyleBackColor = True
        '
        'ucFormOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkAutoComplete)
        Me.Controls.Add(Me.picOriginal)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.picAMT)
        Me.Controls.Add(Me.cmdPickLogo)
        Me.Controls.Add(Me.txtLogoURL)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.lblLogoEg)
        Me.Controls.Add(Me.lblLogoYourOwn)
        Me.Controls.Add(Me.lblLogoSize)
        Me.Controls.Add(Me.lblLogoCurrentImage)
        Me.Controls.Add(Me.lblSelectLogoImage)
        Me.Controls.Add(Me.chkAllowMemberToChooseProjectsTasks)
        Me.Controls.Add(Me.chkMandatoryTask)
        Me.Controls.Add(Me.chkMandatoryProject)
        Me.Controls.Add(Me.lblActivity)
        Me.Controls.Add(Me.txtActivityTitle)
        Me.Controls.Add(Me.txtProjectTitle)
        Me.Controls.Add(Me.lblProject)
        Me.Controls.Add(Me.lblTitleToUse)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucFormOptions"
        Me.Size = New System.Drawing.Size(705, 430)
        CType(Me.picAMT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtLogoURL As System.Windows.Forms.TextBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lblLogoEg As System.Windows.Forms.Label
    Friend WithEvents lblLogoYourOwn As System.Windows.Forms.Label
    Friend WithEvents lblLogoSize As System.Windows.Forms.Label
    Friend WithEvents lblLogoCurrentImage As System.Windows.Forms.Label
    Friend WithEvents lblSelectLogoImage As System.Windows.Forms.Label
    Friend WithEvents chkAllowMemberToChooseProjectsTasks As System.Windows.Forms.CheckBox
    Friend WithEvents chkMandatoryTask As System.Windows.Forms.CheckBox
    Friend WithEvents chkMandatoryProject As System.Windows.Forms.CheckBox
    Friend WithEvents lblActivity As System.Windows.Forms.Label
    Friend WithEvents txtActivityTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtProjectTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblProject As System.Windows.Forms.Label
    Friend WithEvents lblTitleToUse As System.Windows.Forms.Label
    Friend WithEvents picAMT As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPickLogo As System.Windows.Forms.Button
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents picOriginal As System.Windows.Forms.PictureBox
    Friend WithEvents chkAutoComplete As System.Windows.Forms.CheckBox

End Class
