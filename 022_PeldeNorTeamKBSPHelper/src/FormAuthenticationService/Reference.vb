' A SOAP client for the SharePoint Authentication web service, with two operations, Login and
' Mode. Each operation has a blocking form and an async form. The blocking form calls Invoke and
' casts element 0 of the returned object array. The async form calls InvokeAsync with a callback
' created on first use; when the call finishes, that callback wraps the raw results in a typed
' CompletedEventArgs and raises the matching event. The constructor, the Url property and the
' UseDefaultCredentials property share one flag. Together they turn default credentials on for a
' local endpoint and off again when the client is pointed at a remote one.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FormAuthenticationService
    
    ''' <summary>
    ''' Every call goes to the current Url, and the SOAP action and namespaces come from the method
    ''' attributes below, so renaming a method does not change what is sent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class Authentication
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The Login completion delegate is created on the first LoginAsync call and reused for
        ''' every later one.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ModeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' When False, default credentials were switched on only because the endpoint looked local,
        ''' so the Url setter may switch them off again; any explicit assignment sets this to True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Order matters here: setting UseDefaultCredentials through the shadowed property marks
        ''' the flag True, so the next line must reset it to False to record that the choice was
        ''' automatic.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TeamIssueTrackerHelper_FormAuthenticationService_Authentication
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even of the current value, marks the credentials as chosen by the caller
        ''' and stops the Url setter from changing them.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event ModeCompleted As ModeCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Login", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As <System.Xml.Serialization.XmlElementAttribute(IsNullable:=false)> LoginResult
            ' The two arguments are sent in this order as the wrapped request elements, and the
            ' single response element comes back at index 0.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            Return CType(results(0),LoginResult)
        End Function
        
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String)
            Me.LoginAsync(username, password, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed through to the completion event and to CancelAsync to tell apart
        ''' several calls that are in flight at once.
        ''' </summary>
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String, ByVal userState As Object)
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            Me.InvokeAsync("Login", New Object() {username, password}, Me.LoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' arg is the InvokeCompletedEventArgs built by InvokeAsync. When no handler is attached
        ''' the result is dropped without an error.
        ''' </summary>
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Mode", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Mode() As AuthenticationMode
            ' An empty array (upper bound -1) is passed because Mode sends no parameters.
            Dim results() As Object = Me.Invoke("Mode", New Object(-1) {})
            Return CType(results(0),AuthenticationMode)
        End Function
        
        Public Overloads Sub ModeAsync()
            Me.ModeAsync(Nothing)
        End Sub
        
        Public Overloads Sub ModeAsync(ByVal userState As Object)
            If (Me.ModeOperationCompleted Is Nothing) Then
                Me.ModeOperationCompleted = AddressOf Me.OnModeOperationCompleted
            End If
            Me.InvokeAsync("Mode", New Object(-1) {}, Me.ModeOperationCompleted, userState)
        End Sub
        
        Private Sub OnModeOperationCompleted(ByVal arg As Object)
            If (Not (Me.ModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModeCompleted(Me, New ModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with this same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Holds the deserialized Login response; each property maps to an element of the same name in
    ''' the service namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2556.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class LoginResult
        
        Private cookieNameField As String
        
        Private errorCodeField As LoginErrorCode
        
        Private timeoutSecondsField As Integer
        
        Public Property CookieName() As String
            Get
                Return Me.cookieNameField
            End Get
            Set
                Me.cookieNameField = value
            End Set
        End Property
        
        Public Property ErrorCode() As LoginErrorCode
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        Public Property TimeoutSeconds() As Integer
            Get
                Return Me.timeoutSecondsField
            End Get
            Set
                Me.timeoutSecondsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw result array from InvokeAsync; index 0 is the return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws when the call failed or was cancelled, so results(0) is
        ''' read only after a successful call.
        ''' </summary>
        Public ReadOnly Property Result() As LoginResult
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginResult)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Values are matched by member name in the XML; the numbers follow declaration order, starting
    ''' at NoError = 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2556.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum LoginErrorCode
        
        NoError
        
        NotInFormsAuthenticationMode
        
        PasswordNotMatch
    End Enum
    
    ''' <summary>
    ''' Values are matched by member name in the XML, so member names must match the service's
    ''' strings exactly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.2556.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum AuthenticationMode
        
        None
        
        Windows
        
        Passport
        
        Forms
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0")>  _
    Public Delegate Sub ModeCompletedEventHandler(ByVal sender As Object, ByVal e As ModeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.2556.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result after a failed or cancelled call rethrows through
        ''' RaiseExceptionIfNecessary instead of returning a value.
        ''' </summary>
        Public ReadOnly Property Result() As AuthenticationMode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AuthenticationMode)
            End Get
        End Property
    End Class
End Namespace
