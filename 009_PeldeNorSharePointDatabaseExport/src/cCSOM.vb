Imports Microsoft.SharePoint.Client
Imports System.Net

''' <summary>
''' Does the client-object-model work of cSharePointConnection: one ClientContext per instance for
''' the site in Url, signed in with the values of mSharePoint. Lists are found by title or by GUID
''' string. A request that fails returns Nothing or False and is written to the error log.
''' </summary>
Public Class cCSOM

    Private context As ClientContext
    Private web As Microsoft.SharePoint.Client.Web = Nothing
    Private Url As String = ""

    Public Sub New()

    End Sub

    Private Sub SetValidServerURL()
        Url = Trim(Url)
        Url = Replace(Url, "http:\\", "http://")
        Url = Replace(Url, "https:\\", "https://")
        Url = Replace(Url, "\", "/")
        If Len(Url) >= 2 Then
            If Not LCase(Left(Url, 7)) = "http://" And Not LCase(Left(Url, 8)) = "https://" Then
                Url = "http://" & Url
            End If
        End If
        Url = fncClearEndSlash(Url)
    End Sub

    ''' <summary>
    ''' Builds the context for strSPSiteURL with the session's credentials and signs in once. The
    ''' context is kept while the address stays the same.
    ''' </summary>
    Public Function Authenticate(ByVal strSPSiteURL As String) As Boolean
10:     On Error GoTo ErrHandler
20:     If Trim(strSPSiteURL & "") = "" Then Return False
30:     Dim strOldUrl As String = Url
40:     Url = strSPSiteURL
50:     SetValidServerURL()
60:     If Not context Is Nothing And LCase(strOldUrl) = LCase(Url) Then Return True

70:     context = New ClientContext(Url)
80:     Select Case mSharePoint.AuthenticationMode
            Case mSharePoint.SPAuthenticationMode.Forms
90:             context.AuthenticationMode = ClientAuthenticationMode.FormsAuthentication
100:            context.FormsAuthenticationLoginInfo = New FormsAuthenticationLoginInfo(mSharePoint.UserName, mSharePoint.Password)
110:        Case mSharePoint.SPAuthenticationMode.Office365
120:            Dim securePassword As New System.Security.SecureString
130:            For Each c As Char In mSharePoint.Password & ""
140:                securePassword.AppendChar(c)
150:            Next
160:            context.Credentials = New SharePointOnlineCredentials(mSharePoint.UserName, securePassword)
170:        Case mSharePoint.SPAuthenticationMode.NTLM
180:            context.Credentials = New NetworkCredential(mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain)
190:        Case Else
200:            context.Credentials = CredentialCache.DefaultCredentials
        End Select
210:    context.RequestTimeout = 720000

220:    web = context.Web
230:    context.Load(web.CurrentUser)
240:    context.ExecuteQuery()
250:    Return True

ErrHandler:
260:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.Authenticate")
270:    context = Nothing
        Return False
    End Function

    Private Function GetListObject(ByVal strList As String) As Microsoft.SharePoint.Client.List
        web = context.Web
        If IsGUID(strList) Then
            Return web.Lists.GetById(New Guid(strList))
        Else
            Return web.Lists.GetByTitle(strList)
        End If
    End Function

    ''' <summary>
    ''' Fills the sub-sites (and, first, the site itself when blnAddParentSite) and the lists of
    ''' the site, keyed by address. intListType 0 keeps every list but document libraries.
    ''' </summary>
    Public Function GetWebSite(Optional ByRef dicSubSites As Dictionary(Of String, cField) = Nothing, Optional ByRef dicLists As Dictionary(Of String, cField) = Nothing, Optional blnAddParentSite As Boolean = True, Optional ByRef webGUID As String = "", Optional intListType As Integer = 0) As Boolean
10:     On Error GoTo ErrHandler
20:     If dicSubSites Is Nothing Then dicSubSites = New Dictionary(Of String, cField)
30:     If dicLists Is Nothing Then dicLists = New Dictionary(Of String, cField)

40:     web = context.Web
50:     context.Load(web, Function(w) w.Id, Function(w) w.Title, Function(w) w.Webs)
60:     Dim colLists As ListCollection = web.Lists
70:     context.Load(colLists)
80:     context.ExecuteQuery()

90:     webGUID = web.Id.ToString("B")
100:    If blnAddParentSite Then
110:        Dim objSite As New cField
120:        objSite.sName = web.Title
130:        objSite.sURL = Url
140:        objSite.GUID = webGUID
150:        If Not dicSubSites.ContainsKey(LCase(Url)) Then dicSubSites.Add(LCase(Url), objSite)
160:    End If

170:    For Each objWeb As Microsoft.SharePoint.Client.Web In web.Webs
180:        Dim objSub As New cField
190:        objSub.sName = objWeb.Title
200:        objSub.sURL = objWeb.Url
210:        objSub.GUID = objWeb.Id.ToString("B")
220:        If Not dicSubSites.ContainsKey(LCase(objSub.sURL)) Then dicSubSites.Add(LCase(objSub.sURL), objSub)
230:    Next

240:    For Each objList As Microsoft.SharePoint.Client.List In colLists
250:        If objList.BaseType <> BaseType.DocumentLibrary And Not objList.Hidden Then
260:            If intListType = 0 Or objList.BaseTemplate = intListType Then
270:                Dim objField As New cField
280:                objField.sName = objList.Title
290:                objField.GUID = objList.Id.ToString("B")
300:                objField.ListType = objList.BaseTemplate
310:                objField.sURL = fncClearEndSlash(LCase(Url)) & GetListViewURLRelative(objList.DefaultViewUrl)
320:                If Not dicLists.ContainsKey(objField.sURL) Then dicLists.Add(objField.sURL, objField)
330:            End If
340:        End If
350:    Next
360:    Return True
        Exit Function
ErrHandler:
370:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetWebSite")
        Return False
    End Function

    ''' <summary>
    ''' The lists of the site. With FilterListName, blnListsCollected is True only when a list of
    ''' that title is among them.
    ''' </summary>
    Public Function GetListCollection(ByRef blnListsCollected As Boolean, Optional ByVal FilterListName As String = "") As ListCollection
10:     On Error GoTo ErrHandler
20:     blnListsCollected = False
30:     web = context.Web
40:     Dim colLists As ListCollection = web.Lists
50:     context.Load(colLists)
60:     context.ExecuteQuery()
70:     If FilterListName <> "" Then
80:         For Each objList As Microsoft.SharePoint.Client.List In colLists
82:             If LCase(objList.Title) = LCase(FilterListName) Then blnListsCollected = True
84:         Next
90:     Else
100:        blnListsCollected = True
110:    End If
120:    Return colLists
        Exit Function
ErrHandler:
130:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListCollection")
        Return Nothing
    End Function

    ''' <summary>
    ''' The columns of a list. A missing list gives Nothing with blnAuthenticated True.
    ''' </summary>
    Public Function GetListFields(ByVal strList As String, ByRef blnAuthenticated As Boolean) As FieldCollection
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     context.Load(objList.Fields)
40:     On Error Resume Next
50:     context.ExecuteQuery()
60:     If Err.Number = 0 Then
70:         blnAuthenticated = True
80:         Return objList.Fields
90:     End If
100:    If mSharePoint.GetErrorType(Err) = mSharePoint.CSOMErrorType.ListDontExist Then
110:        blnAuthenticated = True
120:    Else
130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListFields")
140:        blnAuthenticated = False
150:    End If
160:    Err.Clear()
        Return Nothing
ErrHandler:
170:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListFields")
        Return Nothing
    End Function

    Public Function GetList(ByVal strList As String, ByRef blnAuthenticated As Boolean) As Microsoft.SharePoint.Client.List
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     context.Load(objList)
40:     On Error Resume Next
50:     context.ExecuteQuery()
60:     If Err.Number = 0 Then
70:         blnAuthenticated = True
80:         Return objList
90:     End If
100:    blnAuthenticated = (mSharePoint.GetErrorType(Err) = mSharePoint.CSOMErrorType.ListDontExist)
110:    Err.Clear()
        Return Nothing
ErrHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetList")
        Return Nothing
    End Function

    ''' <summary>
    ''' The CAML view text that GetListItems sends: strQueryXML (a Query element or its inner XML),
    ''' the view fields and a row limit of 100000.
    ''' </summary>
    Public Shared Function BuildViewXml(ByVal ViewFields As List(Of String), ByVal strQueryXML As String) As String
        Dim strViewXML As String = "<View>"
        If strQueryXML <> "" Then
            If UCase(Left(strQueryXML, 7)) <> "<QUERY>" Then strQueryXML = "<Query>" & strQueryXML & "</Query>"
            strViewXML = strViewXML & strQueryXML
        End If
        If Not ViewFields Is Nothing AndAlso ViewFields.Count > 0 Then
            strViewXML = strViewXML & "<ViewFields>"
            For Each strField As String In ViewFields
                strViewXML = strViewXML & "<FieldRef Name='" & strField & "' />"
            Next
            strViewXML = strViewXML & "</ViewFields>"
        End If
        strViewXML = strViewXML & "<RowLimit>100000</RowLimit></View>"
        Return strViewXML
    End Function

    Public Function GetListItems(ByVal strList As String, ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean) As IEnumerable(Of ListItem)
10:     On Error GoTo ErrHandler
20:     If strList = "" Then Return Nothing
30:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
40:     Dim objCamlQuery As New CamlQuery()
50:     objCamlQuery.ViewXml = BuildViewXml(ViewFields, strQueryXML)
60:     objCamlQuery.DatesInUtc = False
70:     Dim colItems As ListItemCollection = objList.GetItems(objCamlQuery)
80:     Dim colResult As IEnumerable(Of ListItem) = context.LoadQuery(colItems.Include())
90:     On Error Resume Next
100:    context.ExecuteQuery()
110:    If Err.Number = 0 Then
120:        blnAuthenticated = True
130:        Return colResult
140:    End If
150:    If mSharePoint.GetErrorType(Err) = mSharePoint.CSOMErrorType.ListDontExist Then
160:        blnAuthenticated = True
170:    Else
180:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListItems")
190:        blnAuthenticated = False
200:    End If
210:    Err.Clear()
        Return Nothing
ErrHandler:
220:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListItems")
        Return Nothing
    End Function

    ''' <summary>
    ''' Like GetListItems, but reads the rows in pages of 5000 and returns them in one list.
    ''' </summary>
    Public Function GetListItems2(ByVal strList As String, ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean, ByRef blnFurtherQueryAction As Boolean) As List(Of ListItem)
10:     On Error GoTo ErrHandler
20:     If strList = "" Then Return Nothing
30:     Dim colAll As New List(Of ListItem)
40:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
50:     Dim objCamlQuery As New CamlQuery()
60:     objCamlQuery.ViewXml = Replace(BuildViewXml(ViewFields, strQueryXML), "<RowLimit>100000</RowLimit>", "<RowLimit>5000</RowLimit>")
70:     objCamlQuery.DatesInUtc = False
80:     Do
90:         Dim colItems As ListItemCollection = objList.GetItems(objCamlQuery)
100:        context.Load(colItems)
110:        context.ExecuteQuery()
120:        colAll.AddRange(colItems)
130:        objCamlQuery.ListItemCollectionPosition = colItems.ListItemCollectionPosition
140:    Loop While Not objCamlQuery.ListItemCollectionPosition Is Nothing
150:    blnAuthenticated = True
160:    Return colAll
        Exit Function
ErrHandler:
170:    blnAuthenticated = (mSharePoint.GetErrorType(Err) = mSharePoint.CSOMErrorType.ListDontExist)
180:    If Not blnAuthenticated Then subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetListItems2")
        Return Nothing
    End Function

    ''' <summary>
    ''' Adds the columns of objFieldsCollection (each a Field XML element) to the list.
    ''' </summary>
    Public Function UpdateList(ByVal strList As String, ByVal objFieldsCollection As Collection) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     For Each strFields As String In objFieldsCollection
40:         objList.Fields.AddFieldAsXml(strFields, False, AddFieldOptions.AddFieldInternalNameHint)
50:     Next
60:     context.ExecuteQuery()
70:     Return True
        Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.UpdateList")
        Return False
    End Function

    ''' <summary>
    ''' Changes existing columns: choices and choice style, note text style, multiple values of
    ''' lookup and person columns. Date and counter columns are left as they are.
    ''' </summary>
    Public Function UpdateFieldSchemaOfListBatch(ByVal strList As String, ByVal dicFieldsToUpdate As Dictionary(Of String, mSharePoint.SPFieldUpdate)) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     context.Load(objList.Fields)
40:     context.ExecuteQuery()
50:     For Each objDefinition As mSharePoint.SPFieldUpdate In dicFieldsToUpdate.Values
60:         Dim objField As Field = objList.Fields.GetByInternalNameOrTitle(objDefinition.InternalName)
70:         Select Case objDefinition.DataType
                Case FieldType.Choice, FieldType.MultiChoice
80:                 Dim objChoice As FieldChoice = context.CastTo(Of FieldChoice)(objField)
90:                 objChoice.FillInChoice = objDefinition.FillInChoice
100:                If objDefinition.blnMultiSelect Then
110:                    objChoice.EditFormat = ChoiceFormatType.RadioButtons
120:                    objChoice.FieldTypeKind = FieldType.MultiChoice
130:                Else
140:                    objChoice.EditFormat = ChoiceFormatType.Dropdown
150:                    objChoice.FieldTypeKind = FieldType.Choice
160:                End If
170:                objChoice.Choices = objDefinition.ChoiceList.ToArray
180:                objChoice.Update()
190:            Case FieldType.Note
200:                Dim objNote As FieldMultiLineText = context.CastTo(Of FieldMultiLineText)(objField)
210:                objNote.RichText = objDefinition.RichText Or objDefinition.FullHTML
220:                objNote.Update()
230:            Case FieldType.Lookup, FieldType.User
240:                Dim objLookup As FieldLookup = context.CastTo(Of FieldLookup)(objField)
250:                objLookup.AllowMultipleValues = objDefinition.MultipleValues Or objDefinition.DataType = FieldType.Lookup
260:                objLookup.Update()
            End Select
270:    Next
280:    context.ExecuteQuery()
290:    Return True
        Exit Function
ErrHandler:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.UpdateFieldSchemaOfListBatch")
        Return False
    End Function

    Public Function AddList(ByVal ListName As String, ByVal Description As String, ByVal ListType As ListTemplateType) As Boolean
10:     On Error GoTo ErrHandler
20:     web = context.Web
30:     Dim objInfo As New ListCreationInformation
40:     objInfo.Title = ListName
50:     objInfo.Description = Description
60:     objInfo.TemplateType = ListType
70:     web.Lists.Add(objInfo)
80:     context.ExecuteQuery()
90:     Return True
        Exit Function
ErrHandler:
100:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.AddList")
        Return False
    End Function

    ''' <summary>
    ''' Deletes item ListItemID; an ID of 0 or less deletes nothing and still returns True.
    ''' </summary>
    Public Function DeleteListItem(ByVal strList As String, ByVal ListItemID As Integer) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     If ListItemID > 0 Then
40:         objList.GetItemById(ListItemID).DeleteObject()
50:     End If
60:     context.ExecuteQuery()
70:     Return True
        Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.DeleteListItem")
        Return False
    End Function

    ''' <summary>
    ''' Adds one item with the values of dicFields (internal name and value) and returns its ID,
    ''' 0 when it could not be added. ListRelativeServerPath gets the list's root folder.
    ''' </summary>
    Public Function AddNewListItem(ByVal strList As String, dicFields As Dictionary(Of String, cNameValuePair), ByRef blnAuthenticated As Boolean, Optional ByRef ListRelativeServerPath As String = "") As Integer
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     Dim objNewItem As ListItem = objList.AddItem(New ListItemCreationInformation)
40:     For Each objNameValuePair As cNameValuePair In dicFields.Values
50:         objNewItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
60:     Next
70:     objNewItem.Update()
80:     context.Load(objNewItem, Function(lt) lt.Id)
90:     context.Load(objList.RootFolder)
100:    context.ExecuteQuery()
110:    blnAuthenticated = True
120:    ListRelativeServerPath = objList.RootFolder.ServerRelativeUrl
130:    Return objNewItem.Id
        Exit Function
ErrHandler:
140:    blnAuthenticated = (mSharePoint.GetErrorType(Err) <> mSharePoint.CSOMErrorType.WrongUserNamePassword)
150:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.AddNewListItem")
        Return 0
    End Function

    ''' <summary>
    ''' Writes the values of dicFields to item ItemID. blnHasAttachments tells whether the item has
    ''' attachments after the change.
    ''' </summary>
    Public Function UpdateListItems(ByVal strList As String, ByVal ItemID As Integer, dicFields As Dictionary(Of String, cNameValuePair), Optional ByRef blnHasAttachments As Boolean = False) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     Dim objItem As ListItem = objList.GetItemById(ItemID)
40:     For Each objNameValuePair As cNameValuePair In dicFields.Values
50:         objItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
60:     Next
70:     objItem.Update()
80:     context.Load(objItem)
90:     context.ExecuteQuery()
100:    blnHasAttachments = objItem("Attachments")
110:    Return True
        Exit Function
ErrHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.UpdateListItems")
        Return False
    End Function

    ''' <summary>
    ''' Tells whether the list strList is on the site. A refused sign-in or another failure gives
    ''' False and is logged.
    ''' </summary>
    Public Function ListExists(ByVal strList As String) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim blnAuthenticated As Boolean = False
30:     Return Not GetList(strList, blnAuthenticated) Is Nothing
ErrHandler:
40:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.ListExists")
        Return False
    End Function

    ''' <summary>
    ''' Reads the settings item of the settings list strList: item intItemID when above 0, else
    ''' the first item. With blnCreateIfMissing the list (a hidden list with the note columns
    ''' colFieldNames) and its item are made when absent. dtCreated gets the list's creation date.
    ''' </summary>
    Public Function GetSettingsFromSP(ByVal strList As String, ByVal colFieldNames As List(Of String), ByVal intItemID As Integer, ByVal blnCreateIfMissing As Boolean, ByRef blnAuthenticated As Boolean, ByRef dtCreated As Date) As ListItem
10:     On Error GoTo ErrHandler
20:     web = context.Web
30:     If blnCreateIfMissing Then
40:         Dim objScope As New ExceptionHandlingScope(context)
50:         Using objScope.StartScope()
60:             Using objScope.StartTry()
70:                 Dim objExisting As Microsoft.SharePoint.Client.List = web.Lists.GetByTitle(strList)
80:                 context.Load(objExisting)
90:             End Using
100:            Using objScope.StartCatch()
110:                Dim objCreate As New ListCreationInformation
120:                objCreate.Title = strList
130:                objCreate.TemplateType = ListTemplateType.GenericList
140:                Dim objNew As Microsoft.SharePoint.Client.List = web.Lists.Add(objCreate)
150:                objNew.Hidden = True
160:                objNew.Update()
170:                For Each strField As String In colFieldNames
180:                    objNew.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, strField, FieldType.Note, True), False, AddFieldOptions.AddFieldInternalNameHint)
190:                Next
200:            End Using
210:        End Using
220:        context.ExecuteQuery()
230:    End If

240:    Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
250:    Dim objCamlQuery As New CamlQuery
260:    If intItemID > 0 Then
270:        objCamlQuery.ViewXml = "<View><Query><Where><Eq><FieldRef Name='ID' /><Value Type='Counter'>" & intItemID & "</Value></Eq></Where></Query><RowLimit>1</RowLimit></View>"
280:    Else
290:        objCamlQuery.ViewXml = "<View><Query><OrderBy><FieldRef Name='ID' Ascending='TRUE' /></OrderBy></Query><RowLimit>1</RowLimit></View>"
300:    End If
310:    Dim colItems As ListItemCollection = objList.GetItems(objCamlQuery)
320:    context.Load(objList, Function(l) l.Created)
330:    context.Load(colItems)
340:    On Error Resume Next
350:    context.ExecuteQuery()
360:    If Err.Number <> 0 Then
370:        blnAuthenticated = (mSharePoint.GetErrorType(Err) = mSharePoint.CSOMErrorType.ListDontExist)
380:        If Not blnAuthenticated Then subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetSettingsFromSP")
390:        Err.Clear()
            Return Nothing
400:    End If
410:    On Error GoTo ErrHandler
420:    blnAuthenticated = True
430:    dtCreated = objList.Created
440:    If colItems.Count > 0 Then Return colItems(0)

450:    If blnCreateIfMissing Then
460:        Dim objItem As ListItem = objList.AddItem(New ListItemCreationInformation)
470:        objItem("Title") = strList
480:        objItem.Update()
490:        context.Load(objItem)
500:        context.ExecuteQuery()
510:        Return objItem
520:    End If
        Return Nothing
ErrHandler:
530:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetSettingsFromSP")
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes dicFields to the settings item: item intItemID when above 0, else the first item of
    ''' the list.
    ''' </summary>
    Public Function UpdateSettingsDataSP(ByVal strList As String, ByVal intItemID As Integer, dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     Dim objItem As ListItem
40:     If intItemID > 0 Then
50:         objItem = objList.GetItemById(intItemID)
60:     Else
70:         Dim objCamlQuery As New CamlQuery
80:         objCamlQuery.ViewXml = "<View><Query><OrderBy><FieldRef Name='ID' /></OrderBy></Query><RowLimit>1</RowLimit></View>"
90:         Dim colItems As ListItemCollection = objList.GetItems(objCamlQuery)
100:        context.Load(colItems)
110:        context.ExecuteQuery()
120:        objItem = colItems.First()
130:    End If
140:    For Each objNameValuePair As cNameValuePair In dicFields.Values
150:        objItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
160:    Next
170:    objItem.Update()
180:    context.ExecuteQuery()
190:    Return True
        Exit Function
ErrHandler:
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.UpdateSettingsDataSP")
        Return False
    End Function

    ''' <summary>
    ''' Every row of the site's user information list with ID, Name, EMail and Title.
    ''' </summary>
    Public Function GetAllSharePointUsers() As IEnumerable(Of ListItem)
10:     On Error GoTo ErrHandler
20:     Dim objUserInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList
30:     Dim objCamlQuery As New CamlQuery
40:     objCamlQuery.ViewXml = "<View><Query><OrderBy><FieldRef Name='Title' /></OrderBy></Query><ViewFields><FieldRef Name='ID' /><FieldRef Name='Name' /><FieldRef Name='EMail' /><FieldRef Name='Title' /></ViewFields></View>"
50:     Dim colResult As IEnumerable(Of ListItem) = context.LoadQuery(objUserInfoList.GetItems(objCamlQuery).Include())
60:     context.ExecuteQuery()
70:     Return colResult
        Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetAllSharePointUsers")
        Return Nothing
    End Function

    ''' <summary>
    ''' Like GetAllSharePointUsers, but only the users that have an e-mail address.
    ''' </summary>
    Public Function ImportUsersFromSharePoint() As IEnumerable(Of ListItem)
10:     On Error GoTo ErrHandler
20:     Dim objUserInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList
30:     Dim objCamlQuery As New CamlQuery
40:     objCamlQuery.ViewXml = "<View><Query><Where><IsNotNull><FieldRef Name='EMail' /></IsNotNull></Where><OrderBy><FieldRef Name='Title' /></OrderBy></Query></View>"
50:     Dim colResult As IEnumerable(Of ListItem) = context.LoadQuery(objUserInfoList.GetItems(objCamlQuery).Include())
60:     context.ExecuteQuery()
70:     Return colResult
        Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.ImportUsersFromSharePoint")
        Return Nothing
    End Function

    Public Function GetSharePointUserFromEmail(ByVal UserEmail As String) As Microsoft.SharePoint.Client.Utilities.PrincipalInfo
10:     On Error GoTo ErrHandler
20:     Dim objResult As ClientResult(Of Microsoft.SharePoint.Client.Utilities.PrincipalInfo) = Microsoft.SharePoint.Client.Utilities.Utility.ResolvePrincipal(context, context.Web, UserEmail, Microsoft.SharePoint.Client.Utilities.PrincipalType.User, Microsoft.SharePoint.Client.Utilities.PrincipalSource.All, Nothing, True)
30:     context.ExecuteQuery()
40:     Return objResult.Value
        Exit Function
ErrHandler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetSharePointUserFromEmail")
        Return Nothing
    End Function

    Public Function GetSharePointUserProfileFromSharePointUserId(ByVal Id As Integer) As ListItem
10:     On Error GoTo ErrHandler
20:     Dim objItem As ListItem = context.Web.SiteUserInfoList.GetItemById(Id)
30:     context.Load(objItem)
40:     context.ExecuteQuery()
50:     Return objItem
        Exit Function
ErrHandler:
60:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.GetSharePointUserProfileFromSharePointUserId")
        Return Nothing
    End Function

    Private Function GetWebTemplateNameFromEnumType(ByVal SiteType As mSharePoint.SharePointSiteType) As String
        Select Case SiteType
            Case mSharePoint.SharePointSiteType.TeamSite : Return "STS#0"
            Case mSharePoint.SharePointSiteType.ProjectSite : Return "PROJECTSITE#0"
            Case mSharePoint.SharePointSiteType.DocumentCenter : Return "BDR#0"
            Case mSharePoint.SharePointSiteType.Blog : Return "BLOG#0"
            Case mSharePoint.SharePointSiteType.BasicMeetingWorkspace : Return "MPS#0"
            Case mSharePoint.SharePointSiteType.BlankMeetingWorkspace : Return "MPS#1"
            Case mSharePoint.SharePointSiteType.DecisionMeetingWorkspace : Return "MPS#2"
            Case mSharePoint.SharePointSiteType.SocialMeetingWorkspace : Return "MPS#3"
            Case mSharePoint.SharePointSiteType.MultipageMeetingWorkspace : Return "MPS#4"
            Case mSharePoint.SharePointSiteType.DocumentWorkspace : Return "STS#2"
            Case mSharePoint.SharePointSiteType.GroupWorkSite : Return "SGS#0"
            Case Else : Return "STS#1"
        End Select
    End Function

    ''' <summary>
    ''' Makes a sub-site SiteName of the current site; newUrl gets its address.
    ''' </summary>
    Public Function CreateNewSite(ByVal Title As String, ByVal Description As String, ByVal SiteName As String, Optional SiteType As mSharePoint.SharePointSiteType = mSharePoint.SharePointSiteType.BlankSite, Optional blnSamePermission As Boolean = True, Optional ByRef newUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objPermissions As New BasePermissions
30:     objPermissions.Set(PermissionKind.ManageSubwebs)
40:     Dim objAllowed As ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(objPermissions)
50:     context.ExecuteQuery()
60:     If Not objAllowed.Value Then
70:         ErrorMessasge = "You don't appear to have adequate permission on the '" & context.Url & "' site to perform this action!"
            Return False
80:     End If
90:     Dim objInfo As New WebCreationInformation
100:    objInfo.Title = Title
110:    objInfo.Description = Description
120:    objInfo.Url = SiteName
130:    objInfo.WebTemplate = GetWebTemplateNameFromEnumType(SiteType)
140:    objInfo.UseSamePermissionsAsParentSite = blnSamePermission
150:    Dim objNewWeb As Microsoft.SharePoint.Client.Web = context.Web.Webs.Add(objInfo)
160:    context.Load(objNewWeb, Function(w) w.Url)
170:    context.ExecuteQuery()
180:    newUrl = objNewWeb.Url
190:    Return True
        Exit Function
ErrHandler:
200:    ErrorMessasge = Err.Description
210:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.CreateNewSite")
        Return False
    End Function

    ''' <summary>
    ''' Makes a list from template; ListGUID and DefaultViewUrl get the new list's values.
    ''' </summary>
    Public Function CreateNewList(ByVal ListName As String, ByVal Description As String, ByVal template As ListTemplateType, Optional ByRef ListGUID As String = "", Optional ByRef DefaultViewUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objPermissions As New BasePermissions
30:     objPermissions.Set(PermissionKind.ManageLists)
40:     Dim objAllowed As ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(objPermissions)
50:     context.ExecuteQuery()
60:     If Not objAllowed.Value Then
70:         ErrorMessasge = "You don't appear to have adequate permission on the '" & context.Url & "' site to perform this action!"
            Return False
80:     End If
90:     Dim objInfo As New ListCreationInformation
100:    objInfo.Title = ListName
110:    objInfo.Description = Description
120:    objInfo.TemplateType = template
130:    Dim objNewList As Microsoft.SharePoint.Client.List = context.Web.Lists.Add(objInfo)
140:    context.Load(objNewList, Function(l) l.Id, Function(l) l.DefaultViewUrl)
150:    context.ExecuteQuery()
160:    ListGUID = objNewList.Id.ToString("B")
170:    DefaultViewUrl = objNewList.DefaultViewUrl
180:    Return True
        Exit Function
ErrHandler:
190:    ErrorMessasge = Err.Description
200:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.CreateNewList")
        Return False
    End Function

    ''' <summary>
    ''' Uploads the files of FilesCollection (FieldName: the file name in SharePoint, FieldValue: the
    ''' local file) as attachments of item itemID.
    ''' </summary>
    Public Function AddAttachmentThroughCSOM(ByVal strList As String, ByVal itemID As Integer, ByVal FilesCollection As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo ErrHandler
20:     Dim objList As Microsoft.SharePoint.Client.List = GetListObject(strList)
30:     context.Load(objList.RootFolder)
40:     context.ExecuteQuery()
50:     Dim strRoot As String = objList.RootFolder.ServerRelativeUrl
60:     For Each objFile As cNameValuePair In FilesCollection.Values
70:         Using objStream As New System.IO.FileStream(CStr(objFile.FieldValue), System.IO.FileMode.Open, System.IO.FileAccess.Read)
80:             Microsoft.SharePoint.Client.File.SaveBinaryDirect(context, strRoot & "/Attachments/" & itemID & "/" & objFile.FieldName, objStream, True)
90:         End Using
100:    Next
110:    Return True
        Exit Function
ErrHandler:
120:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "cCSOM.AddAttachmentThroughCSOM")
        Return False
    End Function

End Class
