''' <summary>
''' One Outlook folder whose items are put out as MSG files automatically: when they arrive
''' (intDays = 0) or once they are older than intDays days.
''' </summary>
Public Class cMonitoredFolder
    Public EntryID As String = ""
    Public StoreID As String = ""
    Public FolderPath As String = ""
    Public intDays As Integer = 0
End Class

''' <summary>
''' The monitored folders by Outlook folder path, kept in the registry value strMonitoredFolders as
''' XML (ToText / FromText).
''' </summary>
Public Class cMonitoredFolders
    Public dicList As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Function ToText() As String
10:     On Error GoTo L0
20:     Dim xRoot As New XElement("MonitoredFolders")
30:     For Each objFolder As cMonitoredFolder In dicList.Values
40:         xRoot.Add(New XElement("Folder", New XAttribute("EntryID", objFolder.EntryID), New XAttribute("StoreID", objFolder.StoreID),
                                   New XAttribute("FolderPath", objFolder.FolderPath), New XAttribute("Days", objFolder.intDays)))
50:     Next
60:     Return xRoot.ToString(SaveOptions.DisableFormatting)
L0:
70:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cMonitoredFolders.ToText")
    End Function

    ''' <summary>Replaces the list with the folders of the text; empty or unreadable text gives an empty list.</summary>
    Public Sub FromText(ByVal strText As String)
10:     On Error GoTo L0
20:     dicList.Clear()
30:     If Trim(strText) = "" Then Exit Sub
40:     For Each xFolder In XElement.Parse(strText).Elements("Folder")
50:         Dim objFolder As New cMonitoredFolder
60:         objFolder.EntryID = CStr(xFolder.Attribute("EntryID"))
70:         objFolder.StoreID = CStr(xFolder.Attribute("StoreID"))
80:         objFolder.FolderPath = CStr(xFolder.Attribute("FolderPath"))
90:         objFolder.intDays = CInt(xFolder.Attribute("Days"))
100:        dicList(objFolder.FolderPath) = objFolder
110:    Next
120:    Exit Sub
L0:
130:    dicList.Clear()
140:    Err.Clear()
    End Sub
End Class
