<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fLicense
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.tbEmail = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.tbKey = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.cmdBuyNow = New System.Windows.Forms.Button()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblInfo.Location = New System.Drawing.Point(12, 12)
        Me.lblInfo.Size = New System.Drawing.Size(400, 44)
        Me.lblEmail.Location = New System.Drawing.Point(12, 66)
        Me.lblEmail.Size = New System.Drawing.Size(110, 20)
        Me.lblEmail.Text = "Registered Email:"
        Me.tbEmail.Location = New System.Drawing.Point(128, 63)
        Me.tbEmail.Size = New System.Drawing.Size(284, 20)
        Me.lblKey.Location = New System.Drawing.Point(12, 96)
        Me.lblKey.Size = New System.Drawing.Size(110, 20)
        Me.lblKey.Text = "License Key:"
        Me.tbKey.Location = New System.Drawing.Point(128, 93)
        Me.tbKey.Size = New System.Drawing.Size(284, 20)
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Location = New System.Drawing.Point(12, 122)
        Me.lblWarning.Size = New System.Drawing.Size(400, 20)
        Me.cmdActivate.Location = New System.Drawing.Point(128, 150)
        Me.cmdActivate.Size = New System.Drawing.Size(90, 26)
        Me.cmdActivate.Text = "Register"
        Me.cmdBuyNow.Location = New System.Drawing.Point(224, 150)
        Me.cmdBuyNow.Size = New System.Drawing.Size(90, 26)
        Me.cmdBuyNow.Text = "Buy Now"
        Me.cmdContinue.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdContinue.Location = New System.Drawing.Point(322, 150)
        Me.cmdContinue.Size = New System.Drawing.Size(90, 26)
        Me.cmdContinue.Text = "Continue"
        Me.AcceptButton = Me.cmdActivate
        Me.ClientSize = New System.Drawing.Size(424, 188)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInfo, Me.lblEmail, Me.tbEmail, Me.lblKey, Me.tbKey, Me.lblWarning, Me.cmdActivate, Me.cmdBuyNow, Me.cmdContinue})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents tbEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents tbKey As System.Windows.Forms.TextBox
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents cmdBuyNow As System.Windows.Forms.Button
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
End Class
