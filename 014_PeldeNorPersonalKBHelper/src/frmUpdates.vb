''' <summary>
''' Shows a yes/no dialog. Yes closes it with DialogResult.Yes for the caller, No simply closes it,
''' and loading turns off TopMost so the dialog can fall behind other windows.
''' </summary>
Public Class frmUpdates
    Private Sub cmdYes_Click(sender As Object, e As EventArgs) Handles cmdYes.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(sender As Object, e As EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub

    Private Sub frmUpdates_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.TopMost = False
    End Sub
End Class
