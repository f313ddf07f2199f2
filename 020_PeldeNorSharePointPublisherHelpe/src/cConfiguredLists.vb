Imports System.Xml.Linq

''' <summary>
''' One SharePoint list the user publishes to: its site and list, the Outlook folder it belongs to
''' (folder lists) or the item type (common lists), and the field mapping from Outlook fields to
''' list columns.
''' </summary>
Public Class cConfiguredList
    Public ListName As String = ""
    Public ListSiteURL As String = ""
    Public ListGUID As String = ""
    Public EntryID As String = ""
    Public StoreID As String = ""
    Public strFolderPath As String = ""
    Public blnFolderSpecific As Boolean = False
    Public ItemType As Integer = 0
    ''' <summary>
    ''' List column (internal name) to Outlook field name, e.g. "Title" to "Subject".
    ''' </summary>
    Public dicMappings As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The key the list is kept under: GetKeyNameFolder for a folder list, GetKeyName for a
    ''' common list.
    ''' </summary>
    Public Function GetKey() As String
        If blnFolderSpecific Then Return GetKeyNameFolder(EntryID, ListSiteURL, ListName)
        Return GetKeyName(ListSiteURL, ListName)
    End Function

    Friend Function ToXml() As XElement
        Return New XElement("List",
            New XAttribute("ListName", ListName & ""), New XAttribute("ListSiteURL", ListSiteURL & ""),
            New XAttribute("ListGUID", ListGUID & ""), New XAttribute("EntryID", EntryID & ""),
            New XAttribute("StoreID", StoreID & ""), New XAttribute("FolderPath", strFolderPath & ""),
            New XAttribute("FolderSpecific", IIf(blnFolderSpecific, "1", "0")), New XAttribute("ItemType", ItemType),
            dicMappings.Select(Function(kv) New XElement("Map", New XAttribute("SharePoint", kv.Key), New XAttribute("Outlook", kv.Value))))
    End Function

    Friend Shared Function FromXml(ByVal x As XElement) As cConfiguredList
        Dim objList As New cConfiguredList
        With objList
            .ListName = CStr(x.Attribute("ListName"))
            .ListSiteURL = CStr(x.Attribute("ListSiteURL"))
            .ListGUID = CStr(x.Attribute("ListGUID"))
            .EntryID = CStr(x.Attribute("EntryID"))
            .StoreID = CStr(x.Attribute("StoreID"))
            .strFolderPath = CStr(x.Attribute("FolderPath"))
            .blnFolderSpecific = CStr(x.Attribute("FolderSpecific")) = "1"
            .ItemType = CInt(Val(CStr(x.Attribute("ItemType"))))
            For Each xm As XElement In x.Elements("Map")
                .dicMappings(CStr(xm.Attribute("SharePoint"))) = CStr(xm.Attribute("Outlook"))
            Next
        End With
        Return objList
    End Function
End Class

''' <summary>
''' The configured lists of one kind, kept as text in a field of the team settings item and in the
''' registry.
''' </summary>
Public Class cConfiguredLists
    Public DicList As New Dictionary(Of String, cConfiguredList)
    ''' <summary>
    ''' True for the collection of folder lists: each list read is marked folder-specific.
    ''' </summary>
    Public blnFolderOnlyMode As Boolean = False

    Public Sub Add(ByVal objList As cConfiguredList)
        If blnFolderOnlyMode Then objList.blnFolderSpecific = True
        DicList(objList.GetKey) = objList
    End Sub

    ''' <summary>
    ''' Reads the text ToStringValues wrote; a text that cannot be read leaves the collection empty.
    ''' </summary>
    Public Sub FromString(ByVal strValues As String)
10:     On Error GoTo L0
20:     DicList.Clear()
30:     If Trim(strValues & "") = "" Then Exit Sub
40:     For Each x As XElement In XElement.Parse(strValues).Elements("List")
50:         Add(cConfiguredList.FromXml(x))
60:     Next
        Exit Sub
L0:
70:     Call subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.FromString")
    End Sub

    Public Function ToStringValues() As String
10:     On Error GoTo L0
20:     Return New XElement("Lists", DicList.Values.Select(Function(l) l.ToXml)).ToString(SaveOptions.DisableFormatting)
L0:
30:     Call subGlobalErrorHandler(Err, Erl(), "ConfiguredLists.ToStringValues")
        Return ""
    End Function
End Class
