Partial Public Class AddinModule

    ''' <summary>
    ''' A folder switch changes what the ribbon offers (the KB lists of the folder, the draft folder's buttons).
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerFolderSwitch(sender As Object, explorer As Object)
10:     On Error Resume Next
20:     RefreshRibbonControls()
30:     Err.Clear()
    End Sub

End Class
