Imports Microsoft.SharePoint.Client

''' <summary>Reads the tickets of the selected list for the cube (049 has no such call).</summary>
Public Module mSharePointItems

    ''' <summary>
    ''' The items of objSelectedConfigureList that the CAML query returns, with the given view
    ''' fields, keyed by item ID; Nothing when the list cannot be reached.
    ''' </summary>
    Public Function fncReturnSharePointListItems(ByVal lstFields As List(Of String), ByVal strQueryXML As String, ByVal blnNoCalculatedFields As Boolean, ByVal blnOLAP As Boolean) As Dictionary(Of String, cSearchData)
10:     On Error GoTo subError
20:     Dim blnAuthenticated As Boolean = False
30:     Dim objConnection As cSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.ConfigureList)
40:     If objConnection Is Nothing Then Return Nothing
50:     Dim colItems As IEnumerable(Of ListItem) = objConnection.GetListItems(lstFields, strQueryXML, blnAuthenticated)
60:     If colItems Is Nothing Then Return Nothing
70:     Dim dicResult As New Dictionary(Of String, cSearchData)
80:     For Each objListItem As ListItem In colItems
90:         Dim objData As New cSearchData
100:        objData.FromSharePointListItem(objListItem, blnNoCalculatedFields, blnOLAP)
110:        dicResult(CStr(objListItem.Id)) = objData
120:    Next
130:    Return dicResult
subError:
140:    subGlobalErrorHandler(Err, Erl, "mSharePointItems.fncReturnSharePointListItems", "")
        Return Nothing
    End Function

End Module
