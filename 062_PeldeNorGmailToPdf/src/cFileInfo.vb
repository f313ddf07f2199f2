''' <summary>
''' A local file dropped into the basket (fMain.LoadDraggedFilesToListView), as the FileToPDF helper
''' (081) records a queued file.
''' </summary>
Public Class cFileInfo
    Public SourceFile As String = ""
End Class
