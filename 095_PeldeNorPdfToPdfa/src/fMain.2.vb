''' <summary>
''' The queue's context-menu items "Move Up/Down in the Queue": the selected file changes places
''' with its neighbour, so the files are converted in the order shown.
''' </summary>
Partial Public Class fMain

    Private Sub MoveUpInTheQueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveUpInTheQueueToolStripMenuItem.Click
        MoveSelectedFile(-1)
    End Sub

    Private Sub MoveDownInTheQueueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoveDownInTheQueueToolStripMenuItem.Click
        MoveSelectedFile(1)
    End Sub

    ''' <summary>Moves the one selected row by intStep (-1 up, 1 down); the top or bottom row stays.</summary>
    Friend Sub MoveSelectedFile(ByVal intStep As Integer)
10:     On Error GoTo L0
20:     If lvFiles.SelectedItems.Count <> 1 Then Exit Sub
30:     Dim objItem As ListViewItem = lvFiles.SelectedItems(0)
40:     Dim intNewIndex As Integer = objItem.Index + intStep
50:     If intNewIndex < 0 OrElse intNewIndex >= lvFiles.Items.Count Then Exit Sub
60:     lvFiles.ListViewItemSorter = Nothing
70:     lvFiles.Items.Remove(objItem)
80:     lvFiles.Items.Insert(intNewIndex, objItem)
90:     objItem.Selected = True
100:    objItem.Focused = True
110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl, "fMain.MoveSelectedFile")
    End Sub
End Class
