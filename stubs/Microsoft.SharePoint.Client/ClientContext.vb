' Stand-in for the SharePoint client runtime (Microsoft.SharePoint.Client.ClientContext,
' ClientObject, ExceptionHandlingScope, credentials and exceptions). Requests are queued as in the
' real client and run at ExecuteQuery against the local store (Store.vb): the site is read from its
' folder, the queued changes are applied in order, the loaded objects are read, and the site is
' written back, so that what one program writes another reads.
Imports System.Linq.Expressions
Imports System.Net
Imports Microsoft.SharePoint.Client.LocalStore

Namespace Microsoft.SharePoint.Client

    Public Class ServerException
        Inherits Exception
        Public ReadOnly Property ServerErrorTypeName As String
        Public ReadOnly Property ServerErrorCode As Integer
        Public ReadOnly Property ServerErrorValue As String = ""
        Public ReadOnly Property ServerStackTrace As String = ""
        Public ReadOnly Property ServerErrorTraceCorrelationId As String = ""
        Public Sub New(strMessage As String, strTypeName As String, intCode As Integer)
            MyBase.New(strMessage)
            ServerErrorTypeName = strTypeName
            ServerErrorCode = intCode
        End Sub
    End Class

    Public Class ServerUnauthorizedAccessException
        Inherits ServerException
        Public Sub New(strMessage As String)
            MyBase.New(strMessage, "System.UnauthorizedAccessException", -2147024891)
        End Sub
    End Class

    Public Class ClientRequestException
        Inherits Exception
        Public Sub New(strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class FormsAuthenticationLoginInfo
        Public Property LoginName As String
        Public Property Password As String
        Public Sub New()
        End Sub
        Public Sub New(strLoginName As String, strPassword As String)
            LoginName = strLoginName
            Password = strPassword
        End Sub
    End Class

    ''' <summary>Credentials of an online site: the user name is the login of the store.</summary>
    Public Class SharePointOnlineCredentials
        Implements ICredentials
        Public ReadOnly Property UserName As String
        Private ReadOnly mPassword As System.Security.SecureString
        Public Sub New(strUserName As String, password As System.Security.SecureString)
            If String.IsNullOrEmpty(strUserName) Then Throw New ArgumentNullException("username")
            UserName = strUserName
            mPassword = password
        End Sub
        Public Function GetCredential(uri As Uri, authType As String) As NetworkCredential Implements ICredentials.GetCredential
            Return New NetworkCredential(UserName, mPassword)
        End Function
        Public Function GetAuthenticationCookie(url As Uri) As String
            Return "SPOIDCRL=" & Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(UserName & "|" & url.Authority))
        End Function
    End Class

    Public Class WebRequestExecutor
        Public ReadOnly Property WebRequest As HttpWebRequest
        Public ReadOnly Property RequestHeaders As WebHeaderCollection
            Get
                Return WebRequest.Headers
            End Get
        End Property
        Friend Sub New(strUrl As String)
            WebRequest = CType(System.Net.WebRequest.Create(strUrl.TrimEnd("/"c) & "/_vti_bin/client.svc/ProcessQuery"), HttpWebRequest)
        End Sub
    End Class

    Public Class WebRequestEventArgs
        Inherits EventArgs
        Public ReadOnly Property WebRequestExecutor As WebRequestExecutor
        Friend Sub New(e As WebRequestExecutor)
            WebRequestExecutor = e
        End Sub
    End Class

    Public Class ClientResult(Of T)
        Public Property Value As T
    End Class

    ''' <summary>Base of every client object: bound to its context, read from the store on demand.</summary>
    Public MustInherit Class ClientObject
        Friend ctx As ClientRuntimeContext
        Protected Sub New(context As ClientRuntimeContext)
            ctx = context
        End Sub
        Public ReadOnly Property Context As ClientRuntimeContext
            Get
                Return ctx
            End Get
        End Property
        ''' <summary>Reads the object from the store; throws ServerException when it does not exist.</summary>
        Friend MustOverride Sub Refresh()
        Public Function IsPropertyAvailable(strPropertyName As String) As Boolean
            Return True
        End Function
        Public Function IsObjectPropertyInstantiated(strPropertyName As String) As Boolean
            Return True
        End Function
        Public ReadOnly Property ServerObjectIsNull As Boolean?
            Get
                Try
                    Refresh()
                    Return False
                Catch ex As ServerException
                    Return True
                End Try
            End Get
        End Property
    End Class

    ''' <summary>A collection read from the store when first enumerated after each ExecuteQuery.</summary>
    Public MustInherit Class ClientObjectCollection(Of T)
        Inherits ClientObject
        Implements IEnumerable(Of T)
        Private mItems As List(Of T)
        Private mVer As Integer = -1
        Protected Sub New(context As ClientRuntimeContext)
            MyBase.New(context)
        End Sub
        Friend MustOverride Function Fetch() As List(Of T)
        Friend Function Items() As List(Of T)
            If mItems Is Nothing OrElse mVer <> ctx.mVersion Then
                mItems = Fetch()
                mVer = ctx.mVersion
            End If
            Return mItems
        End Function
        Friend Overrides Sub Refresh()
            mItems = Fetch()
            mVer = ctx.mVersion
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
        Default Public ReadOnly Property ItemAt(intIndex As Integer) As T
            Get
                Return Items()(intIndex)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return Items.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator
        End Function
        ''' <summary>The retrieval expressions are accepted; every property is read from the store.</summary>
        Public Function Include(ParamArray retrievals As Expression(Of Func(Of T, Object))()) As IEnumerable(Of T)
            Return Me
        End Function
        Public Function Include(retrievals As IEnumerable(Of Expression(Of Func(Of T, Object)))) As IEnumerable(Of T)
            Return Me
        End Function
    End Class

    ''' <summary>What LoadQuery returns: filled at ExecuteQuery.</summary>
    Friend Class ClientQueryResult(Of T)
        Implements IEnumerable(Of T)
        Private ReadOnly mSource As IEnumerable(Of T)
        Private mItems As New List(Of T)
        Friend Sub New(source As IEnumerable(Of T))
            mSource = source
        End Sub
        Friend Sub Fill()
            Dim co = TryCast(mSource, ClientObject)
            If co IsNot Nothing Then co.Refresh()
            mItems = mSource.ToList
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return mItems.GetEnumerator
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mItems.GetEnumerator
        End Function
    End Class

    Public Class ClientRuntimeContext
        Implements IDisposable

        Public Property Url As String
        Public Property Credentials As ICredentials
        Public Property AuthenticationMode As ClientAuthenticationMode = ClientAuthenticationMode.Default
        Public Property FormsAuthenticationLoginInfo As FormsAuthenticationLoginInfo
        Public Property RequestTimeout As Integer = 180000
        Public Property ApplicationName As String = ""
        Public Property Tag As Object
        Public Event ExecutingWebRequest As EventHandler(Of WebRequestEventArgs)

        Public ReadOnly Property ServerVersion As Version
            Get
                Return New Version(16, 0, 0, 0)
            End Get
        End Property

        Friend mData As StoreSite
        Friend mVersion As Integer = 0
        Friend mOps As New List(Of Action)
        Friend mTarget As List(Of Action)
        Friend mLoads As New List(Of Action)
        Friend mScope As ExceptionHandlingScope

        Public Sub New(strUrl As String)
            If String.IsNullOrEmpty(strUrl) Then Throw New ArgumentNullException("webFullUrl")
            Dim u As Uri = Nothing
            If Not Uri.TryCreate(strUrl, UriKind.Absolute, u) OrElse (u.Scheme <> "http" AndAlso u.Scheme <> "https") Then
                Throw New ArgumentException("Invalid URL: " & strUrl & ".", "webFullUrl")
            End If
            Url = strUrl.TrimEnd("/"c)
            mTarget = mOps
        End Sub

        ''' <summary>The site as last read from the store (read now if never read).</summary>
        Friend Function Data() As StoreSite
            If mData Is Nothing Then
                mData = SiteStore.Open(Url)
                mVersion += 1
            End If
            Return mData
        End Function

        ''' <summary>The login the requests run as, taken from the credentials given.</summary>
        Friend ReadOnly Property CurrentLogin As String
            Get
                If AuthenticationMode = ClientAuthenticationMode.FormsAuthentication AndAlso FormsAuthenticationLoginInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(FormsAuthenticationLoginInfo.LoginName) Then
                    Return FormsAuthenticationLoginInfo.LoginName
                End If
                Dim so = TryCast(Credentials, SharePointOnlineCredentials)
                If so IsNot Nothing Then Return so.UserName
                Dim nc = TryCast(Credentials, NetworkCredential)
                If nc IsNot Nothing AndAlso Not String.IsNullOrEmpty(nc.UserName) Then
                    Return If(String.IsNullOrEmpty(nc.Domain), nc.UserName, nc.Domain & "\" & nc.UserName)
                End If
                Return Environment.UserName
            End Get
        End Property

        Friend Function CurrentStoreUser() As StoreUser
            Return Data.EnsureUser(CurrentLogin)
        End Function

        Friend Sub Queue(a As Action)
            mTarget.Add(a)
        End Sub

        Public Sub Load(Of T As ClientObject)(clientObject As T, ParamArray retrievals As Expression(Of Func(Of T, Object))())
            If clientObject Is Nothing Then Throw New ArgumentNullException("clientObject")
            AddLoad(Sub() clientObject.Refresh())
        End Sub

        Public Function LoadQuery(Of T As ClientObject)(clientObjects As IEnumerable(Of T)) As IEnumerable(Of T)
            Dim r As New ClientQueryResult(Of T)(clientObjects)
            AddLoad(Sub() r.Fill())
            Return r
        End Function

        Public Function LoadQuery(Of T As ClientObject)(clientObjects As IQueryable(Of T)) As IEnumerable(Of T)
            Return LoadQuery(DirectCast(clientObjects, IEnumerable(Of T)))
        End Function

        Private Sub AddLoad(a As Action)
            ' Inside an ExceptionHandlingScope a load is part of the block it is in (its failure
            ' runs the catch block); elsewhere objects are read after all queued changes.
            If mScope Is Nothing Then
                mLoads.Add(a)
            Else
                mTarget.Add(a)
            End If
        End Sub

        Public Function CastTo(Of T As ClientObject)(obj As ClientObject) As T
            If TypeOf obj Is T Then Return DirectCast(CObj(obj), T)
            Dim f = TryCast(obj, Field)
            If f IsNot Nothing AndAlso GetType(Field).IsAssignableFrom(GetType(T)) Then
                Dim r As Field = DirectCast(Activator.CreateInstance(GetType(T), True), Field)
                r.CopyFrom(f)
                Return DirectCast(CObj(r), T)
            End If
            Throw New InvalidCastException("Cannot cast " & obj.GetType.Name & " to " & GetType(T).Name & ".")
        End Function

        ''' <summary>Runs the queued requests against the store and reads the loaded objects.</summary>
        Public Overridable Sub ExecuteQuery()
            RaiseEvent ExecutingWebRequest(Me, New WebRequestEventArgs(New WebRequestExecutor(Url)))
            Using SiteStore.Lock(Url)
                mData = SiteStore.Open(Url)
                mVersion += 1
                Dim user As StoreUser = CheckSignIn()
                CamlEngine.CamlContextUser = user.LoginName
                Dim ops = mOps
                Dim loads = mLoads
                mOps = New List(Of Action)
                mTarget = mOps
                mLoads = New List(Of Action)
                mScope = Nothing
                Try
                    For Each op In ops
                        op()
                    Next
                    mVersion += 1
                    For Each l In loads
                        l()
                    Next
                Finally
                    SiteStore.Save(mData)
                End Try
            End Using
        End Sub

        ''' <summary>Forms sign-in checks the password a user of the store has; other modes trust the login.</summary>
        Private Function CheckSignIn() As StoreUser
            Dim user As StoreUser = mData.FindUser(CurrentLogin)
            If AuthenticationMode = ClientAuthenticationMode.FormsAuthentication AndAlso user IsNot Nothing AndAlso user.Password <> "" Then
                If FormsAuthenticationLoginInfo Is Nothing OrElse FormsAuthenticationLoginInfo.Password <> user.Password Then
                    Throw New WebException("The remote server returned an error: (403) Forbidden.", WebExceptionStatus.ProtocolError)
                End If
            End If
            If user Is Nothing Then user = mData.EnsureUser(CurrentLogin)
            Return user
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mOps.Clear()
            mLoads.Clear()
        End Sub
    End Class

    Public Class ClientContext
        Inherits ClientRuntimeContext

        Private mWeb As Web
        Private mSite As Site

        Public Sub New(strWebFullUrl As String)
            MyBase.New(strWebFullUrl)
        End Sub

        Public Sub New(uri As Uri)
            MyBase.New(uri.AbsoluteUri)
        End Sub

        Public ReadOnly Property Web As Web
            Get
                If mWeb Is Nothing Then mWeb = New Web(Me, Nothing)
                Return mWeb
            End Get
        End Property

        Public ReadOnly Property Site As Site
            Get
                If mSite Is Nothing Then mSite = New Site(Me)
                Return mSite
            End Get
        End Property
    End Class

    ''' <summary>Groups queued requests: when a request of the try part fails, the catch part runs instead.</summary>
    Public Class ExceptionHandlingScope
        Private ReadOnly ctx As ClientRuntimeContext
        Private ReadOnly mTry As New List(Of Action)
        Private ReadOnly mCatch As New List(Of Action)
        Private ReadOnly mFinally As New List(Of Action)
        Private mOuter As List(Of Action)
        Private mOuterScope As ExceptionHandlingScope

        Public Property HasException As Boolean
        Public Property ErrorMessage As String = ""
        Public Property ServerErrorCode As Integer
        Public Property ServerErrorValue As String = ""
        Public Property ServerErrorTypeName As String = ""
        Public Property ServerStackTrace As String = ""
        Public Property Processed As Boolean
        Public Property ServerErrorDetails As Object

        Public Sub New(context As ClientRuntimeContext)
            ctx = context
        End Sub

        Private Class Block
            Implements IDisposable
            Private ReadOnly mEnd As Action
            Public Sub New(a As Action)
                mEnd = a
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
                mEnd()
            End Sub
        End Class

        Public Function StartScope() As IDisposable
            mOuter = ctx.mTarget
            mOuterScope = ctx.mScope
            ctx.mScope = Me
            Return New Block(Sub()
                                 ctx.mTarget = mOuter
                                 ctx.mScope = mOuterScope
                                 mOuter.Add(AddressOf Run)
                             End Sub)
        End Function

        Private Function Into(lst As List(Of Action)) As IDisposable
            ctx.mTarget = lst
            Return New Block(Sub() ctx.mTarget = New List(Of Action))
        End Function

        Public Function StartTry() As IDisposable
            Return Into(mTry)
        End Function

        Public Function StartCatch() As IDisposable
            Return Into(mCatch)
        End Function

        Public Function StartFinally() As IDisposable
            Return Into(mFinally)
        End Function

        Private Sub Run()
            Try
                For Each a In mTry : a() : Next
            Catch ex As ServerException
                HasException = True
                ErrorMessage = ex.Message
                ServerErrorCode = ex.ServerErrorCode
                ServerErrorTypeName = ex.ServerErrorTypeName
                For Each a In mCatch : a() : Next
            Finally
                Processed = True
            End Try
            For Each a In mFinally : a() : Next
        End Sub
    End Class

End Namespace
