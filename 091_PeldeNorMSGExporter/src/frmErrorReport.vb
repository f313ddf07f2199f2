''' <summary>
''' Shows the report of an exception (subGlobalErrorHandler) and offers to send it to support as an
''' e-mail through Outlook (subOpenEmail).
''' </summary>
Public Class frmErrorReport
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblTitle As New Label
    Friend WithEvents lblBuild As New Label
    Friend WithEvents lblDescription As New Label
    Friend WithEvents txtReport As New TextBox
    Friend WithEvents cmdOpenEmail As New Button
    Friend WithEvents cmdClose As New Button

    Sub New()
        Me.Text = APP_TITLE
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(520, 360)
        lblTitle.SetBounds(10, 8, 500, 20)
        lblTitle.Font = New Font(Me.Font, FontStyle.Bold)
        lblBuild.SetBounds(10, 30, 500, 18)
        lblDescription.SetBounds(10, 50, 500, 48)
        lblDescription.Text = CONST_EXCEPTION_DESCRIPTION
        txtReport.SetBounds(10, 100, 500, 210)
        txtReport.Multiline = True
        txtReport.ReadOnly = True
        txtReport.ScrollBars = ScrollBars.Vertical
        cmdOpenEmail.SetBounds(300, 320, 100, 28)
        cmdOpenEmail.Text = CONST_OPEN_EMAIL
        cmdClose.SetBounds(410, 320, 100, 28)
        cmdClose.Text = LNGCLOSE
        cmdClose.DialogResult = DialogResult.Cancel
        Me.CancelButton = cmdClose
        Me.Controls.AddRange(New Control() {lblTitle, lblBuild, lblDescription, txtReport, cmdOpenEmail, cmdClose})
    End Sub

    Private Sub cmdOpenEmail_Click(sender As Object, e As EventArgs) Handles cmdOpenEmail.Click
        subOpenEmail(txtReport.Text)
        Me.Close()
    End Sub
End Class
