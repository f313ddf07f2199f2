<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fLicense
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblKey = New System.Windows.Forms.Label()
        Me.txtKey = New System.Windows.Forms.TextBox()
        Me.cmdActivate = New System.Windows.Forms.Button()
        Me.cmdPurchase = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblStatus.Location = New System.Drawing.Point(12, 12)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(396, 20)
        Me.lblEmail.Location = New System.Drawing.Point(12, 44)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(90, 20)
        Me.lblEmail.Text = "E-mail:"
        Me.txtEmail.Location = New System.Drawing.Point(108, 42)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(300, 20)
        Me.lblKey.Location = New System.Drawing.Point(12, 74)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(90, 20)
        Me.lblKey.Text = "Licence key:"
        Me.txtKey.Location = New System.Drawing.Point(108, 72)
        Me.txtKey.Name = "txtKey"
        Me.txtKey.Size = New System.Drawing.Size(300, 20)
        Me.cmdActivate.Location = New System.Drawing.Point(108, 108)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(96, 26)
        Me.cmdActivate.Text = "Activate"
        Me.cmdPurchase.Location = New System.Drawing.Point(210, 108)
        Me.cmdPurchase.Name = "cmdPurchase"
        Me.cmdPurchase.Size = New System.Drawing.Size(96, 26)
        Me.cmdPurchase.Text = "Purchase"
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(312, 108)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(96, 26)
        Me.cmdClose.Text = "Close"
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(420, 146)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblStatus, Me.lblEmail, Me.txtEmail, Me.lblKey, Me.txtKey, Me.cmdActivate, Me.cmdPurchase, Me.cmdClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PDF Converter for Windows - Licence"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblKey As System.Windows.Forms.Label
    Friend WithEvents txtKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents cmdPurchase As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
