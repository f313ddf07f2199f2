''' <summary>
''' Shows an error report text. Cancel only hides the form. The two send buttons first hide the form
''' and then pass txtReport's text to subOpenEmail, differing only in the Boolean flag they pass.
''' </summary>
Public Class frmErrorReport

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
        subOpenEmail(txtReport.Text, False)
    End Sub

    Private Sub frmErrorReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblTitle.Text = "Personal TimeSheet Common Library"
    End Sub

    Private Sub cmdSendNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendNow.Click
        Me.Hide()
        subOpenEmail(txtReport.Text, True)
    End Sub
End Class
