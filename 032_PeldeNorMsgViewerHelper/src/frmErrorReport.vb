''' <summary>
''' The MSG Viewer's error report window: the report text, and a button that drafts it as an email
''' to the support address (mErrorHandling.subOpenEmail).
''' </summary>
Public Class frmErrorReport
    Inherits System.Windows.Forms.Form
    Friend WithEvents lblTitle As New Label With {.Location = New Point(12, 10), .Size = New Size(460, 22), .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)}
    Friend WithEvents lblBuild As New Label With {.Location = New Point(12, 34), .Size = New Size(460, 18)}
    Friend WithEvents txtReport As New TextBox With {.Location = New Point(12, 58), .Size = New Size(460, 180), .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Friend WithEvents cmdOpenEmail As New Button With {.Location = New Point(236, 248), .Size = New Size(140, 28), .Text = "Send Error Report..."}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(382, 248), .Size = New Size(90, 28), .Text = "Close", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Error Report"
        Me.ClientSize = New Size(484, 288)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Controls.AddRange(New Control() {lblTitle, lblBuild, txtReport, cmdOpenEmail, cmdCancel})
        Me.CancelButton = cmdCancel
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Hides without disposing, so the same window is shown again for the next report.
        Me.Hide()
    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenEmail.Click
        Me.Hide()
        subOpenEmail(txtReport.Text)
    End Sub
End Class
