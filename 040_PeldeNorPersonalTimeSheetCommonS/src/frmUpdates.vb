''' <summary>
''' Yes sets DialogResult to Yes, which closes a modal dialog. No simply closes it, leaving the
''' result as Cancel.
''' </summary>
Public Class frmUpdates

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Me.Close()
    End Sub
End Class
