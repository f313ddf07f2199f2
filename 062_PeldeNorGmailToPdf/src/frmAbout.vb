''' <summary>
''' The About box of the Gmail to PDF Converter (as the Gmail to PST Converter, 025, has it): product, version, edition (with the trial days
''' left) and the product website.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Private lblProduct As New Label
    Private lblVersion As New Label
    Private lblEdition As New Label
    Private WithEvents lnkWebsite As New LinkLabel
    Private WithEvents cmdOK As New Button

    Public Sub New()
        Me.Text = "About - " & TOOLBARNAME
        Me.ClientSize = New Size(360, 170)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        lblProduct.SetBounds(16, 16, 328, 22) : lblProduct.Font = New Font(Me.Font, FontStyle.Bold)
        lblVersion.SetBounds(16, 44, 328, 20)
        lblEdition.SetBounds(16, 68, 328, 20)
        lnkWebsite.SetBounds(16, 96, 328, 20) : lnkWebsite.Text = "Product website"
        cmdOK.SetBounds(264, 130, 80, 28) : cmdOK.Text = "OK" : cmdOK.DialogResult = DialogResult.OK
        Me.AcceptButton = cmdOK
        Me.Controls.AddRange(New Control() {lblProduct, lblVersion, lblEdition, lnkWebsite, cmdOK})
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblProduct.Text = APP_TITLE
30:     lblVersion.Text = "Version " & fncAppVersion() & IIf(Environment.Is64BitProcess, " (64-bit)", " (32-bit)")
40:     If blnRegistered Then
50:         lblEdition.Text = LANG_REGISTERED_EDITION & IIf(strRegisteredEmail & "" <> "", " - " & strRegisteredEmail, "")
60:     Else
70:         lblEdition.Text = LANG_FREE_EDITION & " (" & intRemainingdays & " days remaining)"
80:     End If
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmAbout.frmAbout_Load")
    End Sub

    Private Sub lnkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkWebsite.LinkClicked
        ProductUrl()
    End Sub
End Class
