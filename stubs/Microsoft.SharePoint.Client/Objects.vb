' Stand-in for the SharePoint client object model's site objects (Microsoft.SharePoint.Client.Web,
' Site, List, ListItem, Field, User, Group, File, Folder, CamlQuery and the field values), working on
' the local store (Store.vb). Reads come from the site as last read; changes are queued and applied
' at ExecuteQuery.
Imports System.IO
Imports Microsoft.SharePoint.Client.LocalStore

Namespace Microsoft.SharePoint.Client

    Public Class FieldLookupValue
        Public Property LookupId As Integer
        Public Property LookupValue As String = ""
        Public ReadOnly Property TypeId As String
            Get
                Return "{f1d34cc0-9b50-4a78-be78-d5facfcccfb7}"
            End Get
        End Property
    End Class

    Public Class FieldUserValue
        Inherits FieldLookupValue
        Public Property Email As String = ""
        Public Shared Function FromUser(strUserLoginName As String) As FieldUserValue
            Return New FieldUserValue With {.LookupId = 0, .LookupValue = strUserLoginName}
        End Function
    End Class

    Public Class FieldUrlValue
        Public Property Url As String = ""
        Public Property Description As String = ""
    End Class

    Public Class ListCreationInformation
        Public Property Title As String
        Public Property Description As String
        Public Property TemplateType As Integer = ListTemplateType.GenericList
        Public Property Url As String
        Public Property QuickLaunchOption As QuickLaunchOptions
        Public Property TemplateFeatureId As Guid
    End Class

    Public Class ListItemCreationInformation
        Public Property FolderUrl As String
        Public Property LeafName As String
        Public Property UnderlyingObjectType As Integer
    End Class

    Public Class WebCreationInformation
        Public Property Title As String
        Public Property Description As String
        Public Property Url As String
        Public Property WebTemplate As String
        Public Property UseSamePermissionsAsParentSite As Boolean = True
        Public Property Language As Integer = 1033
    End Class

    Public Class BasePermissions
        Private ReadOnly mKinds As New HashSet(Of PermissionKind)
        Public Sub [Set](perm As PermissionKind)
            mKinds.Add(perm)
        End Sub
        Public Function Has(perm As PermissionKind) As Boolean
            Return mKinds.Contains(perm)
        End Function
    End Class

    Public Class ListItemCollectionPosition
        Public Property PagingInfo As String = ""
    End Class

    Public Class CamlQuery
        Public Property ViewXml As String = ""
        Public Property DatesInUtc As Boolean = True
        Public Property FolderServerRelativeUrl As String
        Public Property ListItemCollectionPosition As ListItemCollectionPosition
        Public Shared Function CreateAllItemsQuery() As CamlQuery
            Return New CamlQuery With {.ViewXml = "<View Scope=""RecursiveAll""><Query></Query></View>"}
        End Function
        Public Shared Function CreateAllItemsQuery(intRowLimit As Integer, ParamArray viewFields As String()) As CamlQuery
            Dim s As String = "<View Scope=""RecursiveAll""><ViewFields>" & String.Join("", viewFields.Select(Function(v) "<FieldRef Name=""" & v & """/>")) & "</ViewFields><RowLimit>" & intRowLimit & "</RowLimit></View>"
            Return New CamlQuery With {.ViewXml = s}
        End Function
    End Class

    Public Class Site
        Inherits ClientObject
        Friend Sub New(context As ClientRuntimeContext)
            MyBase.New(context)
        End Sub
        Friend Overrides Sub Refresh()
        End Sub
        ''' <summary>The site collection's address: scheme and host of the context's URL.</summary>
        Public ReadOnly Property Url As String
            Get
                Dim u As New Uri(ctx.Url)
                Return u.Scheme & "://" & u.Authority
            End Get
        End Property
        Public ReadOnly Property RootWeb As Web
            Get
                Return DirectCast(ctx, ClientContext).Web
            End Get
        End Property
    End Class

    Public Class Web
        Inherits ClientObject
        Private ReadOnly mSubUrl As String
        Private mTitle As String
        Private mDescription As String

        Friend Sub New(context As ClientRuntimeContext, strSubSiteUrl As String)
            MyBase.New(context)
            mSubUrl = strSubSiteUrl
        End Sub

        Private Function D() As StoreSite
            If mSubUrl Is Nothing Then Return ctx.Data
            Return SiteStore.Open(mSubUrl)
        End Function

        Friend Overrides Sub Refresh()
            If mSubUrl IsNot Nothing AndAlso D.IsNew Then Throw New ServerException("File Not Found.", "System.IO.FileNotFoundException", -2147024894)
        End Sub

        Public ReadOnly Property Id As Guid
            Get
                Return D.Id
            End Get
        End Property
        Public Property Title As String
            Get
                Return If(mTitle, D.Title)
            End Get
            Set(value As String)
                mTitle = value
            End Set
        End Property
        Public Property Description As String
            Get
                Return If(mDescription, "")
            End Get
            Set(value As String)
                mDescription = value
            End Set
        End Property
        Public ReadOnly Property Url As String
            Get
                Return D.Url
            End Get
        End Property
        Public ReadOnly Property ServerRelativeUrl As String
            Get
                Return D.ServerRelativeUrl
            End Get
        End Property
        Public ReadOnly Property Created As Date
            Get
                Return D.Created
            End Get
        End Property
        Public ReadOnly Property CurrentUser As User
            Get
                Return New User(ctx, Function(s) s.EnsureUser(ctx.CurrentLogin))
            End Get
        End Property
        Public ReadOnly Property Lists As ListCollection
            Get
                Return New ListCollection(ctx)
            End Get
        End Property
        Public ReadOnly Property Webs As WebCollection
            Get
                Return New WebCollection(ctx, Url)
            End Get
        End Property
        Public ReadOnly Property SiteUsers As UserCollection
            Get
                Return New UserCollection(ctx)
            End Get
        End Property
        Public ReadOnly Property SiteGroups As GroupCollection
            Get
                Return New GroupCollection(ctx)
            End Get
        End Property
        Public ReadOnly Property SiteUserInfoList As List
            Get
                Return New List(ctx, Function(s) s.UserInfoList)
            End Get
        End Property

        Public Function EnsureUser(strLogonName As String) As User
            ctx.Queue(Sub() ctx.mData.EnsureUser(strLogonName))
            Return New User(ctx, Function(s) FindOrThrow(s, strLogonName))
        End Function

        Private Shared Function FindOrThrow(s As StoreSite, strLogin As String) As StoreUser
            Dim u = s.FindUser(strLogin)
            If u Is Nothing Then Throw New ServerException("The specified user " & strLogin & " could not be found.", "Microsoft.SharePoint.SPException", -2146232832)
            Return u
        End Function

        Public Function GetUserById(intUserId As Integer) As User
            Return New User(ctx, Function(s)
                                     Dim u = s.Users.FirstOrDefault(Function(x) x.Id = intUserId)
                                     If u Is Nothing Then Throw New ServerException("User cannot be found.", "System.ArgumentException", -2146232832)
                                     Return u
                                 End Function)
        End Function

        Public Function GetFileByServerRelativeUrl(strServerRelativeUrl As String) As File
            Return New File(ctx, strServerRelativeUrl)
        End Function

        Public Function GetFolderByServerRelativeUrl(strServerRelativeUrl As String) As Folder
            Return New Folder(ctx, strServerRelativeUrl)
        End Function

        Public Function GetList(strServerRelativeUrl As String) As List
            Return New List(ctx, Function(s)
                                     Dim l = s.Lists.FirstOrDefault(Function(x) strServerRelativeUrl.TrimEnd("/"c).EndsWith("/" & x.UrlName, StringComparison.OrdinalIgnoreCase) OrElse strServerRelativeUrl.IndexOf("/" & x.UrlName & "/", StringComparison.OrdinalIgnoreCase) >= 0)
                                     If l Is Nothing Then Throw New ServerException("File Not Found.", "System.IO.FileNotFoundException", -2147024894)
                                     Return l
                                 End Function)
        End Function

        ''' <summary>Every user of the local store holds every permission.</summary>
        Public Function DoesUserHavePermissions(permissionMask As BasePermissions) As ClientResult(Of Boolean)
            Dim r As New ClientResult(Of Boolean)
            ctx.Queue(Sub() r.Value = ctx.mData.FindUser(ctx.CurrentLogin) IsNot Nothing)
            Return r
        End Function

        Public Sub Update()
            Dim strTitle = mTitle
            ctx.Queue(Sub()
                          If strTitle IsNot Nothing Then ctx.mData.Title = strTitle
                      End Sub)
            mTitle = Nothing
        End Sub
    End Class

    Public Class WebCollection
        Inherits ClientObjectCollection(Of Web)
        Private ReadOnly mParentUrl As String
        Friend Sub New(context As ClientRuntimeContext, strParentUrl As String)
            MyBase.New(context)
            mParentUrl = strParentUrl
        End Sub
        Friend Overrides Function Fetch() As List(Of Web)
            Return SiteStore.SubSites(mParentUrl).Select(Function(s) New Web(ctx, s.Url)).ToList
        End Function
        ''' <summary>Makes a sub-site: a new site folder in the store.</summary>
        Public Function Add(info As WebCreationInformation) As Web
            Dim strUrl As String = SiteStore.NormalizeUrl(mParentUrl) & "/" & info.Url.Trim("/"c).ToLowerInvariant
            ctx.Queue(Sub()
                          Using SiteStore.Lock(strUrl)
                              Dim s = SiteStore.Open(strUrl)
                              If Not s.IsNew Then Throw New ServerException("The Web site address """ & New Uri(strUrl).AbsolutePath & """ is already in use.", "Microsoft.SharePoint.SPException", -2130575257)
                              s.Title = If(info.Title, info.Url)
                              Dim u = ctx.mData.FindUser(ctx.CurrentLogin)
                              If u IsNot Nothing Then s.Users.Add(New StoreUser With {.Id = u.Id, .LoginName = u.LoginName, .Title = u.Title, .Email = u.Email, .IsSiteAdmin = True})
                              s.NextUserId = If(u Is Nothing, 1, u.Id + 1)
                              SiteStore.Save(s)
                          End Using
                      End Sub)
            Return New Web(ctx, strUrl)
        End Function
    End Class

    Public Class User
        Inherits ClientObject
        Private ReadOnly mResolve As Func(Of StoreSite, StoreUser)
        Friend Sub New(context As ClientRuntimeContext, resolver As Func(Of StoreSite, StoreUser))
            MyBase.New(context)
            mResolve = resolver
        End Sub
        Private Function D() As StoreUser
            Return mResolve(ctx.Data)
        End Function
        Friend Overrides Sub Refresh()
            D()
        End Sub
        Public ReadOnly Property Id As Integer
            Get
                Return D.Id
            End Get
        End Property
        Public ReadOnly Property LoginName As String
            Get
                Return D.LoginName
            End Get
        End Property
        Public ReadOnly Property Title As String
            Get
                Return D.Title
            End Get
        End Property
        Public ReadOnly Property Email As String
            Get
                Return D.Email
            End Get
        End Property
        Public ReadOnly Property IsSiteAdmin As Boolean
            Get
                Return D.IsSiteAdmin
            End Get
        End Property
        Public ReadOnly Property PrincipalType As Utilities.PrincipalType
            Get
                Return Utilities.PrincipalType.User
            End Get
        End Property
    End Class

    Public Class UserCollection
        Inherits ClientObjectCollection(Of User)
        Private ReadOnly mGroupId As Integer
        Friend Sub New(context As ClientRuntimeContext, Optional intGroupId As Integer = 0)
            MyBase.New(context)
            mGroupId = intGroupId
        End Sub
        Friend Overrides Function Fetch() As List(Of User)
            Dim users As IEnumerable(Of StoreUser) = ctx.Data.Users
            If mGroupId <> 0 Then
                Dim g = ctx.Data.Groups.FirstOrDefault(Function(x) x.Id = mGroupId)
                users = users.Where(Function(u) g IsNot Nothing AndAlso g.Members.Contains(u.Id))
            End If
            Return users.Select(Function(u)
                                    Dim intId = u.Id
                                    Return New User(ctx, Function(s) s.Users.First(Function(x) x.Id = intId))
                                End Function).ToList
        End Function
        Public Function GetById(intId As Integer) As User
            Return New User(ctx, Function(s) s.Users.First(Function(x) x.Id = intId))
        End Function
        Public Function GetByEmail(strEmail As String) As User
            Return New User(ctx, Function(s)
                                     Dim u = s.Users.FirstOrDefault(Function(x) String.Equals(x.Email, strEmail, StringComparison.OrdinalIgnoreCase))
                                     If u Is Nothing Then Throw New ServerException("User cannot be found.", "Microsoft.SharePoint.SPException", -2146232832)
                                     Return u
                                 End Function)
        End Function
        Public Function GetByLoginName(strLogin As String) As User
            Return New User(ctx, Function(s)
                                     Dim u = s.FindUser(strLogin)
                                     If u Is Nothing Then Throw New ServerException("User cannot be found.", "Microsoft.SharePoint.SPException", -2146232832)
                                     Return u
                                 End Function)
        End Function
    End Class

    Public Class Group
        Inherits ClientObject
        Private ReadOnly mId As Integer
        Friend Sub New(context As ClientRuntimeContext, intId As Integer)
            MyBase.New(context)
            mId = intId
        End Sub
        Private Function D() As StoreGroup
            Dim g = ctx.Data.Groups.FirstOrDefault(Function(x) x.Id = mId)
            If g Is Nothing Then Throw New ServerException("Group cannot be found.", "Microsoft.SharePoint.SPException", -2146232832)
            Return g
        End Function
        Friend Overrides Sub Refresh()
            D()
        End Sub
        Public ReadOnly Property Id As Integer
            Get
                Return mId
            End Get
        End Property
        Public ReadOnly Property Title As String
            Get
                Return D.Title
            End Get
        End Property
        Public ReadOnly Property Users As UserCollection
            Get
                Return New UserCollection(ctx, mId)
            End Get
        End Property
    End Class

    Public Class GroupCollection
        Inherits ClientObjectCollection(Of Group)
        Friend Sub New(context As ClientRuntimeContext)
            MyBase.New(context)
        End Sub
        Friend Overrides Function Fetch() As List(Of Group)
            Return ctx.Data.Groups.Select(Function(g) New Group(ctx, g.Id)).ToList
        End Function
    End Class

    Public Class ListCollection
        Inherits ClientObjectCollection(Of List)
        Friend Sub New(context As ClientRuntimeContext)
            MyBase.New(context)
        End Sub
        Friend Overrides Function Fetch() As List(Of List)
            Return ctx.Data.Lists.Select(Function(l)
                                             Dim g = l.Id
                                             Return New List(ctx, Function(s) ById(s, g, ""))
                                         End Function).ToList
        End Function

        Friend Shared Function ByTitle(s As StoreSite, strTitle As String) As StoreList
            Dim l = s.Lists.FirstOrDefault(Function(x) String.Equals(x.Title, strTitle, StringComparison.OrdinalIgnoreCase))
            If l Is Nothing Then Throw New ServerException("List '" & strTitle & "' does not exist at site with URL '" & s.Url & "'.", "System.ArgumentException", -2130575322)
            Return l
        End Function

        Friend Shared Function ById(s As StoreSite, g As Guid, strTitle As String) As StoreList
            Dim l = s.Lists.FirstOrDefault(Function(x) x.Id = g)
            If l Is Nothing AndAlso strTitle <> "" Then l = s.Lists.FirstOrDefault(Function(x) String.Equals(x.Title, strTitle, StringComparison.OrdinalIgnoreCase))
            If l Is Nothing Then Throw New ServerException("List does not exist." & vbLf & vbLf & "The page you selected contains a list that does not exist.  It may have been deleted by another user.", "System.ArgumentException", -2130575322)
            Return l
        End Function

        Public Function GetByTitle(strTitle As String) As List
            Return New List(ctx, Function(s) ByTitle(s, strTitle))
        End Function

        Public Function GetById(id As Guid) As List
            Return New List(ctx, Function(s) ById(s, id, ""))
        End Function

        Public Function GetById(strId As String) As List
            Return GetById(New Guid(strId))
        End Function

        ''' <summary>Queues a new list with the columns of its template.</summary>
        Public Function Add(info As ListCreationInformation) As List
            Dim g As Guid = Guid.NewGuid
            Dim strTitle As String = info.Title
            ctx.Queue(Sub()
                          Dim s = ctx.mData
                          If s.Lists.Any(Function(x) String.Equals(x.Title, strTitle, StringComparison.OrdinalIgnoreCase)) Then
                              Throw New ServerException("A list, survey, discussion board, or document library with the specified title already exists in this Web site.  Please choose another title.", "Microsoft.SharePoint.SPException", -2130575342)
                          End If
                          Dim l As New StoreList With {.Id = g, .Title = strTitle, .Description = If(info.Description, ""), .BaseTemplate = info.TemplateType, .Created = Date.Now}
                          l.UrlName = SiteStore.NewListUrlName(s, If(String.IsNullOrEmpty(info.Url), strTitle, info.Url.Split("/"c).Last))
                          l.AddBuiltInFields()
                          s.Lists.Add(l)
                      End Sub)
            Return New List(ctx, Function(s) ById(s, g, strTitle))
        End Function
    End Class

    Public Class List
        Inherits ClientObject
        Friend ReadOnly mResolve As Func(Of StoreSite, StoreList)
        Private mTitle As String
        Private mDescription As String
        Private mHidden As Boolean?

        Friend Sub New(context As ClientRuntimeContext, resolver As Func(Of StoreSite, StoreList))
            MyBase.New(context)
            mResolve = resolver
        End Sub

        Private mCache As StoreList
        Private mCacheVer As Integer = -1
        Friend Function D() As StoreList
            Dim s = ctx.Data
            If mCache Is Nothing OrElse mCacheVer <> ctx.mVersion Then
                mCache = mResolve(s)
                mCacheVer = ctx.mVersion
            End If
            Return mCache
        End Function

        Friend Overrides Sub Refresh()
            mCacheVer = -1
            D()
        End Sub

        Public ReadOnly Property Id As Guid
            Get
                Return D.Id
            End Get
        End Property
        Public Property Title As String
            Get
                Return If(mTitle, D.Title)
            End Get
            Set(value As String)
                mTitle = value
            End Set
        End Property
        Public Property Description As String
            Get
                Return If(mDescription, D.Description)
            End Get
            Set(value As String)
                mDescription = value
            End Set
        End Property
        Public Property Hidden As Boolean
            Get
                Return If(mHidden, D.Hidden)
            End Get
            Set(value As Boolean)
                mHidden = value
            End Set
        End Property
        Public ReadOnly Property BaseTemplate As Integer
            Get
                Return D.BaseTemplate
            End Get
        End Property
        Public ReadOnly Property BaseType As BaseType
            Get
                Return CType(D.BaseType, BaseType)
            End Get
        End Property
        Public ReadOnly Property Created As Date
            Get
                Return D.Created
            End Get
        End Property
        Public ReadOnly Property LastItemModifiedDate As Date
            Get
                Dim l = D()
                If l.Items.Count = 0 Then Return l.Created
                Return l.Items.Max(Function(i) If(TypeOf i.Values("Modified") Is Date, CDate(i.Values("Modified")), l.Created))
            End Get
        End Property
        Public ReadOnly Property ItemCount As Integer
            Get
                Return D.Items.Count
            End Get
        End Property
        Public ReadOnly Property DefaultViewUrl As String
            Get
                Return D.RootFolderUrl(ctx.Data) & "/AllItems.aspx"
            End Get
        End Property
        Public ReadOnly Property EnableAttachments As Boolean
            Get
                Return D.BaseType <> 1
            End Get
        End Property
        Public ReadOnly Property RootFolder As Folder
            Get
                Return New Folder(ctx, Function() D.RootFolderUrl(ctx.Data))
            End Get
        End Property
        Public ReadOnly Property Fields As FieldCollection
            Get
                Return New FieldCollection(ctx, Me)
            End Get
        End Property
        Public ReadOnly Property ParentWeb As Web
            Get
                Return DirectCast(ctx, ClientContext).Web
            End Get
        End Property

        Public Function GetItems(query As CamlQuery) As ListItemCollection
            Return New ListItemCollection(ctx, Me, query)
        End Function

        Public Function GetItemById(intId As Integer) As ListItem
            Return New ListItem(ctx, Me, intId)
        End Function

        Public Function GetItemById(strId As String) As ListItem
            Return New ListItem(ctx, Me, CInt(strId))
        End Function

        Public Function AddItem(info As ListItemCreationInformation) As ListItem
            Return New ListItem(ctx, Me, 0)
        End Function

        Public Sub Update()
            Dim strTitle = mTitle, strDesc = mDescription, blnHidden = mHidden
            ctx.Queue(Sub()
                          Dim l = mResolve(ctx.mData)
                          If strTitle IsNot Nothing Then l.Title = strTitle
                          If strDesc IsNot Nothing Then l.Description = strDesc
                          If blnHidden.HasValue Then l.Hidden = blnHidden.Value
                      End Sub)
            mTitle = Nothing : mDescription = Nothing : mHidden = Nothing
        End Sub

        Public Sub DeleteObject()
            ctx.Queue(Sub()
                          Dim l = mResolve(ctx.mData)
                          ctx.mData.Lists.Remove(l)
                          Dim d = ctx.mData.FilePath(l.RootFolderUrl(ctx.mData))
                          If Directory.Exists(d) Then Directory.Delete(d, True)
                      End Sub)
        End Sub
    End Class

    Public Class ListItemCollection
        Inherits ClientObjectCollection(Of ListItem)
        Private ReadOnly mList As List
        Private ReadOnly mQuery As CamlQuery
        Private ReadOnly mViewXml As String
        Private ReadOnly mPosition As ListItemCollectionPosition
        Public Property ListItemCollectionPosition As ListItemCollectionPosition

        Friend Sub New(context As ClientRuntimeContext, lst As List, query As CamlQuery)
            MyBase.New(context)
            mList = lst
            mQuery = query
            mViewXml = If(query Is Nothing, "", query.ViewXml)
            mPosition = If(query Is Nothing, Nothing, query.ListItemCollectionPosition)
        End Sub

        ''' <summary>Runs the CAML view over the list; RowLimit pages through ListItemCollectionPosition.</summary>
        Friend Overrides Function Fetch() As List(Of ListItem)
            Dim l As StoreList = mList.D
            Dim site = ctx.Data
            Dim r = CamlEngine.Run(site, l, mViewXml)
            Dim rows As IEnumerable(Of StoreItem) = r.Items
            Dim intSkip As Integer = 0
            If mPosition IsNot Nothing AndAlso mPosition.PagingInfo.StartsWith("Offset=") Then intSkip = CInt(mPosition.PagingInfo.Substring(7))
            If intSkip > 0 OrElse mViewXml.IndexOf("<RowLimit", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim all = CamlEngine.Run(site, l, RemoveRowLimit(mViewXml)).Items
                rows = all.Skip(intSkip).Take(Math.Max(r.Items.Count, 0)).ToList
                If intSkip + rows.Count < all.Count AndAlso rows.Count > 0 Then
                    ListItemCollectionPosition = New ListItemCollectionPosition With {.PagingInfo = "Offset=" & (intSkip + rows.Count)}
                Else
                    ListItemCollectionPosition = Nothing
                End If
            End If
            Return rows.Select(Function(it) New ListItem(ctx, mList, it.Id, site.ReadValues(l, it))).ToList
        End Function

        Private Shared Function RemoveRowLimit(s As String) As String
            Return Text.RegularExpressions.Regex.Replace(s, "<RowLimit[^>]*>[^<]*</RowLimit>", "", Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function
    End Class

    Public Class ListItem
        Inherits ClientObject
        Private ReadOnly mList As List
        Private mId As Integer
        Private mPending As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private mValues As Dictionary(Of String, Object)
        Private mValuesVer As Integer = -1

        Friend Sub New(context As ClientRuntimeContext, lst As List, intId As Integer, Optional values As Dictionary(Of String, Object) = Nothing)
            MyBase.New(context)
            mList = lst
            mId = intId
            If values IsNot Nothing Then
                mValues = values
                mValuesVer = context.mVersion
            End If
        End Sub

        Private Function Values() As Dictionary(Of String, Object)
            If mId = 0 Then Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            If mValues Is Nothing OrElse mValuesVer <> ctx.mVersion Then
                Dim l = mList.D
                Dim it = l.FindItem(mId)
                If it Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                mValues = ctx.Data.ReadValues(l, it)
                mValuesVer = ctx.mVersion
            End If
            Return mValues
        End Function

        Friend Overrides Sub Refresh()
            mValuesVer = -1
            Values()
        End Sub

        Default Public Property Item(strFieldName As String) As Object
            Get
                Dim v As Object = Nothing
                If mPending.TryGetValue(strFieldName, v) Then Return v
                Dim d = Values()
                If d.TryGetValue(strFieldName, v) Then Return v
                Throw New PropertyOrFieldNotInitializedException("The property or field '" & strFieldName & "' has not been initialized. It has not been requested or the request has not been executed. It may need to be explicitly requested.")
            End Get
            Set(value As Object)
                mPending(strFieldName) = value
            End Set
        End Property

        Public ReadOnly Property Id As Integer
            Get
                Return mId
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return CStr(If(Values().ContainsKey("Title"), Values()("Title"), ""))
            End Get
        End Property

        Public ReadOnly Property FieldValues As Dictionary(Of String, Object)
            Get
                Dim d As New Dictionary(Of String, Object)(Values(), StringComparer.OrdinalIgnoreCase)
                For Each kv In mPending : d(kv.Key) = kv.Value : Next
                Return d
            End Get
        End Property

        Public ReadOnly Property ParentList As List
            Get
                Return mList
            End Get
        End Property

        Public ReadOnly Property AttachmentFiles As AttachmentCollection
            Get
                Return New AttachmentCollection(ctx, mList, Function() mId)
            End Get
        End Property

        ''' <summary>Queues the values set: a new item is added (and gets its ID), an existing one is changed.</summary>
        Public Sub Update()
            Dim values As New Dictionary(Of String, Object)(mPending, StringComparer.OrdinalIgnoreCase)
            mPending.Clear()
            ctx.Queue(Sub()
                          Dim s = ctx.mData
                          Dim l = mList.mResolve(s)
                          Dim user = s.EnsureUser(ctx.CurrentLogin)
                          If l.IsUserInfoList Then
                              Dim u = s.Users.FirstOrDefault(Function(x) x.Id = mId)
                              If u Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                              For Each kv In values
                                  Select Case kv.Key.ToUpperInvariant
                                      Case "TITLE" : u.Title = CStr(kv.Value)
                                      Case "EMAIL" : u.Email = CStr(kv.Value)
                                      Case "JOBTITLE" : u.JobTitle = CStr(kv.Value)
                                      Case "DEPARTMENT" : u.Department = CStr(kv.Value)
                                      Case "MOBILEPHONE" : u.MobilePhone = CStr(kv.Value)
                                  End Select
                              Next
                              Return
                          End If
                          If mId = 0 Then
                              Dim it = s.AddItem(l, values, user)
                              mId = it.Id
                          Else
                              Dim it = l.FindItem(mId)
                              If it Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                              s.SetValues(l, it, values, user)
                              Dim dblV As Double
                              If Double.TryParse(CStr(If(it.Values.ContainsKey("_UIVersionString"), it.Values("_UIVersionString"), "1.0")), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblV) Then
                                  it.Values("_UIVersionString") = (Math.Floor(dblV) + 1).ToString("0.0", Globalization.CultureInfo.InvariantCulture)
                              End If
                          End If
                      End Sub)
        End Sub

        Public Sub SystemUpdate()
            Update()
        End Sub

        Public Sub DeleteObject()
            ctx.Queue(Sub()
                          Dim s = ctx.mData
                          Dim l = mList.mResolve(s)
                          Dim it = l.FindItem(mId)
                          If it Is Nothing Then Throw New ServerException("Item does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                          l.Items.Remove(it)
                          Dim d = s.AttachmentFolder(l, mId)
                          If Directory.Exists(d) Then Directory.Delete(d, True)
                      End Sub)
        End Sub

        Public Function Recycle() As ClientResult(Of Guid)
            DeleteObject()
            Return New ClientResult(Of Guid) With {.Value = Guid.NewGuid}
        End Function
    End Class

    Public Class PropertyOrFieldNotInitializedException
        Inherits InvalidOperationException
        Public Sub New(strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class FieldCollection
        Inherits ClientObjectCollection(Of Field)
        Private ReadOnly mList As List
        Friend Sub New(context As ClientRuntimeContext, lst As List)
            MyBase.New(context)
            mList = lst
        End Sub
        Friend Overrides Function Fetch() As List(Of Field)
            Return mList.D.Fields.Select(Function(f) MakeField(ctx, mList, f)).ToList
        End Function

        Friend Shared Function MakeField(ctx As ClientRuntimeContext, lst As List, f As StoreField) As Field
            Dim g = f.Id
            Dim r As Field
            Select Case f.Kind
                Case FieldType.Choice : r = New FieldChoice
                Case FieldType.MultiChoice : r = New FieldMultiChoice
                Case FieldType.User : r = New FieldUser
                Case FieldType.Lookup : r = New FieldLookup
                Case FieldType.Note : r = New FieldMultiLineText
                Case FieldType.Number : r = New FieldNumber
                Case FieldType.DateTime : r = New FieldDateTime
                Case Else : r = New Field
            End Select
            r.Bind(ctx, lst, Function(l) l.Fields.FirstOrDefault(Function(x) x.Id = g), g.ToString)
            Return r
        End Function

        Private Function ByName(strName As String) As Field
            Dim r As New Field
            r.Bind(ctx, mList, Function(l) l.FindField(strName), strName)
            Return r
        End Function

        Public Function GetByInternalNameOrTitle(strName As String) As Field
            Return ByName(strName)
        End Function

        Public Function GetByTitle(strTitle As String) As Field
            Dim r As New Field
            r.Bind(ctx, mList, Function(l) l.Fields.FirstOrDefault(Function(x) String.Equals(x.Title, strTitle, StringComparison.OrdinalIgnoreCase)), strTitle)
            Return r
        End Function

        Public Function GetById(id As Guid) As Field
            Dim r As New Field
            r.Bind(ctx, mList, Function(l) l.Fields.FirstOrDefault(Function(x) x.Id = id), id.ToString)
            Return r
        End Function

        ''' <summary>Queues a new column from its Field element; a taken internal name gets a number.</summary>
        Public Function AddFieldAsXml(strSchemaXml As String, blnAddToDefaultView As Boolean, options As AddFieldOptions) As Field
            Dim probe As New StoreField
            probe.ApplySchemaXml(strSchemaXml, True)
            Dim g As Guid = probe.Id
            ctx.Queue(Sub()
                          Dim l = mList.mResolve(ctx.mData)
                          Dim f As New StoreField With {.Id = g}
                          f.ApplySchemaXml(strSchemaXml, True)
                          If l.Fields.Any(Function(x) x.Id = g) Then
                              Throw New ServerException("A duplicate field name """ & f.InternalName & """ was found.", "Microsoft.SharePoint.SPException", -2130575340)
                          End If
                          Dim strBase = f.InternalName
                          Dim i As Integer = 0
                          While l.Fields.Any(Function(x) String.Equals(x.InternalName, f.InternalName, StringComparison.OrdinalIgnoreCase))
                              If (options And AddFieldOptions.AddFieldInternalNameHint) = 0 Then
                                  Throw New ServerException("A duplicate field name """ & strBase & """ was found.", "Microsoft.SharePoint.SPException", -2130575340)
                              End If
                              i += 1 : f.InternalName = strBase & i
                          End While
                          l.Fields.Add(f)
                      End Sub)
            Dim r As New Field
            r.Bind(ctx, mList, Function(l) l.Fields.FirstOrDefault(Function(x) x.Id = g), probe.InternalName)
            Return r
        End Function
    End Class

    Public Class Field
        Inherits ClientObject
        Friend mList As List
        Friend mResolve As Func(Of StoreList, StoreField)
        Friend mName As String
        Friend mPending As New Dictionary(Of String, Object)

        Friend Sub New()
            MyBase.New(Nothing)
        End Sub

        Friend Sub Bind(context As ClientRuntimeContext, lst As List, resolver As Func(Of StoreList, StoreField), strName As String)
            ctx = context : mList = lst : mResolve = resolver : mName = strName
        End Sub

        Friend Sub CopyFrom(other As Field)
            Bind(other.ctx, other.mList, other.mResolve, other.mName)
            mPending = other.mPending
        End Sub

        Friend Function D() As StoreField
            Dim f = mResolve(mList.D)
            If f Is Nothing Then Throw New ServerException("Column '" & mName & "' does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
            Return f
        End Function

        Friend Overrides Sub Refresh()
            D()
        End Sub

        Private Function Pend(Of T)(strKey As String, v As T) As T
            Dim o As Object = Nothing
            If mPending.TryGetValue(strKey, o) Then Return DirectCast(o, T)
            Return v
        End Function

        Public ReadOnly Property Id As Guid
            Get
                Return D.Id
            End Get
        End Property
        Public Property Title As String
            Get
                Return Pend("Title", D.Title)
            End Get
            Set(value As String)
                mPending("Title") = value
            End Set
        End Property
        Public ReadOnly Property InternalName As String
            Get
                Return D.InternalName
            End Get
        End Property
        Public ReadOnly Property StaticName As String
            Get
                Return D.InternalName
            End Get
        End Property
        Public Property FieldTypeKind As FieldType
            Get
                Return Pend("FieldTypeKind", D.Kind)
            End Get
            Set(value As FieldType)
                mPending("FieldTypeKind") = value
            End Set
        End Property
        Public ReadOnly Property TypeAsString As String
            Get
                Return D.TypeAsString
            End Get
        End Property
        Public ReadOnly Property TypeDisplayName As String
            Get
                Return D.TypeAsString
            End Get
        End Property
        Public Property Hidden As Boolean
            Get
                Return Pend("Hidden", D.Hidden)
            End Get
            Set(value As Boolean)
                mPending("Hidden") = value
            End Set
        End Property
        Public Property ReadOnlyField As Boolean
            Get
                Return Pend("ReadOnlyField", D.ReadOnly)
            End Get
            Set(value As Boolean)
                mPending("ReadOnlyField") = value
            End Set
        End Property
        Public ReadOnly Property Sealed As Boolean
            Get
                Return D.Sealed
            End Get
        End Property
        Public ReadOnly Property CanBeDeleted As Boolean
            Get
                Return Not D.Sealed
            End Get
        End Property
        Public Property Required As Boolean
            Get
                Return Pend("Required", D.Required)
            End Get
            Set(value As Boolean)
                mPending("Required") = value
            End Set
        End Property
        Public Property DefaultValue As String
            Get
                Return Pend("DefaultValue", D.DefaultValue)
            End Get
            Set(value As String)
                mPending("DefaultValue") = value
            End Set
        End Property
        Public Property Description As String
            Get
                Return Pend("Description", D.Description)
            End Get
            Set(value As String)
                mPending("Description") = value
            End Set
        End Property
        Public ReadOnly Property Group As String
            Get
                Return "Custom Columns"
            End Get
        End Property
        Public Property SchemaXml As String
            Get
                Return Pend("SchemaXml", D.ToSchemaXml)
            End Get
            Set(value As String)
                mPending("SchemaXml") = value
            End Set
        End Property

        ''' <summary>Queues the changed properties of the column.</summary>
        Public Sub Update()
            Dim p As New Dictionary(Of String, Object)(mPending)
            mPending.Clear()
            ctx.Queue(Sub()
                          Dim f = mResolve(mList.mResolve(ctx.mData))
                          If f Is Nothing Then Throw New ServerException("Column '" & mName & "' does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                          For Each kv In p
                              Select Case kv.Key
                                  Case "Title" : f.Title = CStr(kv.Value)
                                  Case "FieldTypeKind" : f.TypeAsString = CType(kv.Value, FieldType).ToString
                                  Case "Hidden" : f.Hidden = CBool(kv.Value)
                                  Case "ReadOnlyField" : f.ReadOnly = CBool(kv.Value)
                                  Case "Required" : f.Required = CBool(kv.Value)
                                  Case "DefaultValue" : f.DefaultValue = CStr(kv.Value)
                                  Case "Description" : f.Description = CStr(kv.Value)
                                  Case "SchemaXml" : f.ApplySchemaXml(CStr(kv.Value), False)
                                  Case "Choices" : f.Choices = DirectCast(kv.Value, String()).ToList
                                  Case "FillInChoice" : f.FillInChoice = CBool(kv.Value)
                                  Case "EditFormat" : f.EditFormat = CInt(kv.Value)
                                  Case "AllowMultipleValues"
                                      f.MultipleValues = CBool(kv.Value)
                                      If f.Kind = FieldType.User Then f.TypeAsString = If(f.MultipleValues, "UserMulti", "User")
                                      If f.Kind = FieldType.Lookup Then f.TypeAsString = If(f.MultipleValues, "LookupMulti", "Lookup")
                                  Case "LookupList" : f.LookupList = CStr(kv.Value)
                                  Case "LookupField" : f.LookupField = CStr(kv.Value)
                                  Case "RichText" : f.RichText = CBool(kv.Value)
                              End Select
                          Next
                      End Sub)
        End Sub

        Public Sub DeleteObject()
            ctx.Queue(Sub()
                          Dim l = mList.mResolve(ctx.mData)
                          Dim f = mResolve(l)
                          If f Is Nothing Then Throw New ServerException("Column '" & mName & "' does not exist. It may have been deleted by another user.", "System.ArgumentException", -2147024809)
                          l.Fields.Remove(f)
                          For Each it In l.Items : it.Values.Remove(f.InternalName) : Next
                      End Sub)
        End Sub

        Protected Function PendValue(Of T)(strKey As String, v As T) As T
            Return Pend(strKey, v)
        End Function
    End Class

    Public Class FieldMultiChoice
        Inherits Field
        Friend Sub New()
        End Sub
        Public Property Choices As String()
            Get
                Return PendValue("Choices", D.Choices.ToArray)
            End Get
            Set(value As String())
                mPending("Choices") = value
            End Set
        End Property
        Public Property FillInChoice As Boolean
            Get
                Return PendValue("FillInChoice", D.FillInChoice)
            End Get
            Set(value As Boolean)
                mPending("FillInChoice") = value
            End Set
        End Property
    End Class

    Public Class FieldChoice
        Inherits FieldMultiChoice
        Friend Sub New()
        End Sub
        Public Property EditFormat As ChoiceFormatType
            Get
                Return CType(PendValue("EditFormat", D.EditFormat), ChoiceFormatType)
            End Get
            Set(value As ChoiceFormatType)
                mPending("EditFormat") = CInt(value)
            End Set
        End Property
    End Class

    Public Class FieldLookup
        Inherits Field
        Friend Sub New()
        End Sub
        Public Property AllowMultipleValues As Boolean
            Get
                Return PendValue("AllowMultipleValues", D.MultipleValues)
            End Get
            Set(value As Boolean)
                mPending("AllowMultipleValues") = value
            End Set
        End Property
        Public Property LookupList As String
            Get
                Return PendValue("LookupList", D.LookupList)
            End Get
            Set(value As String)
                mPending("LookupList") = value
            End Set
        End Property
        Public Property LookupField As String
            Get
                Return PendValue("LookupField", D.LookupField)
            End Get
            Set(value As String)
                mPending("LookupField") = value
            End Set
        End Property
    End Class

    Public Class FieldUser
        Inherits FieldLookup
        Friend Sub New()
        End Sub
    End Class

    Public Class FieldMultiLineText
        Inherits Field
        Friend Sub New()
        End Sub
        Public Property RichText As Boolean
            Get
                Return PendValue("RichText", D.RichText)
            End Get
            Set(value As Boolean)
                mPending("RichText") = value
            End Set
        End Property
    End Class

    Public Class FieldNumber
        Inherits Field
        Friend Sub New()
        End Sub
    End Class

    Public Class FieldDateTime
        Inherits Field
        Friend Sub New()
        End Sub
    End Class

    Public Class Attachment
        Inherits ClientObject
        Public ReadOnly Property FileName As String
        Public ReadOnly Property ServerRelativeUrl As String
        Friend Sub New(context As ClientRuntimeContext, strFileName As String, strUrl As String)
            MyBase.New(context)
            FileName = strFileName
            ServerRelativeUrl = strUrl
        End Sub
        Friend Overrides Sub Refresh()
        End Sub
        Public Sub DeleteObject()
            Dim strUrl = ServerRelativeUrl
            ctx.Queue(Sub()
                          Dim p = ctx.mData.FilePath(strUrl)
                          If IO.File.Exists(p) Then IO.File.Delete(p)
                      End Sub)
        End Sub
    End Class

    Public Class AttachmentCollection
        Inherits ClientObjectCollection(Of Attachment)
        Private ReadOnly mList As List
        Private ReadOnly mId As Func(Of Integer)
        Friend Sub New(context As ClientRuntimeContext, lst As List, id As Func(Of Integer))
            MyBase.New(context)
            mList = lst
            mId = id
        End Sub
        Friend Overrides Function Fetch() As List(Of Attachment)
            Dim l = mList.D
            Dim s = ctx.Data
            Dim strBase = l.RootFolderUrl(s) & "/Attachments/" & mId()
            Return s.AttachmentNames(l, mId()).Select(Function(n) New Attachment(ctx, n, strBase & "/" & n)).ToList
        End Function
    End Class

    Public Class FileInformation
        Public ReadOnly Property Stream As Stream
        Friend Sub New(s As Stream)
            Stream = s
        End Sub
    End Class

    Public Class File
        Inherits ClientObject
        Private ReadOnly mUrl As String
        Friend Sub New(context As ClientRuntimeContext, strServerRelativeUrl As String)
            MyBase.New(context)
            mUrl = strServerRelativeUrl
        End Sub
        Private Function DiskPath() As String
            Return ctx.Data.FilePath(mUrl)
        End Function
        Friend Overrides Sub Refresh()
            If Not IO.File.Exists(DiskPath) Then Throw New ServerException("File Not Found.", "System.IO.FileNotFoundException", -2147024894)
        End Sub
        Public ReadOnly Property Exists As Boolean
            Get
                Return IO.File.Exists(DiskPath)
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return mUrl.Split("/"c).Last
            End Get
        End Property
        Public ReadOnly Property ServerRelativeUrl As String
            Get
                Return mUrl
            End Get
        End Property
        Public ReadOnly Property Length As Long
            Get
                Return New FileInfo(DiskPath).Length
            End Get
        End Property
        Public ReadOnly Property TimeLastModified As Date
            Get
                Return IO.File.GetLastWriteTime(DiskPath)
            End Get
        End Property
        Public Sub DeleteObject()
            ctx.Queue(Sub()
                          Dim p = ctx.mData.FilePath(mUrl)
                          If Not IO.File.Exists(p) Then Throw New ServerException("File Not Found.", "System.IO.FileNotFoundException", -2147024894)
                          IO.File.Delete(p)
                      End Sub)
        End Sub

        ''' <summary>Writes a file (a document or a list item's attachment) at once, without ExecuteQuery.</summary>
        Public Shared Sub SaveBinaryDirect(context As ClientContext, strServerRelativeUrl As String, stream As Stream, blnOverwriteIfExists As Boolean)
            Using SiteStore.Lock(context.Url)
                Dim s = SiteStore.Open(context.Url)
                Dim p = s.FilePath(strServerRelativeUrl)
                If IO.File.Exists(p) AndAlso Not blnOverwriteIfExists Then Throw New System.Net.WebException("The remote server returned an error: (409) Conflict.")
                Directory.CreateDirectory(Path.GetDirectoryName(p))
                Using fs As New FileStream(p, FileMode.Create, FileAccess.Write)
                    stream.CopyTo(fs)
                End Using
                If s.IsNew Then SiteStore.Save(s)
            End Using
        End Sub

        Public Shared Function OpenBinaryDirect(context As ClientContext, strServerRelativeUrl As String) As FileInformation
            Dim s = SiteStore.Open(context.Url)
            Dim p = s.FilePath(strServerRelativeUrl)
            If Not IO.File.Exists(p) Then Throw New System.Net.WebException("The remote server returned an error: (404) Not Found.")
            Return New FileInformation(New MemoryStream(IO.File.ReadAllBytes(p)))
        End Function
    End Class

    Public Class FileCollection
        Inherits ClientObjectCollection(Of File)
        Private ReadOnly mUrl As Func(Of String)
        Friend Sub New(context As ClientRuntimeContext, url As Func(Of String))
            MyBase.New(context)
            mUrl = url
        End Sub
        Friend Overrides Function Fetch() As List(Of File)
            Dim d = ctx.Data.FilePath(mUrl())
            If Not Directory.Exists(d) Then Return New List(Of File)
            Return Directory.GetFiles(d).Select(Function(f) New File(ctx, mUrl().TrimEnd("/"c) & "/" & Path.GetFileName(f))).ToList
        End Function
    End Class

    Public Class Folder
        Inherits ClientObject
        Private ReadOnly mUrl As Func(Of String)
        Friend Sub New(context As ClientRuntimeContext, strServerRelativeUrl As String)
            Me.New(context, Function() strServerRelativeUrl)
        End Sub
        Friend Sub New(context As ClientRuntimeContext, url As Func(Of String))
            MyBase.New(context)
            mUrl = url
        End Sub
        Friend Overrides Sub Refresh()
            mUrl()
        End Sub
        Public ReadOnly Property ServerRelativeUrl As String
            Get
                Return mUrl()
            End Get
        End Property
        Public ReadOnly Property Name As String
            Get
                Return mUrl().TrimEnd("/"c).Split("/"c).Last
            End Get
        End Property
        Public ReadOnly Property Exists As Boolean
            Get
                Return Directory.Exists(ctx.Data.FilePath(mUrl()))
            End Get
        End Property
        Public ReadOnly Property Files As FileCollection
            Get
                Return New FileCollection(ctx, mUrl)
            End Get
        End Property
    End Class

End Namespace

Namespace Microsoft.SharePoint.Client.Utilities

    Public Class PrincipalInfo
        Public Property PrincipalId As Integer
        Public Property LoginName As String = ""
        Public Property DisplayName As String = ""
        Public Property Email As String = ""
        Public Property Department As String = ""
        Public Property JobTitle As String = ""
        Public Property Mobile As String = ""
        Public Property PrincipalType As PrincipalType = PrincipalType.User
    End Class

    Public NotInheritable Class Utility
        Private Sub New()
        End Sub

        ''' <summary>Finds a user of the site by login, e-mail or name; Nothing when there is none.</summary>
        Public Shared Function ResolvePrincipal(context As ClientRuntimeContext, web As Web, strInput As String, scopes As PrincipalType, sources As PrincipalSource, usersContainer As UserCollection, blnInputIsEmailOnly As Boolean) As ClientResult(Of PrincipalInfo)
            Dim r As New ClientResult(Of PrincipalInfo)
            context.Queue(Sub()
                              Dim s = context.mData
                              Dim u As LocalStore.StoreUser
                              If blnInputIsEmailOnly Then
                                  u = s.Users.FirstOrDefault(Function(x) String.Equals(x.Email, strInput, StringComparison.OrdinalIgnoreCase))
                              Else
                                  u = s.FindUser(strInput)
                              End If
                              If u IsNot Nothing Then
                                  r.Value = New PrincipalInfo With {.PrincipalId = u.Id, .LoginName = u.LoginName, .DisplayName = u.Title, .Email = u.Email, .Department = u.Department, .JobTitle = u.JobTitle, .Mobile = u.MobilePhone}
                              End If
                          End Sub)
            Return r
        End Function
    End Class

End Namespace
