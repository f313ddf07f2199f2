''' <summary>Asks for the password of a protected PDF.</summary>
Public Class frmPassword
    Inherits System.Windows.Forms.Form

    Public WithEvents lblEnterPassword As New Label With {.Location = New Point(12, 12), .Size = New Size(360, 36)}
    Public WithEvents tbPassword As New TextBox With {.Location = New Point(12, 52), .Width = 360, .UseSystemPasswordChar = True}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(212, 85), .Size = New Size(75, 26), .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Text = "Cancel", .Location = New Point(297, 85), .Size = New Size(75, 26), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Password"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(385, 122)
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.Controls.AddRange(New Control() {lblEnterPassword, tbPassword, cmdOK, cmdCancel})
    End Sub
End Class
