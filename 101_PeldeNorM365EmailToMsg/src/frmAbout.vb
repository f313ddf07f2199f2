''' <summary>
''' About box of the M365 Email to MSG Converter: product, version, edition and company.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblProduct As New Label With {.AutoSize = True, .Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)}
    Friend WithEvents lblVersion As New Label With {.AutoSize = True}
    Friend WithEvents lblEdition As New Label With {.AutoSize = True}
    Friend WithEvents lblCompany As New Label With {.AutoSize = True, .Text = "(c) " & COMPANY_NAME}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}

    Public Sub New()
        lblProduct.Location = New Point(12, 12)
        lblVersion.Location = New Point(12, 38)
        lblEdition.Location = New Point(12, 60)
        lblCompany.Location = New Point(12, 82)
        cmdOK.SetBounds(232, 110, 90, 28)
        Me.Controls.AddRange(New Control() {lblProduct, lblVersion, lblEdition, lblCompany, cmdOK})
        Me.ClientSize = New Size(334, 150)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.AcceptButton = cmdOK
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "About " & TOOLBARNAME
    End Sub

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo L0
20:     lblProduct.Text = APP_TITLE
30:     lblVersion.Text = "Version " & fncAppVersion()
40:     If blnRegistered Then
50:         lblEdition.Text = "REGISTERED EDITION - " & strRegisteredEmail
60:     ElseIf blnEval Then
70:         lblEdition.Text = "TRIAL EDITION (" & intRemainingdays & " days remaining)"
80:     Else
90:         lblEdition.Text = "TRIAL EDITION (expired)"
100:    End If
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "frmAbout.frmAbout_Load")
    End Sub
End Class
