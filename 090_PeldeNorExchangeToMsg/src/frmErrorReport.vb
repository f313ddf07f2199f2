''' <summary>
''' The error report window that mErrorHandling.subGlobalErrorHandler fills (title, build, report).
''' The report is also written to standard error; with no window of the program open (a run without
''' its screens) it goes there only, so a run without a user does not wait on it.
''' </summary>
Public Class frmErrorReport
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitle As New Label With {.Font = New Font("Microsoft Sans Serif", 12.0!), .AutoSize = False}
    Friend WithEvents lblBuild As New Label With {.AutoSize = False}
    Friend WithEvents txtReport As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents cmdEmail As New Button With {.Text = "Send by E-mail"}
    Friend WithEvents cmdClose As New Button With {.Text = "Close"}

    Public Sub New()
        lblTitle.SetBounds(12, 12, 460, 24)
        lblBuild.SetBounds(12, 40, 460, 18)
        txtReport.SetBounds(12, 64, 460, 200)
        cmdEmail.SetBounds(260, 274, 120, 28)
        cmdClose.SetBounds(392, 274, 80, 28)
        Me.Controls.AddRange(New Control() {lblTitle, lblBuild, txtReport, cmdEmail, cmdClose})
        Me.ClientSize = New Size(484, 314)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Error Report"
        Me.AcceptButton = cmdClose
    End Sub

    Public Shadows Function ShowDialog() As DialogResult
        Console.Error.WriteLine(txtReport.Text)
        If Application.OpenForms.Count = 0 Then Return DialogResult.None
        Return MyBase.ShowDialog()
    End Function

    Private Sub cmdEmail_Click(sender As Object, e As EventArgs) Handles cmdEmail.Click
        subOpenEmail(txtReport.Text)
    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
