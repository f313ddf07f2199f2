' Wraps a cCSOM client so that each public operation first authenticates against ServerPath and
' then delegates to it. List-level calls pick their target from ListGUID, falling back to ListName
' when the GUID is empty, so callers set ServerPath and one of those fields before calling;
' GetAllLists instead takes the site URL and stores it in ServerPath. Errors jump to PROC_ERR,
' where subGlobalErrorHandler is given the description, number and Erl() location, and the method
' returns Nothing, which is False for Boolean and 0 for Integer results. cSharePointField holds a
' copy of one CSOM field's metadata, and GetListFields gathers these into
' cSharePointFields.dicList, keyed by internal name.
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.Utilities
Imports PeldeNor.SharePoint
Imports System.ComponentModel

Partial Public Class cSharePointConnection

    ''' <summary>
    ''' Site URL passed to objCSOM.Authenticate at the start of every operation; GetAllLists
    ''' overwrites it, and the new value carries over into later calls.
    ''' </summary>
    Public ServerPath As String

    ''' <summary>
    ''' Used to identify the list only when ListGUID is empty.
    ''' </summary>
    Public ListName As String
    ''' <summary>
    ''' Takes precedence over ListName whenever it is non-empty; GUIDs built in this file use the
    ''' braced "B" format.
    ''' </summary>
    Public ListGUID As String

    ''' <summary>
    ''' One client is created per instance and reused for every authentication and request.
    ''' </summary>
    Private objCSOM As cCSOM

    Public Sub New()
        objCSOM = New cCSOM
    End Sub

    Private Function TrimServerDisplayName(strURL As String) As String
        Dim strList As String
        strList = LCase(strURL)
        strList = Replace(strList, "http://", "")
        strList = Replace(strList, "https://", "")
        strList = mGenericFunctions.fncClearEndSlash(strList)
        Return strList
    End Function

    ''' <summary>
    ''' Returns True only when authentication succeeds and objCSOM.GetWebSite reports success. The
    ''' sub-site and list dictionaries and webGUID are passed ByRef, so objCSOM fills them for the
    ''' caller. If authentication fails, the result stays False and nothing is collected.
    ''' </summary>
    Public Function GetWebSite(Optional ByRef dicSubSites As Dictionary(Of String, cField) = Nothing, Optional ByRef dicLists As Dictionary(Of String, cField) = Nothing, Optional blnAddParentSite As Boolean = True, Optional ByRef webGUID As String = "", Optional intListType As Integer = 0) As Boolean

10:         On Error GoTo PROC_ERR

20:         Dim blnReturn As Boolean = False

30:         If objCSOM.Authenticate(ServerPath) Then

40:             blnReturn = objCSOM.GetWebSite(dicSubSites, dicLists, blnAddParentSite, webGUID, intListType)

50:         End If

60:         Return blnReturn

' Each numbered label lets Erl() report which step failed.
PROC_ERR:
80:         subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetWebSite")
        ' In a Boolean function this returns False, so an exception looks the same to the caller
        ' as a failed authentication.
        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a dictionary of lists keyed by URL, with each cField holding the title, braced GUID
    ''' and URL. A zero intListType accepts every base template; any other value keeps only lists
    ''' whose BaseTemplate equals it. Document libraries are always excluded. Example: with
    ''' intListType 100, a list whose BaseTemplate is 107 is skipped. The URL is the lower-cased
    ''' ServerPath, passed through fncClearEndSlash, joined to the value
    ''' mSharePoint.GetListViewURLRelative returns for the default view. When two lists produce the
    ''' same URL, only the first is kept. An empty dictionary comes back if authentication or
    ''' collection fails.
    ''' </summary>
    Public Function GetAllLists(ByVal strSiteURL As String, Optional intListType As Integer = 0, Optional FilterListName As String = "") As Dictionary(Of String, cField)

10:         On Error GoTo PROC_ERR

20:         Dim arrListRows As New Dictionary(Of String, cField)

40:         Dim lstCurrentList As Microsoft.SharePoint.Client.List
50:         Dim lstLists As Microsoft.SharePoint.Client.ListCollection

60:         Dim blnAddList As Boolean
70:         Dim cFieldList As cField
80:         Dim intBaseTemplate As Integer = 0

90:         Dim blnListsCollected As Boolean = True

100:        ServerPath = strSiteURL

110:        If (objCSOM.Authenticate(ServerPath)) Then
120:            lstLists = objCSOM.GetListCollection(blnListsCollected, FilterListName)
130:            If blnListsCollected Then
140:                If Not lstLists Is Nothing Then
150:                    For Each lstCurrentList In lstLists
160:                        blnAddList = True

170:                        intBaseTemplate = lstCurrentList.BaseTemplate

180:                        If intBaseTemplate = intListType And intListType <> Nothing Then
190:                            blnAddList = True
200:                        Else
210:                            blnAddList = False
220:                        End If

230:                        If intListType = 0 Then
240:                            blnAddList = True
250:                        End If

260:                        If lstCurrentList.BaseType = BaseType.DocumentLibrary Then
270:                            blnAddList = False
280:                        End If

290:                        If blnAddList Then

300:                            cFieldList = New cField
310:                            cFieldList.sName = lstCurrentList.Title
320:                            cFieldList.GUID = lstCurrentList.Id.ToString("B")
330:                            cFieldList.sURL = fncClearEndSlash(LCase(ServerPath)) & mSharePoint.GetListViewURLRelative(lstCurrentList.DefaultViewUrl)
340:                            If Not arrListRows.ContainsKey(cFieldList.sURL) Then
350:                                arrListRows.Add(cFieldList.sURL, cFieldList)
360:                            End If
370:                        End If
380:                    Next
390:                End If
400:            End If
410:        End If
420:        Return arrListRows

' When the handler runs, the caller receives Nothing rather than an empty dictionary, so callers
' must check for both.
PROC_ERR:
450:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabAllLists")
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns its argument unchanged, so every list GUID reaches objCSOM exactly as stored in
    ''' ListGUID.
    ''' </summary>
    Private Function replaceCurlyBracket(strGUID As String) As String
        Return strGUID
    End Function


    ''' <summary>
    ''' Returns the list's editable fields. Every field is first copied into a cSharePointField,
    ''' then kept only if it is visible, writable and titled, is not the ContentType or Version
    ''' column, and is not Computed or Calculated. When two fields share an internal name, only the
    ''' first is kept. blnAuthenticated is passed ByRef to objCSOM.GetListFields, which sets it.
    ''' </summary>
    Public Function GetListFields(ByRef blnAuthenticated As Boolean) As cSharePointFields

10:         On Error GoTo PROC_ERR

20:         Dim lsFields As New cSharePointFields
30:         Dim colFields As Microsoft.SharePoint.Client.FieldCollection = Nothing
40:         Dim objField As Microsoft.SharePoint.Client.Field

50:         Dim objSharePointField As cSharePointField

60:         If objCSOM.Authenticate(ServerPath) Then

70:             Dim strGUIDordName As String = ""

80:             If ListGUID <> "" Then
90:                 strGUIDordName = replaceCurlyBracket(ListGUID)
100:            Else
110:                strGUIDordName = ListName
120:            End If

130:            colFields = objCSOM.GetListFields(strGUIDordName, blnAuthenticated)

140:            If Not colFields Is Nothing Then
150:                If colFields.Count > 0 Then
160:                    For Each objField In colFields
170:                        objSharePointField = New cSharePointField
180:                        objSharePointField.FromSPField(objField)
190:                        If Not objField.Hidden And Not objField.ReadOnlyField Then
200:                            If objField.Title <> "" Then
210:                                If objField.InternalName <> "ContentType" And objField.Title <> "Version" And objField.FieldTypeKind <> FieldType.Computed And objField.FieldTypeKind <> FieldType.Calculated Then
220:                                    If Not lsFields.dicList.ContainsKey(objField.InternalName) Then
230:                                        lsFields.dicList.Add(objField.InternalName, objSharePointField)
240:                                    End If
250:                                End If
260:                            End If
270:                        End If
280:                    Next
290:                End If
300:            End If
        Else
            ' Shown when authentication fails; the method then continues and returns the still
            ' empty field set rather than Nothing.
            MsgBox("GetListFields - 1")
320:        End If

330:        colFields = Nothing
340:        objField = Nothing
350:        objSharePointField = Nothing

310:        Return lsFields

PROC_ERR:
370:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListFields")
        ' After an exception the caller gets Nothing instead of a cSharePointFields, unlike the
        ' authentication-failure path.
        Return Nothing

    End Function

    ''' <summary>
    ''' Resolves the target from its own ListGUID and ListName parameters, which hide the instance
    ''' fields of the same names. The collected flag filled by objCSOM.GetList is not passed back to
    ''' the caller.
    ''' </summary>
    Public Function GetListInfo(ByVal ListGUID As String, Optional ListName As String = "") As Microsoft.SharePoint.Client.List

10:         On Error GoTo PROC_ERR

30:         Dim blnListCollected As Boolean = False

40:         Dim strGUIDordName As String

50:         If ListGUID <> "" Then
60:             strGUIDordName = replaceCurlyBracket(ListGUID)
70:         Else
80:             strGUIDordName = ListName
90:         End If

100:        If (objCSOM.Authenticate(ServerPath)) Then
110:            Return objCSOM.GetList(strGUIDordName, blnListCollected)
120:        Else
130:            Return Nothing
        End If

PROC_ERR:
140:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListInfo")
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing when authentication fails. Otherwise it returns whatever
    ''' objCSOM.GetListItems yields for the CAML-style query text and the requested view fields, and
    ''' blnAuthenticated is set by that call.
    ''' </summary>
    Public Function GetListItems(ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean) As System.Collections.Generic.IEnumerable(Of ListItem)

10:         Dim colItems As System.Collections.Generic.IEnumerable(Of ListItem) = Nothing

30:         On Error GoTo PROC_ERR

100:        If objCSOM.Authenticate(ServerPath) Then

110:            Dim strGUIDordName As String

120:            If ListGUID <> "" Then
130:                strGUIDordName = replaceCurlyBracket(ListGUID)
140:            Else
150:                strGUIDordName = ListName
160:            End If

170:            colItems = objCSOM.GetListItems(strGUIDordName, ViewFields, strQueryXML, blnAuthenticated)

180:        End If

190:        Return colItems

PROC_ERR:
210:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListItems")
        Return Nothing
    End Function

    ''' <summary>
    ''' Same flow as GetListItems, but returns a List and also passes blnFurtherQueryAction ByRef to
    ''' objCSOM. The caller reads that flag to decide whether another query round is needed.
    ''' </summary>
    Public Function GetListItems2(ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean, ByRef blnFurtherQueryAction As Boolean) As System.Collections.Generic.List(Of ListItem)

10:         Dim colItems As System.Collections.Generic.List(Of ListItem) = Nothing

30:         On Error GoTo PROC_ERR

100:        If objCSOM.Authenticate(ServerPath) Then

110:            Dim strGUIDordName As String

120:            If ListGUID <> "" Then
130:                strGUIDordName = replaceCurlyBracket(ListGUID)
140:            Else
150:                strGUIDordName = ListName
160:            End If

170:            colItems = objCSOM.GetListItems2(strGUIDordName, ViewFields, strQueryXML, blnAuthenticated, blnFurtherQueryAction)

180:        End If

190:        Return colItems

PROC_ERR:
210:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GrabListItems2")
        Return Nothing
    End Function

    ''' <summary>
    ''' The list is resolved before authentication. The Boolean result comes straight from
    ''' objCSOM.UpdateList, and a failed authentication yields False.
    ''' </summary>
    Public Function AddNewFields(objFieldsCollection As Collection) As Boolean

10:         On Error GoTo PROC_ERR

20:         Dim strGUIDordName As String

30:         If ListGUID <> "" Then
40:             strGUIDordName = replaceCurlyBracket(ListGUID)
50:         Else
60:             strGUIDordName = ListName
70:         End If

80:         If (objCSOM.Authenticate(ServerPath)) Then
90:             Return objCSOM.UpdateList(strGUIDordName, objFieldsCollection)
100:        Else
110:            Return Nothing
        End If

PROC_ERR:
120:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddNewFields")
        Return Nothing

    End Function

    ''' <summary>
    ''' Applies every schema change in the dictionary through a single objCSOM call. The result
    ''' stays False when authentication fails.
    ''' </summary>
    Public Function UpdateFieldSchemaOfListBatch(dicFieldsToUpdate As Dictionary(Of String, mSharePoint.SPFieldUpdate)) As Boolean

10:         On Error GoTo PROC_ERR

20:         Dim blnReturnValue As Boolean = False

30:         Dim strGUIDordName As String

40:         If ListGUID <> "" Then
50:             strGUIDordName = replaceCurlyBracket(ListGUID)
60:         Else
70:             strGUIDordName = ListName
80:         End If

90:         If (objCSOM.Authenticate(ServerPath)) Then
100:            blnReturnValue = objCSOM.UpdateFieldSchemaOfListBatch(strGUIDordName, dicFieldsToUpdate)
110:        End If
120:        Return blnReturnValue

PROC_ERR:
140:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)")
        Return Nothing

    End Function

    ''' <summary>
    ''' Creates a generic list named by the ListName field, not by ListGUID, so ListName must be set
    ''' before calling.
    ''' </summary>
    Public Function AddList(ByVal strListDescription As String) As Boolean

10:         On Error GoTo PROC_ERR

30:         If (objCSOM.Authenticate(ServerPath)) Then
40:             Return objCSOM.AddList(ListName, strListDescription, ListTemplateType.GenericList)
50:         Else
60:             Return Nothing
        End If

PROC_ERR:
70:         subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.AddList")
        Return Nothing

    End Function


    ''' <summary>
    ''' Deletes by item ID from the list resolved from ListGUID or ListName. Returns False when
    ''' authentication fails.
    ''' </summary>
    Public Function DeleteListItem(ByVal ItemID As Integer) As Boolean

10:         On Error GoTo PROC_ERR


20:         If (objCSOM.Authenticate(ServerPath)) Then

30:             Dim strGUIDordName As String

40:             If ListGUID <> "" Then
50:                 strGUIDordName = replaceCurlyBracket(ListGUID)
60:             Else
70:                 strGUIDordName = ListName
80:             End If

90:             Return objCSOM.DeleteListItem(strGUIDordName, ItemID)
100:        Else
110:            Return Nothing
        End If

PROC_ERR:
120:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.DeleteListItem")
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing when authentication fails, so callers must test for it before enumerating.
    ''' </summary>
    Public Function GetAllSharePointUsers() As System.Collections.Generic.IEnumerable(Of ListItem)

10:         On Error GoTo PROC_ERR

        If (objCSOM.Authenticate(ServerPath)) Then
90:             Return objCSOM.GetAllSharePointUsers()
100:        Else
110:            Return Nothing
        End If

PROC_ERR:
120:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetAllSharePointUsers")
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same authenticate-then-delegate flow as GetAllSharePointUsers, but calls
    ''' objCSOM.ImportUsersFromSharePoint instead.
    ''' </summary>
    Public Function ImportUsersFromSharePoint() As System.Collections.Generic.IEnumerable(Of ListItem)

10:         On Error GoTo PROC_ERR

20:         If (objCSOM.Authenticate(ServerPath)) Then
30:             Return objCSOM.ImportUsersFromSharePoint()
40:         Else
50:             Return Nothing
        End If

PROC_ERR:
60:         subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.ImportUsersFromSharePoint")
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the PrincipalId of the principal that objCSOM resolves from the email address. The
    ''' result is 0 when authentication fails, no principal is found, or an error occurs, so callers
    ''' cannot tell these cases apart.
    ''' </summary>
    Public Function GetSharePointUserIDFromEmail(UserEmail As String) As Integer

10:         On Error GoTo PROC_ERR

20:         Dim UserID As Integer = 0

30:         If (objCSOM.Authenticate(ServerPath)) Then
40:             Dim user As Microsoft.SharePoint.Client.Utilities.PrincipalInfo = Nothing
50:             user = objCSOM.GetSharePointUserFromEmail(UserEmail)
60:             If Not user Is Nothing Then
70:                 UserID = user.PrincipalId
80:             End If
90:             user = Nothing
100:        End If

110:        Return UserID

PROC_ERR:
130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetSharePointUserIDFromEmail")
        Return Nothing

    End Function

    ''' <summary>
    ''' The new site's URL and any error text come back through the ByRef newUrl and ErrorMessasge
    ''' parameters, which objCSOM fills.
    ''' </summary>
    Public Function CreateNewSite(Title As String, Description As String, SiteName As String, Optional SiteType As mSharePoint.SharePointSiteType = mSharePoint.SharePointSiteType.BlankSite, Optional blnSamePermission As Boolean = True, Optional ByRef newUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean

10:         On Error GoTo PROC_ERR

30:         If (objCSOM.Authenticate(ServerPath)) Then
            ' Passes blnSamePermission through unchanged, so any permission inheritance is decided
            ' inside objCSOM.CreateNewSite.
            Return objCSOM.CreateNewSite(Title, Description, SiteName, SiteType, blnSamePermission, newUrl, ErrorMessasge)
        Else
120:            Return Nothing
        End If

PROC_ERR:
130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.CreateNewSite")
        Return Nothing

    End Function

    ''' <summary>
    ''' The parameters named ListGUID and ListName hide the instance fields, so creating a list does
    ''' not retarget this connection; the new GUID and default view URL come back only through the
    ''' ByRef arguments.
    ''' </summary>
    Public Function CreateNewList(ListName As String, Description As String, template As ListTemplateType, Optional ByRef ListGUID As String = "", Optional ByRef DefaultViewUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean

10:         On Error GoTo PROC_ERR

30:         If (objCSOM.Authenticate(ServerPath)) Then
            Return objCSOM.CreateNewList(ListName, Description, template, ListGUID, DefaultViewUrl, ErrorMessasge)
        Else
120:            Return Nothing
        End If

PROC_ERR:
130:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.CreateNewList")
        Return Nothing

    End Function

    ''' <summary>
    ''' Looks up a user profile item by ID and returns the single column that dataType selects. A
    ''' dataType with no matching Case leaves the result empty. Whenever the item is found,
    ''' userEmail is also filled from its EMail column.
    ''' </summary>
    Public Function GetDisplayNameFromSharePointUserId(Id As Integer, dataType As mSharePoint.SharePointUserProfileData, Optional ByRef userEmail As String = "") As String

10:         On Error GoTo PROC_ERR

20:         Dim UserID As String = ""

30:         If (objCSOM.Authenticate(ServerPath)) Then
40:             Dim User As Microsoft.SharePoint.Client.ListItem = Nothing
50:             User = objCSOM.GetSharePointUserProfileFromSharePointUserId(Id)
60:             If Not User Is Nothing Then
70:                 Select Case dataType
                    ' Each case copies one column into the String result, relying on implicit
                    ' conversion for non-text values such as IsSiteAdmin.
                    Case mSharePoint.SharePointUserProfileData.DisplayName
80:                         UserID = User("Title")
90:                     Case mSharePoint.SharePointUserProfileData.Email
100:                        UserID = User("EMail")
110:                    Case mSharePoint.SharePointUserProfileData.LoginName
120:                        UserID = User("Name")
130:                    Case mSharePoint.SharePointUserProfileData.JobTitle
140:                        UserID = User("JobTitle")
150:                    Case mSharePoint.SharePointUserProfileData.Department
160:                        UserID = User("Department")
170:                    Case mSharePoint.SharePointUserProfileData.IsSiteAdmin
180:                        UserID = User("IsSiteAdmin")
190:                    Case mSharePoint.SharePointUserProfileData.IsActive
200:                        UserID = User("IsActive")
210:                    Case mSharePoint.SharePointUserProfileData.MobilePhone
220:                        UserID = User("MobilePhone")
230:                    Case mSharePoint.SharePointUserProfileData.GUID
240:                        UserID = User("GUID").ToString
250:                    Case mSharePoint.SharePointUserProfileData.TimeZone
260:                        UserID = User("TimeZone")
270:                    Case mSharePoint.SharePointUserProfileData.Time24
280:                        UserID = User("Time24")
290:                End Select
300:                userEmail = User("EMail")
310:            End If
320:            User = Nothing
330:        End If

340:        Return UserID

' On an exception the function returns Nothing, and userEmail keeps whatever value it had already
' been given.
PROC_ERR:
360:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SharePointObject.GetDisplayNameFromSharePointUserId")
        Return Nothing

    End Function

End Class

''' <summary>
''' Holds a snapshot of one CSOM field's metadata, taken by FromSPField.
''' </summary>
Public Class cSharePointField

    Public Name As String
    Public Caption As String
    Public bReadOnly As Boolean
    Public FieldType As Microsoft.SharePoint.Client.FieldType
    ''' <summary>
    ''' Holds the field's Id in braced "B" format, distinct from the internal name held in Name.
    ''' </summary>
    Public ColName As String
    ''' <summary>
    ''' Merge, Alternatives and IsSelected are not set by FromSPField, so they keep their defaults
    ''' until other code assigns them.
    ''' </summary>
    Public Merge As Boolean
    Public Alternatives As Object
    Public Hidden As Boolean
    Public Sealed As Boolean
    Public IsSelected As Boolean

    ''' <summary>
    ''' Copies the field's metadata regardless of its visibility; any filtering is left to the
    ''' caller, as GetListFields does.
    ''' </summary>
    Public Sub FromSPField(objField As Microsoft.SharePoint.Client.Field)
10:         On Error GoTo PROC_ERR

20:         bReadOnly = objField.ReadOnlyField
30:         Caption = objField.Title
40:         FieldType = objField.FieldTypeKind
50:         ColName = objField.Id.ToString("B")
60:         Name = objField.InternalName
70:         Hidden = objField.Hidden
80:         Sealed = objField.Sealed

90:         Exit Sub

' Errors are reported but not rethrown, so the object may be left only partly filled.
PROC_ERR:
100:        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "SPField.FromSPField")

    End Sub

End Class
