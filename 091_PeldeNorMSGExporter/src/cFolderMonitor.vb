Imports Outlook = Microsoft.Office.Interop.Outlook
''' <summary>
''' Watches one monitored Outlook folder set to "output when received": each item added to the
''' folder is saved as a MSG file in the folder's MSG file folder.
''' </summary>
Public Class cFolderMonitor
    Public objMonitoredFolder As cMonitoredFolder
    Public WithEvents objItems As Outlook.Items

    Private Sub objItems_ItemAdd(ByVal Item As Object) Handles objItems.ItemAdd
10:     On Error GoTo L0
20:     Dim strOutputFolder As String
30:     strOutputFolder = GetAttachmentFolderPathSetByUser(ounCurrNameSpace.GetFolderFromID(objMonitoredFolder.EntryID, objMonitoredFolder.StoreID))
40:     If strOutputFolder <> "" Then
50:         ProcessEmail(Item, False, strOutputFolder, True, False)
60:     End If
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cFolderMonitor.objItems_ItemAdd")
    End Sub
End Class
