<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogin))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbUserName = New System.Windows.Forms.TextBox()
        Me.cbCancel = New System.Windows.Forms.Button()
        Me.cmdLogin = New System.Windows.Forms.Button()
        Me.chkRember = New System.Windows.Forms.CheckBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbAccounts = New System.Windows.Forms.ComboBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cbTypes = New System.Windows.Forms.ComboBox()
        Me.lblAuthenticationMode = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.lblHowToAppPassword = New System.Windows.Forms.LinkLabel()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Gmail Address"
        '
        'tbUserName
        '
        Me.tbUserName.Location = New System.Drawing.Point(146, 83)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Size = New System.Drawing.Size(321, 20)
        Me.tbUserName.TabIndex = 4
        '
        'cbCancel
        '
        Me.cbCancel.Location = New System.Drawing.Point(358, 242)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.Size = New System.Drawing.Size(109, 30)
        Me.cbCancel.TabIndex = 6
        Me.cbCancel.Text = "Cancel"
        Me.cbCancel.UseVisualStyleBackColor = True
        '
        'cmdLogin
        '
        Me.cmdLogin.ImageKey = "connect"
        Me.cmdLogin.ImageList = Me.ImageList
        Me.cmdLogin.Location = New System.Drawing.Point(243, 242)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(109, 30)
        Me.cmdLogin.TabIndex = 7
        Me.cmdLogin.Text = "Login"
        Me.cmdLogin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdLogin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLogin.UseVisualStyleBackColor = True
        '
        'chkRember
        '
        Me.chkRember.AutoSize = True
        Me.chkRember.Location = New System.Drawing.Point(146, 190)
        Me.chkRember.Name = "chkRember"
        Me.chkRember.Size = New System.Drawing.Size(77, 17)
        Me.chkRember.TabIndex = 8
        Me.chkRember.Text = "Remember"
        Me.chkRember.UseVisualStyleBackColor = True
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(143, 210)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(324, 29)
        Me.lblWarning.TabIndex = 10
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(35, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Existing Accounts"
        '
        'cmbAccounts
        '
        Me.cmbAccounts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAccounts.FormattingEnabled = True
        Me.cmbAccounts.Location = New System.Drawing.Point(146, 15)
        Me.cmbAccounts.Name = "cmbAccounts"
        Me.cmbAccounts.Size = New System.Drawing.Size(321, 21)
        Me.cmbAccounts.TabIndex = 12
        '
        'cmdRemove
        '
        Me.cmdRemove.ImageKey = "remove-user"
        Me.cmdRemove.ImageList = Me.ImageList
        Me.cmdRemove.Location = New System.Drawing.Point(473, 13)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(109, 28)
        Me.cmdRemove.TabIndex = 13
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.ImageKey = "new-user"
        Me.Button1.ImageList = Me.ImageList
        Me.Button1.Location = New System.Drawing.Point(146, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 28)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "New"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
        '
        'cbTypes
        '
        Me.cbTypes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbTypes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypes.FormattingEnabled = True
        Me.cbTypes.Location = New System.Drawing.Point(146, 109)
        Me.cbTypes.Name = "cbTypes"
        Me.cbTypes.Size = New System.Drawing.Size(321, 21)
        Me.cbTypes.TabIndex = 17
        '
        'lblAuthenticationMode
        '
        Me.lblAuthenticationMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthenticationMode.Location = New System.Drawing.Point(12, 108)
        Me.lblAuthenticationMode.Name = "lblAuthenticationMode"
        Me.lblAuthenticationMode.Size = New System.Drawing.Size(125, 21)
        Me.lblAuthenticationMode.TabIndex = 18
        Me.lblAuthenticationMode.Text = "Authentication Type"
        Me.lblAuthenticationMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordTextBox.Location = New System.Drawing.Point(146, 136)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(321, 21)
        Me.PasswordTextBox.TabIndex = 21
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 137)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(128, 20)
        Me.PasswordLabel.TabIndex = 22
        Me.PasswordLabel.Text = "App &Password"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblHowToAppPassword
        '
        Me.lblHowToAppPassword.AutoSize = True
        Me.lblHowToAppPassword.Location = New System.Drawing.Point(143, 160)
        Me.lblHowToAppPassword.Name = "lblHowToAppPassword"
        Me.lblHowToAppPassword.Size = New System.Drawing.Size(186, 13)
        Me.lblHowToAppPassword.TabIndex = 23
        Me.lblHowToAppPassword.TabStop = True
        Me.lblHowToAppPassword.Text = "How to generate Gmail App Password"
        '
        'ImageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("ImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "new-user")
        Me.ImageList.Images.SetKeyName(1, "remove-user")
        Me.ImageList.Images.SetKeyName(2, "connect")
        '
        'frmLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 312)
        Me.Controls.Add(Me.lblHowToAppPassword)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.cbTypes)
        Me.Controls.Add(Me.lblAuthenticationMode)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmbAccounts)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.chkRember)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.cbCancel)
        Me.Controls.Add(Me.tbUserName)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Gmail Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents cbCancel As System.Windows.Forms.Button
    Friend WithEvents cmdLogin As System.Windows.Forms.Button
    Friend WithEvents chkRember As System.Windows.Forms.CheckBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbAccounts As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cbTypes As System.Windows.Forms.ComboBox
    Friend WithEvents lblAuthenticationMode As System.Windows.Forms.Label
    Public WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents lblHowToAppPassword As System.Windows.Forms.LinkLabel
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
End Class
