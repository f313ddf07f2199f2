''' <summary>
''' Yes/no prompt: Yes sets DialogResult.Yes, closing a modal form, while No closes it so ShowDialog
''' returns Cancel.
''' </summary>
Public Class frmUpdates

    Private Sub cmdYes_Click(sender As Object, e As EventArgs) Handles cmdYes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(sender As Object, e As EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub

    Private Sub frmUpdates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub
End Class
