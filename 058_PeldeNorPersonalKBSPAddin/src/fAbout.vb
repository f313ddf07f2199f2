''' <summary>The About box: product, version and copyright of the add-in, and the product page.</summary>
Public Class fAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblInfo As New Label
    Friend WithEvents lnkProduct As New LinkLabel
    Friend WithEvents cmdOK As New Button

    Public Sub New()
        Me.Text = "About " & PRODUCTNAME
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(360, 130)
        lblInfo.SetBounds(12, 12, 336, 60)
        lblInfo.Text = PRODUCTNAME & vbCrLf & "Version " & GetType(fAbout).Assembly.GetName().Version.ToString() & vbCrLf & My.Application.Info.Copyright
        lnkProduct.SetBounds(12, 76, 250, 20)
        lnkProduct.Text = "Product page"
        cmdOK.SetBounds(272, 96, 76, 24)
        cmdOK.Text = "OK"
        cmdOK.DialogResult = DialogResult.OK
        Me.AcceptButton = cmdOK
        Me.Controls.AddRange(New Control() {lblInfo, lnkProduct, cmdOK})
    End Sub

    Private Sub lnkProduct_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProduct.LinkClicked
        subVisitProductPage()
    End Sub
End Class
