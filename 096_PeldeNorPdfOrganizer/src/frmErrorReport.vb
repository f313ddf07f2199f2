''' <summary>
''' Shows an error report built by mErrorHandling.subGlobalErrorHandler. It hides rather than
''' closes, so the one instance held by mErrorHandling can be shown again.
''' </summary>
Public Class frmErrorReport

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenEmail.Click
        Me.Hide()
        subOpenEmail(Me.txtReport.Text)
    End Sub

    Private Sub frmErrorReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = False
    End Sub

End Class
