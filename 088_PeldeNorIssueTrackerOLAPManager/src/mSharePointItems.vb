Imports PeldeNor.IssueTrackerHelper

''' <summary>
''' Reads the tickets of one configured list for the statistics database (absent from the first
''' commit; GetDataToDB calls it).
''' </summary>
Module mSharePointItems

    ''' <summary>
    ''' Every item of the connection's list with the given internal fields, as search rows keyed by
    ''' the item ID; the calculated durations are added (OLAP mode). The rows are read through
    ''' objSelectedConfigureList's mappings. Nothing when the list cannot be read.
    ''' </summary>
    Public Function fncReturnSharePointListItems(ByVal objConnection As cSharePointConnection, ByVal lstFields As List(Of String)) As Dictionary(Of String, cSearchData)
10:     On Error GoTo subError
20:     Dim blnAuthenticated As Boolean = False
30:     Dim colItems As IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
40:     Dim dicResult As New Dictionary(Of String, cSearchData)
50:     colItems = objConnection.GetListItems(lstFields, GetAllItemQueryCAML(), blnAuthenticated)
60:     If colItems Is Nothing Then Return Nothing
70:     For Each objListItem As Microsoft.SharePoint.Client.ListItem In colItems
80:         Dim objData As New cSearchData
90:         objData.FromSharePointListItem(objListItem, False, True)
            ' Only the fields asked for stay in the row (the query's view fields), so every value
            ' read has its column in tblTable.
95:         For Each strKey As String In objData.dicList.Keys.ToList()
96:             If objSelectedConfigureList.Mappings.dicList.ContainsKey(strKey) AndAlso Not lstFields.Contains(objSelectedConfigureList.Mappings.dicList(strKey).SharePointField) Then objData.dicList.Remove(strKey)
97:         Next
100:        dicResult(CStr(objListItem.Id)) = objData
110:    Next
120:    Return dicResult
subError:
130:    subGlobalErrorHandler(Err, Erl, "mSharePointItems.fncReturnSharePointListItems", "")
        Return Nothing
    End Function

End Module
