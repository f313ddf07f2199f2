''' <summary>
''' The team knowledge base's work on its SharePoint KB lists: the connection to the configured
''' list in use (objSelectedConfigureList), item checks and removal, and the attachments of an
''' Outlook item gathered for upload. The list access itself is the team tracker's connection (049).
''' </summary>
Public Module mSharePoint

    ''' <summary>What ToSharePoint does with the KB: create a new item or update the existing one.</summary>
    Public Enum SharePointActionMode
        NewLisItem = 0
        Create = 0
        UpdateListItem = 1
        ValidateOnly = 1
    End Enum

    ''' <summary>
    ''' Points objSharePoint at the configured list in use; Nothing when no list is selected or the
    ''' list cannot be reached.
    ''' </summary>
    Public Function ConnectToSharePointListCommonCode(Optional ByVal blnShowMessage As Boolean = False) As cSharePointConnection
        On Error GoTo ErrorHandler
10:     If objSelectedConfigureList Is Nothing Then Return Nothing
20:     objSharePoint = PeldeNor.TeamIssueTrackerHelper.mSharePoint.ConnectToSharePointListCommonCode(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName, objSelectedConfigureList.ListGUID, blnShowMessage)
30:     Return objSharePoint
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ConnectToSharePointListCommonCode", "")
        Return Nothing
    End Function

    ''' <summary>True when the list in use holds an item of that ID.</summary>
    Public Function ItemIDExistsInSharePointList(ByVal intItemID As Integer) As Boolean
        On Error GoTo ErrorHandler
        Dim blnAuthenticated As Boolean
10:     If ConnectToSharePointListCommonCode() Is Nothing Then Return False
20:     Dim colItems = objSharePoint.GetListItems(New List(Of String) From {"ID"}, "<Query><Where><Eq><FieldRef Name='ID' /><Value Type='Counter'>" & intItemID & "</Value></Eq></Where></Query>", blnAuthenticated)
30:     If colItems Is Nothing Then Return False
40:     Return colItems.Count > 0
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.ItemIDExistsInSharePointList", CStr(intItemID))
        Return False
    End Function

    ''' <summary>Deletes the item from the list in use.</summary>
    Public Function DeleteItemFromSharePoint(ByVal intItemID As Integer) As Boolean
        On Error GoTo ErrorHandler
10:     If ConnectToSharePointListCommonCode() Is Nothing Then Return False
20:     Return objSharePoint.DeleteListItem(intItemID)
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.DeleteItemFromSharePoint", CStr(intItemID))
        Return False
    End Function

    ''' <summary>
    ''' Saves each attachment of the Outlook item to a temp folder and lists it (name, path, content
    ''' ID, size) for upload; on an existing KB the attachments already listed are left as they are.
    ''' </summary>
    Public Sub CopyAttachmentsToTicket(ByVal objItem As Object, ByRef dicAttachments As Dictionary(Of String, cNameValuePair), ByVal blnExistingTicket As Boolean)
        On Error GoTo ErrorHandler
        Dim strFolder As String
        Dim objAttachments As Object
        Dim intCount As Integer
10:     If dicAttachments Is Nothing Then dicAttachments = New Dictionary(Of String, cNameValuePair)
20:     objAttachments = objItem.Attachments
30:     intCount = objAttachments.Count
40:     If intCount = 0 Then Exit Sub
50:     strFolder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
60:     IO.Directory.CreateDirectory(strFolder)
70:     For i As Integer = 1 To intCount
80:         Dim objAtt As Object = objAttachments.Item(i)
90:         Dim strName As String = getSharePointFriendlyFileName(CStr(objAtt.FileName & ""))
100:        If strName = "" Then strName = "attachment" & i
110:        If blnExistingTicket AndAlso dicAttachments.ContainsKey(LCase(strName)) Then Continue For
120:        Dim strPath As String = IO.Path.Combine(strFolder, strName)
130:        objAtt.SaveAsFile(strPath)
140:        Dim objPair As New cNameValuePair With {.FieldName = strName, .FieldValue = strPath}
150:        dicAttachments(LCase(strName)) = objPair
160:    Next
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.CopyAttachmentsToTicket", "")
    End Sub

    ''' <summary>Opens the item's display form of that list in the browser.</summary>
    Public Sub OpenSharePointItemIDInWebBrowser(ByVal intItemID As Integer, ByVal strSiteURL As String, ByVal strListName As String)
        On Error GoTo ErrorHandler
10:     Process.Start(fncClearEndSlash(strSiteURL) & "/Lists/" & Replace(strListName, " ", "%20") & "/DispForm.aspx?ID=" & intItemID)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "mSharePoint.OpenSharePointItemIDInWebBrowser", CStr(intItemID))
    End Sub

    ''' <summary>The SharePoint column mapped to an Outlook-side field of the list in use (or a built-in column).</summary>
    Public Function GetSharePointFieldName(ByVal strOutlookField As String) As String
        PeldeNor.TeamIssueTrackerHelper.mVariables.objSelectedConfigureList = objSelectedConfigureList
        Return PeldeNor.TeamIssueTrackerHelper.mSharePoint.GetSharePointFieldName(strOutlookField)
    End Function

    ''' <summary>The display names held in a person field's value.</summary>
    Public Function GetUsersFromSharePointFieldValue(ByVal objValue As Object) As String
        Return PeldeNor.TeamIssueTrackerHelper.mSharePoint.GetUsersFromSharePointFieldValue(objValue)
    End Function

    ''' <summary>One CAML comparison of a search condition (the team tracker's query builder).</summary>
    Public Function getQueryXMLLogicalOperator(ByVal strFieldName As String, ByVal strValue As String, ByVal strValueType As String, ByVal strOperator As String, ByVal blnCurrentUser As Boolean) As String
        Return PeldeNor.TeamIssueTrackerHelper.mSharePoint.getQueryXMLLogicalOperator(strFieldName, strValue, strValueType, strOperator, blnCurrentUser)
    End Function

    ''' <summary>One CAML date comparison of a search condition.</summary>
    Public Function getQueryXMLLogicalOperatorDate(ByVal strFieldName As String, ByVal dtValue As Object, ByVal strOperator As String, ByVal blnIncludeTime As Boolean) As String
        Return PeldeNor.TeamIssueTrackerHelper.mSharePoint.getQueryXMLLogicalOperatorDate(strFieldName, dtValue, strOperator, blnIncludeTime)
    End Function

    ''' <summary>
    ''' The items of the list in use that the CAML query selects, each read into a search row
    ''' (keyed by item ID); Nothing when the list cannot be reached.
    ''' </summary>
    Public Function fncReturnSharePointListItems(ByVal lstFields As List(Of String), ByVal strQueryXML As String, ByVal blnNoCalculatedFields As Boolean, ByVal blnOLAP As Boolean) As Dictionary(Of String, cSearchData)
10:     On Error GoTo subError
        Dim blnAuthenticated As Boolean = False
20:     If ConnectToSharePointListCommonCode() Is Nothing Then Return Nothing
30:     PeldeNor.TeamIssueTrackerHelper.mVariables.objSelectedConfigureList = objSelectedConfigureList
40:     Dim colItems As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = objSharePoint.GetListItems(lstFields, strQueryXML, blnAuthenticated)
50:     If colItems Is Nothing Then Return Nothing
60:     Dim dicResult As New Dictionary(Of String, cSearchData)
70:     For Each objListItem As Microsoft.SharePoint.Client.ListItem In colItems
80:         Dim objData As New cSearchData
90:         objData.FromSharePointListItem(objListItem, blnNoCalculatedFields, blnOLAP)
100:        dicResult(CStr(objListItem.Id)) = objData
110:    Next
120:    Return dicResult
subError:
130:    subGlobalErrorHandler(Err, Erl, "mSharePoint.fncReturnSharePointListItems", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Marks the KB of that ID in the list in use not ready for use (blnNotReady True, as the
    ''' search window's Not Ready passes it) or ready (False): the column mapped to NotReadyForUse
    ''' is set to blnNotReady.
    ''' </summary>
    Public Function MarkKBAsReady(ByVal intItemID As Integer, ByVal blnNotReady As Boolean) As Boolean
10:     On Error GoTo subError
        Dim dicFields As New Dictionary(Of String, PeldeNor.TeamIssueTrackerHelper.cNameValuePair)
        Dim strField As String
20:     If ConnectToSharePointListCommonCode() Is Nothing Then Return False
30:     strField = GetSharePointFieldName("NotReadyForUse")
40:     If strField = "" Then Return False
50:     dicFields(strField) = New PeldeNor.TeamIssueTrackerHelper.cNameValuePair With {.FieldName = strField, .FieldValue = blnNotReady}
60:     Return objSharePoint.UpdateListItem(intItemID, dicFields)
subError:
70:     subGlobalErrorHandler(Err, Erl, "mSharePoint.MarkKBAsReady", CStr(intItemID))
        Return False
    End Function

    ''' <summary>True for the columns every list has (ID, Created, Modified, Author, Editor, Attachments).</summary>
    Public Function IsSharePointDefaultFields(ByVal FieldName As String) As Boolean
        Select Case FieldName
            Case "ID", "Created", "Modified", "Author", "Editor", "Attachments"
                Return True
        End Select
        Return False
    End Function

End Module
