''' <summary>
''' The converter's error report: mErrorHandling fills the title, build and report text and shows it
''' modally; the user may draft it as an e-mail (mErrorHandling.subOpenEmail) or close it.
''' </summary>
Public Class frmErrorReport

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Hidden, not disposed: the module reuses the one form for every report.
        Me.Hide()
    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenEmail.Click
        Me.Hide()
        mErrorHandling.subOpenEmail(txtReport.Text)
    End Sub

End Class
