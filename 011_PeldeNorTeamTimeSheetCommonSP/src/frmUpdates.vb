''' <summary>
''' Yes/no prompt where Yes returns DialogResult.Yes when the form is shown modally, while No just
''' closes the form.
''' </summary>
Public Class frmUpdates

    Private Sub cmdYes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdYes.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub
End Class
