Partial Public Class cMonitoredFolderData
    ''' <summary>What is done with a mail of the monitored folder (the grid's 9th column).</summary>
    Public ActionMode As String = ""
End Class
