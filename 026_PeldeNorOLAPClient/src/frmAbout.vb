Imports PeldeNor.OLAP.Helper

''' <summary>
''' The About box: product name, version and a link to the product page.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProduct As New Label With {.Location = New Point(16, 16), .AutoSize = True, .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold), .Text = "OLAP Statistics for Outlook"}
    Friend WithEvents lblVersion As New Label With {.Location = New Point(18, 46), .AutoSize = True}
    Friend WithEvents lnkProduct As New LinkLabel With {.Location = New Point(18, 70), .AutoSize = True, .Text = "Visit the product page"}
    Friend WithEvents cmdOK As New Button With {.Location = New Point(250, 100), .Size = New Size(80, 26), .Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "About"
        ClientSize = New Size(344, 138)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {lblProduct, lblVersion, lnkProduct, cmdOK})
        AcceptButton = cmdOK
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        lblVersion.Text = "Version " & modErrorHandling.fncAppVersion()
    End Sub

    Private Sub lnkProduct_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkProduct.LinkClicked
        mURL.ProductUrl()
    End Sub
End Class
