Imports Microsoft.SharePoint.Client

''' <summary>
''' One SharePoint list (ServerPath, ListName or ListGUID) and the work done on it through the
''' team's cCSOM: settings item, items, fields, attachments, new sites and lists.
''' </summary>
Public Class cSharePointConnection

    Public ServerPath As String = ""
    Public ListName As String = ""
    ''' <summary>When set, it chooses the list before ListName.</summary>
    Public ListGUID As String = ""

    Private objCSOM As New cCSOM

    ''' <summary>A new connection points at the team settings list of the data source the user chose (objMySettings).</summary>
    Public Sub New()
        If objMySettings Is Nothing Then Exit Sub
        ServerPath = objMySettings.SharePointSettingsSiteURL
        ListName = mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST
        ListGUID = objMySettings.SettingsListGUID
    End Sub

    Private Function ListGUIDorName() As String
        If Trim(ListGUID & "") <> "" Then Return Replace(Replace(ListGUID, "{", ""), "}", "")
        Return ListName
    End Function

    ''' <summary>True when the site signs in and has the settings list.</summary>
    Public Function SettingsListExists() As Boolean
10:     On Error GoTo L0
        Dim blnAuthenticated As Boolean
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.GetList(mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST, blnAuthenticated) IsNot Nothing
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.SettingsListExists", ServerPath)
        Return False
    End Function

    ''' <summary>The team settings item (the list and item are made in admin mode when absent).</summary>
    Public Function GetSettingsFromSP(ByRef blnAuthenticated As Boolean, ByRef dtCreated As Date) As ListItem
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return Nothing
        ' In admin mode a site without the settings list gets it first (with its strTPS columns);
        ' cCSOM then finds it and makes the settings item.
25:     If mCommonCodes.AdminMode() AndAlso Not SettingsListExists() Then
26:         If objCSOM.AddList(mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST, mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST_DESCRIPTION, ListTemplateType.GenericList) Then
27:             objCSOM.UpdateList(mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST, mSharePoint.GetAddSettingsFieldsXML())
28:         End If
29:     End If
30:     Return objCSOM.GetSettingsFromSP(blnAuthenticated, dtCreated)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.GetSettingsFromSP", ServerPath)
        Return Nothing
    End Function

    ''' <summary>Writes the columns of dicFields to the team settings item.</summary>
    Public Function UpdateSettingsDataSP(ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.UpdateSettingsDataSP(mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST, dicFields)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.UpdateSettingsDataSP", ServerPath)
        Return False
    End Function

    ''' <summary>The sites under ServerPath and their lists (of intListType; 0 all).</summary>
    Public Function GetWebSite(Optional ByRef dicSubSites As Dictionary(Of String, cField) = Nothing, Optional ByRef dicLists As Dictionary(Of String, cField) = Nothing, Optional ByVal blnAddParentSite As Boolean = True, Optional ByRef webGUID As String = "", Optional ByVal intListType As Integer = 0) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.GetWebSite(ServerPath, dicSubSites, dicLists, blnAddParentSite, intListType)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.GetWebSite", ServerPath)
        Return False
    End Function

    ''' <summary>The visible, writable columns of the list keyed by internal name.</summary>
    Public Function GetListFields(ByRef blnAuthenticated As Boolean) As cSharePointFields
10:     On Error GoTo L0
        Dim lsFields As New cSharePointFields
20:     If Not objCSOM.Authenticate(ServerPath) Then Return lsFields
30:     Dim colFields As FieldCollection = objCSOM.GetListFields(ListGUIDorName, blnAuthenticated)
40:     If colFields Is Nothing Then Return lsFields
50:     For Each objField As Field In colFields
60:         If objField.Hidden Or objField.ReadOnlyField Or objField.Title = "" Then Continue For
70:         If objField.InternalName = "ContentType" Or objField.FieldTypeKind = FieldType.Computed Or objField.FieldTypeKind = FieldType.Calculated Then Continue For
80:         Dim objSPField As New cSharePointField
90:         objSPField.FromSPField(objField)
100:        If Not lsFields.dicList.ContainsKey(objField.InternalName) Then lsFields.dicList.Add(objField.InternalName, objSPField)
110:    Next
120:    Return lsFields
L0:
130:    subGlobalErrorHandler(Err, Erl, "SharePointObject.GetListFields", ServerPath)
        Return Nothing
    End Function

    Public Function GetListInfo(ByVal strListGUID As String, Optional ByVal strListName As String = "") As List
10:     On Error GoTo L0
        Dim blnAuthenticated As Boolean
20:     If Not objCSOM.Authenticate(ServerPath) Then Return Nothing
30:     If Trim(strListGUID & "") <> "" Then Return objCSOM.GetList(Replace(Replace(strListGUID, "{", ""), "}", ""), blnAuthenticated)
40:     Return objCSOM.GetList(strListName, blnAuthenticated)
L0:
50:     subGlobalErrorHandler(Err, Erl, "SharePointObject.GetListInfo", ServerPath)
        Return Nothing
    End Function

    ''' <summary>The items the CAML query (Query element) finds, with the given columns.</summary>
    Public Function GetListItems(ByVal ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean) As IEnumerable(Of ListItem)
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return Nothing
30:     Return objCSOM.GetListItems(ListGUIDorName, ViewFields, strQueryXML, blnAuthenticated)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.GetListItems", ServerPath)
        Return Nothing
    End Function

    ''' <summary>Adds the columns (Field XML texts) to the list.</summary>
    Public Function AddNewFields(ByVal objFieldsCollection As Collection) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.UpdateList(ListGUIDorName, objFieldsCollection)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.AddNewFields", ServerPath)
        Return False
    End Function

    Public Function UpdateFieldSchemaOfListBatch(ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.UpdateFieldSchemaOfListBatch(ListGUIDorName, dicFieldsToUpdate)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.UpdateFieldSchemaOfListBatch", ServerPath)
        Return False
    End Function

    Public Function AddNewListItem(ByVal dicFields As Dictionary(Of String, cNameValuePair), ByRef blnAuthenticated As Boolean) As Integer
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return 0
30:     Return objCSOM.AddNewListItem(ListGUIDorName, dicFields, blnAuthenticated)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.AddNewListItem", ServerPath)
        Return 0
    End Function

    Public Function UpdateListItem(ByVal ItemID As Integer, ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.UpdateListItems(ListGUIDorName, ItemID, dicFields)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.UpdateListItem", ServerPath)
        Return False
    End Function

    Public Function UpdateMultipleItemsInList(ByVal colItemsID As Collection, ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.UpdateMultipleItemsInList(ListGUIDorName, colItemsID, dicFields)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.UpdateMultipleItemsInList", ServerPath)
        Return False
    End Function

    Public Function DeleteListItem(ByVal ItemID As Integer) As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.DeleteListItem(ListGUIDorName, ItemID)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.DeleteListItem", ServerPath)
        Return False
    End Function

    Public Function ImportUsersFromSharePoint() As IEnumerable(Of ListItem)
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return Nothing
30:     Return objCSOM.ImportUsersFromSharePoint()
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.ImportUsersFromSharePoint", ServerPath)
        Return Nothing
    End Function

    Public Function CreateNewSite(ByVal Title As String, ByVal Description As String, ByVal SiteName As String, Optional ByVal SiteType As mSharePoint.SharePointSiteType = mSharePoint.SharePointSiteType.BlankSite, Optional ByVal blnSamePermission As Boolean = True, Optional ByRef newUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.CreateNewSite(Title, Description, SiteName, SiteType, blnSamePermission, newUrl, ErrorMessasge)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.CreateNewSite", ServerPath)
        Return False
    End Function

    Public Function CreateNewList(ByVal ListName As String, ByVal Description As String, ByVal template As ListTemplateType, Optional ByRef ListGUID As String = "", Optional ByRef DefaultViewUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
10:     On Error GoTo L0
20:     If Not objCSOM.Authenticate(ServerPath) Then Return False
30:     Return objCSOM.CreateNewList(ListName, Description, template, ListGUID, DefaultViewUrl, ErrorMessasge)
L0:
40:     subGlobalErrorHandler(Err, Erl, "SharePointObject.CreateNewList", ServerPath)
        Return False
    End Function

    ''' <summary>
    ''' Downloads the attachments of the item to strLocalPath (a new temp folder when empty) and
    ''' returns them keyed by file name; with blnDownload False only their addresses.
    ''' </summary>
    Public Function GetAttachmentsFromListItem(ByVal ItemID As Integer, ByVal blnDownload As Boolean, ByRef strLocalPath As String) As Dictionary(Of String, SharePointAttachment)
10:     On Error GoTo L0
        Dim dicFiles As New Dictionary(Of String, SharePointAttachment)(StringComparer.OrdinalIgnoreCase)
20:     If Not objCSOM.Authenticate(ServerPath) Then Return dicFiles
30:     Dim ctx As New ClientContext(fncClearEndSlash(ServerPath))
40:     Dim objList As List
50:     If Trim(ListGUID & "") <> "" Then objList = ctx.Web.Lists.GetById(New Guid(Replace(Replace(ListGUID, "{", ""), "}", ""))) Else objList = ctx.Web.Lists.GetByTitle(ListName)
60:     Dim objItem As ListItem = objList.GetItemById(ItemID)
70:     ctx.Load(objItem.AttachmentFiles)
80:     ctx.ExecuteQuery()
90:     If blnDownload AndAlso Trim(strLocalPath & "") = "" Then strLocalPath = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N"))
100:    For Each objAtt As Attachment In objItem.AttachmentFiles
110:        If objAtt.FileName = "TicketInfo.txt" Then Continue For
120:        Dim objFile As New SharePointAttachment With {.FileUrl = objAtt.ServerRelativeUrl, .ServerRelativeUrl = objAtt.ServerRelativeUrl}
130:        If blnDownload Then
140:            objFile.FileLocalPath = objCSOM.DownloadAttachmentFromListItem(objAtt.FileName, objAtt.ServerRelativeUrl)
150:            If objFile.FileLocalPath <> "" AndAlso IO.File.Exists(objFile.FileLocalPath) Then
160:                IO.Directory.CreateDirectory(strLocalPath)
170:                Dim strTarget As String = IO.Path.Combine(strLocalPath, objAtt.FileName)
180:                IO.File.Copy(objFile.FileLocalPath, strTarget, True)
190:                objFile.FileLocalPath = strTarget
200:                objFile.FileSize = CInt(New IO.FileInfo(strTarget).Length)
210:            End If
220:        End If
230:        dicFiles(objAtt.FileName) = objFile
240:    Next
250:    Return dicFiles
L0:
260:    subGlobalErrorHandler(Err, Erl, "SharePointObject.GetAttachmentsFromListItem", CStr(ItemID))
        Return dicFiles
    End Function

    ''' <summary>
    ''' The ticket's HTML with its images (the item's attachments the body names by file name or
    ''' content ID) pointing at local copies; dicAttachments gets the downloaded files and
    ''' dicTempPaths their local paths.
    ''' </summary>
    Public Function DownloadImagesFromListItem(ByVal ItemID As Integer, ByVal strHTML As String, ByRef dicAttachments As Dictionary(Of String, cNameValuePair), ByRef dicTempPaths As Dictionary(Of String, String), ByVal blnDownloadImages As Boolean) As String
10:     On Error GoTo L0
        Dim strFolder As String = ""
20:     If Not blnDownloadImages Then Return strHTML
30:     Dim dicFiles As Dictionary(Of String, SharePointAttachment) = GetAttachmentsFromListItem(ItemID, True, strFolder)
35:     If dicAttachments Is Nothing Then dicAttachments = New Dictionary(Of String, cNameValuePair)
40:     If dicTempPaths Is Nothing Then dicTempPaths = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
50:     For Each kv As KeyValuePair(Of String, SharePointAttachment) In dicFiles
60:         If Trim(kv.Value.FileLocalPath & "") = "" Then Continue For
65:         dicAttachments(LCase(kv.Key)) = New cNameValuePair With {.FieldName = kv.Key, .FieldValue = kv.Value.FileLocalPath, .ServerRelativeUrl = kv.Value.ServerRelativeUrl, .Size = kv.Value.FileSize}
70:         dicTempPaths(kv.Key) = kv.Value.FileLocalPath
80:         strHTML = Replace(strHTML, "cid:" & kv.Key, kv.Value.FileLocalPath, , , CompareMethod.Text)
90:         strHTML = Replace(strHTML, kv.Value.ServerRelativeUrl & "", kv.Value.FileLocalPath, , , CompareMethod.Text)
100:    Next
110:    Return strHTML
L0:
120:    subGlobalErrorHandler(Err, Erl, "SharePointObject.DownloadImagesFromListItem", CStr(ItemID))
        Return strHTML
    End Function

End Class
