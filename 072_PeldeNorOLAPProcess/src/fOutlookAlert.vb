''' <summary>
''' The export's progress window: a message, a progress bar over the items read and a Cancel
''' button that stops the reading (the items read so far are still exported).
''' </summary>
Public Class fOutlookAlert
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblMessage As New Label With {.Location = New Point(12, 12), .Size = New Size(376, 40)}
    Friend WithEvents pb As New ProgressBar With {.Location = New Point(12, 58), .Size = New Size(376, 18), .Visible = False}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(308, 84), .Size = New Size(80, 26), .Text = "Cancel"}

    Public Sub New()
        Text = "OLAP Statistics for Outlook"
        ClientSize = New Size(400, 120)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False : MinimizeBox = False : ControlBox = False
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = True
        Controls.AddRange(New Control() {lblMessage, pb, cmdCancel})
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        mExportToDB.blnCancelProcessing = True
        cmdCancel.Enabled = False
        lblMessage.Text = "Cancelling..."
    End Sub
End Class
