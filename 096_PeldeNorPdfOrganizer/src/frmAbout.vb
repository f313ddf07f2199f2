''' <summary>Product name, version, licence state and links.</summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Private lblTitle As New Label With {.Location = New Point(12, 12), .Size = New Size(360, 24), .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)}
    Private lblVersion As New Label With {.Location = New Point(12, 42), .Size = New Size(360, 18)}
    Private lblEdition As New Label With {.Location = New Point(12, 62), .Size = New Size(360, 18)}
    Private WithEvents lnkWebsite As New LinkLabel With {.Text = "Product website", .Location = New Point(12, 90), .AutoSize = True}
    Private WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(297, 115), .Size = New Size(75, 26), .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Text = "About " & APP_TITLE
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(385, 152)
        Me.AcceptButton = cmdOK
        Me.Controls.AddRange(New Control() {lblTitle, lblVersion, lblEdition, lnkWebsite, cmdOK})
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblTitle.Text = APP_TITLE
        lblVersion.Text = "Version " & fncAppVersion()
        lblEdition.Text = If(mLicense.blnRegistered, LANG_REGISTERED_EDITION, LANG_FREE_EDITION)
    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        ProductUrl()
    End Sub
End Class
