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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbUserEmail = New System.Windows.Forms.TextBox()
        Me.cbCancel = New System.Windows.Forms.Button()
        Me.cmdLogin = New System.Windows.Forms.Button()
        Me.chkRember = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbAccounts = New System.Windows.Forms.ComboBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cbTypes = New System.Windows.Forms.ComboBox()
        Me.lblAuthenticationMode = New System.Windows.Forms.Label()
        Me.tbExchangeServer = New System.Windows.Forms.TextBox()
        Me.lblExchangeServer = New System.Windows.Forms.Label()
        Me.lblExchangeServerEg = New System.Windows.Forms.Label()
        Me.PasswordTextBox = New System.Windows.Forms.TextBox()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Email Address"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbUserEmail
        '
        Me.tbUserEmail.Location = New System.Drawing.Point(146, 104)
        Me.tbUserEmail.Name = "tbUserEmail"
        Me.tbUserEmail.Size = New System.Drawing.Size(321, 20)
        Me.tbUserEmail.TabIndex = 3
        '
        'cbCancel
        '
        Me.cbCancel.Location = New System.Drawing.Point(370, 313)
        Me.cbCancel.Name = "cbCancel"
        Me.cbCancel.Size = New System.Drawing.Size(97, 30)
        Me.cbCancel.TabIndex = 6
        Me.cbCancel.Text = "Cancel"
        Me.cbCancel.UseVisualStyleBackColor = True
        '
        'cmdLogin
        '
        Me.cmdLogin.ImageKey = "connect"
        Me.cmdLogin.ImageList = Me.ImageList
        Me.cmdLogin.Location = New System.Drawing.Point(267, 313)
        Me.cmdLogin.Name = "cmdLogin"
        Me.cmdLogin.Size = New System.Drawing.Size(97, 30)
        Me.cmdLogin.TabIndex = 7
        Me.cmdLogin.Text = "Login"
        Me.cmdLogin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdLogin.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLogin.UseVisualStyleBackColor = True
        '
        'chkRember
        '
        Me.chkRember.AutoSize = True
        Me.chkRember.Location = New System.Drawing.Point(146, 250)
        Me.chkRember.Name = "chkRember"
        Me.chkRember.Size = New System.Drawing.Size(77, 17)
        Me.chkRember.TabIndex = 8
        Me.chkRember.Text = "Remember"
        Me.chkRember.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(143, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(292, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "E.g., you@company.onmicrosoft.com or you@company.com"
        '
        'lblWarning
        '
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(146, 270)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(321, 36)
        Me.lblWarning.TabIndex = 10
        Me.lblWarning.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Existing Accounts"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.cmdRemove.Size = New System.Drawing.Size(97, 28)
        Me.cmdRemove.TabIndex = 13
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cbTypes
        '
        Me.cbTypes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cbTypes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cbTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTypes.FormattingEnabled = True
        Me.cbTypes.Location = New System.Drawing.Point(146, 77)
        Me.cbTypes.Name = "cbTypes"
        Me.cbTypes.Size = New System.Drawing.Size(321, 21)
        Me.cbTypes.TabIndex = 14
        '
        'lblAuthenticationMode
        '
        Me.lblAuthenticationMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthenticationMode.Location = New System.Drawing.Point(12, 76)
        Me.lblAuthenticationMode.Name = "lblAuthenticationMode"
        Me.lblAuthenticationMode.Size = New System.Drawing.Size(125, 21)
        Me.lblAuthenticationMode.TabIndex = 15
        Me.lblAuthenticationMode.Text = "Exchange Server Type"
        Me.lblAuthenticationMode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbExchangeServer
        '
        Me.tbExchangeServer.Location = New System.Drawing.Point(146, 191)
        Me.tbExchangeServer.Name = "tbExchangeServer"
        Me.tbExchangeServer.Size = New System.Drawing.Size(321, 20)
        Me.tbExchangeServer.TabIndex = 17
        '
        'lblExchangeServer
        '
        Me.lblExchangeServer.Location = New System.Drawing.Point(12, 194)
        Me.lblExchangeServer.Name = "lblExchangeServer"
        Me.lblExchangeServer.Size = New System.Drawing.Size(125, 13)
        Me.lblExchangeServer.TabIndex = 16
        Me.lblExchangeServer.Text = "Exchange Server URL"
        Me.lblExchangeServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblExchangeServerEg
        '
        Me.lblExchangeServerEg.AutoSize = True
        Me.lblExchangeServerEg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExchangeServerEg.Location = New System.Drawing.Point(146, 214)
        Me.lblExchangeServerEg.Name = "lblExchangeServerEg"
        Me.lblExchangeServerEg.Size = New System.Drawing.Size(130, 13)
        Me.lblExchangeServerEg.TabIndex = 18
        Me.lblExchangeServerEg.Text = "E.g., mail.yourdomain.com"
        '
        'PasswordTextBox
        '
        Me.PasswordTextBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordTextBox.Location = New System.Drawing.Point(146, 159)
        Me.PasswordTextBox.Name = "PasswordTextBox"
        Me.PasswordTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordTextBox.Size = New System.Drawing.Size(321, 21)
        Me.PasswordTextBox.TabIndex = 19
        '
        'PasswordLabel
        '
        Me.PasswordLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PasswordLabel.Location = New System.Drawing.Point(12, 160)
        Me.PasswordLabel.Name = "PasswordLabel"
        Me.PasswordLabel.Size = New System.Drawing.Size(128, 20)
        Me.PasswordLabel.TabIndex = 20
        Me.PasswordLabel.Text = "&Password"
        Me.PasswordLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.ImageKey = "new-user"
        Me.Button1.ImageList = Me.ImageList
        Me.Button1.Location = New System.Drawing.Point(146, 42)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 28)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "New"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button1.UseVisualStyleBackColor = True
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
        Me.ClientSize = New System.Drawing.Size(591, 374)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.lblExchangeServerEg)
        Me.Controls.Add(Me.tbExchangeServer)
        Me.Controls.Add(Me.lblExchangeServer)
        Me.Controls.Add(Me.cbTypes)
        Me.Controls.Add(Me.lblAuthenticationMode)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmbAccounts)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkRember)
        Me.Controls.Add(Me.cmdLogin)
        Me.Controls.Add(Me.cbCancel)
        Me.Controls.Add(Me.tbUserEmail)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Exchange Mailbox Login"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents tbUserEmail As System.Windows.Forms.TextBox
  Friend WithEvents cbCancel As System.Windows.Forms.Button
  Friend WithEvents cmdLogin As System.Windows.Forms.Button
  Friend WithEvents chkRember As System.Windows.Forms.CheckBox
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents lblWarning As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents cmbAccounts As System.Windows.Forms.ComboBox
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cbTypes As ComboBox
    Friend WithEvents lblAuthenticationMode As Label
    Friend WithEvents tbExchangeServer As TextBox
    Friend WithEvents lblExchangeServer As Label
    Friend WithEvents lblExchangeServerEg As Label
    Public WithEvents PasswordTextBox As TextBox
    Friend WithEvents PasswordLabel As Label
    Friend WithEvents Button1 As Button
  Friend WithEvents ImageList As ImageList
End Class
