' Shows an error report that the user can dismiss or pass to subOpenEmail. Both buttons hide
' rather than close the form, so its instance and text remain.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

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
