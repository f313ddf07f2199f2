Imports System.Xml.Linq

''' <summary>
''' An Outlook folder whose new items are published automatically to a configured list.
''' </summary>
Public Class cMonitoredFolderData
    Public FolderPath As String = ""
    Public EntryID As String = ""
    Public StoreID As String = ""
    Public ListKey As String = ""
    Public blnActive As Boolean = True
End Class

Public Class cMonitoredFolderDataList
    Public dicList As New Dictionary(Of String, cMonitoredFolderData)

    Public Sub FromText(ByVal strText As String)
10:     On Error GoTo L0
20:     dicList.Clear()
30:     If Trim(strText & "") = "" Then Exit Sub
40:     For Each x As XElement In XElement.Parse(strText).Elements("Folder")
50:         Dim objData As New cMonitoredFolderData
60:         objData.FolderPath = CStr(x.Attribute("Path"))
70:         objData.EntryID = CStr(x.Attribute("EntryID"))
80:         objData.StoreID = CStr(x.Attribute("StoreID"))
90:         objData.ListKey = CStr(x.Attribute("ListKey"))
100:        objData.blnActive = CStr(x.Attribute("Active")) = "1"
110:        dicList(objData.EntryID) = objData
120:    Next
        Exit Sub
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "MonitoredFolderDataList.FromText")
    End Sub

    Public Function ToText() As String
10:     On Error GoTo L0
20:     Return New XElement("Folders", dicList.Values.Select(Function(d) New XElement("Folder",
            New XAttribute("Path", d.FolderPath & ""), New XAttribute("EntryID", d.EntryID & ""), New XAttribute("StoreID", d.StoreID & ""),
            New XAttribute("ListKey", d.ListKey & ""), New XAttribute("Active", IIf(d.blnActive, "1", "0"))))).ToString(SaveOptions.DisableFormatting)
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "MonitoredFolderDataList.ToText")
        Return ""
    End Function
End Class
