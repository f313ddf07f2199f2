<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLicense
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.cmdBuyNow = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblDescription.Location = New System.Drawing.Point(12, 12)
        Me.lblDescription.Size = New System.Drawing.Size(440, 45)
        Me.lblDescription.Name = "lblDescription"
        Me.lblStatus.Location = New System.Drawing.Point(12, 60)
        Me.lblStatus.Size = New System.Drawing.Size(440, 25)
        Me.lblStatus.Name = "lblStatus"
        Me.lblEmail.Location = New System.Drawing.Point(12, 95)
        Me.lblEmail.Size = New System.Drawing.Size(110, 20)
        Me.lblEmail.Text = "Registered email:"
        Me.lblEmail.Name = "lblEmail"
        Me.txtEmail.Location = New System.Drawing.Point(130, 92)
        Me.txtEmail.Size = New System.Drawing.Size(322, 20)
        Me.txtEmail.Name = "txtEmail"
        Me.lblKey.Location = New System.Drawing.Point(12, 125)
        Me.lblKey.Size = New System.Drawing.Size(110, 20)
        Me.lblKey.Text = "License key:"
        Me.lblKey.Name = "lblKey"
        Me.txtKey.Location = New System.Drawing.Point(130, 122)
        Me.txtKey.Size = New System.Drawing.Size(322, 20)
        Me.txtKey.Name = "txtKey"
        Me.cmdActivate.Location = New System.Drawing.Point(130, 160)
        Me.cmdActivate.Size = New System.Drawing.Size(100, 28)
        Me.cmdActivate.Text = "Register"
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdBuyNow.Location = New System.Drawing.Point(241, 160)
        Me.cmdBuyNow.Size = New System.Drawing.Size(100, 28)
        Me.cmdBuyNow.Text = "Buy Now"
        Me.cmdBuyNow.Name = "cmdBuyNow"
        Me.cmdExit.Location = New System.Drawing.Point(352, 160)
        Me.cmdExit.Size = New System.Drawing.Size(100, 28)
        Me.cmdExit.Text = "Continue"
        Me.cmdExit.Name = "cmdExit"
        Me.ClientSize = New System.Drawing.Size(464, 200)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDescription, Me.lblStatus, Me.lblEmail, Me.txtEmail, Me.lblKey, Me.txtKey, Me.cmdActivate, Me.cmdBuyNow, Me.cmdExit})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents cmdBuyNow As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
End Class
