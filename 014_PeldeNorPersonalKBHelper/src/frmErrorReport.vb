''' <summary>
''' Shows an error report in a dialog with a fixed title. Cancel only hides it, while the email
''' button hides it and then passes the report text to modErrorHandling.subOpenEmail.
''' </summary>
Public Class frmErrorReport

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Hide keeps the form instance alive instead of disposing it.
        Me.Hide()
    End Sub

    Private Sub cmdOpenEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenEmail.Click
        Me.Hide()
        modErrorHandling.subOpenEmail(txtReport.Text, True)
    End Sub

    Private Sub frmErrorReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lblTitle.Text = "Personal Knowledgebase Add-in"

        Me.TopMost = False

    End Sub
End Class
