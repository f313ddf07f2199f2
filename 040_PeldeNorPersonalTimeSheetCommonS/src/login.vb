''' <summary>
''' Asks for the user name and password of a SharePoint site after a refused sign-in (cCSOM). OK puts
''' them in the session's values and, with "remember", saves them for the site; Cancel sets Cancelled.
''' </summary>
Public Class login
    Inherits Form

    Friend WithEvents lblConnectingTo As Label
    Friend WithEvents lblwarning As Label
    Friend WithEvents txtUserName As TextBox
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents chkRemember As CheckBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button

    Public Sub New()
        lblConnectingTo = New Label With {.Location = New Point(12, 12), .AutoSize = True, .Name = "lblConnectingTo"}
        txtUserName = New TextBox With {.Location = New Point(100, 40), .Size = New Size(220, 20), .Name = "txtUserName"}
        txtPassword = New TextBox With {.Location = New Point(100, 68), .Size = New Size(220, 20), .UseSystemPasswordChar = True, .Name = "txtPassword"}
        chkRemember = New CheckBox With {.Location = New Point(100, 94), .AutoSize = True, .Text = "Remember my credentials", .Name = "chkRemember"}
        lblwarning = New Label With {.Location = New Point(12, 120), .AutoSize = True, .ForeColor = Color.Red, .Name = "lblwarning"}
        cmdOK = New Button With {.Text = "OK", .Location = New Point(164, 145), .Name = "cmdOK"}
        cmdCancel = New Button With {.Text = "Cancel", .Location = New Point(245, 145), .Name = "cmdCancel"}
        Me.Controls.AddRange(New Control() {lblConnectingTo, New Label With {.Text = "User name", .Location = New Point(12, 43), .AutoSize = True}, New Label With {.Text = "Password", .Location = New Point(12, 71), .AutoSize = True}, txtUserName, txtPassword, chkRemember, lblwarning, cmdOK, cmdCancel})
        Me.ClientSize = New Size(334, 180)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = cmdOK
        Me.CancelButton = cmdCancel
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub login_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtUserName.Text = UserName
        Cancelled = True
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        UserName = Trim(txtUserName.Text)
        Password = txtPassword.Text
        RememberCredential = chkRemember.Checked
        If AuthenticationMode = SPAuthenticationMode.DefaultCredentials Then AuthenticationMode = SPAuthenticationMode.NTLM
        Cancelled = False
        If chkRemember.Checked Then SaveCredential(CStr(lblConnectingTo.Tag))
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Cancelled = True
        Me.Close()
    End Sub
End Class
