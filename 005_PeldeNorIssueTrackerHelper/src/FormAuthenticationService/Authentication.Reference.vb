' Calls a SOAP authentication web service with a Login and a Mode operation, each offered as a
' blocking call and as an event-based asynchronous call. Authentication sends every request
' through the base SoapHttpClientProtocol. Blocking calls cast the first element of the returned
' array. Asynchronous calls finish through a lazily created callback, which wraps the results in
' LoginCompletedEventArgs or ModeCompletedEventArgs and raises the matching event. Url and
' UseDefaultCredentials shadow the base properties, so an address on localhost uses the current
' Windows credentials until the address moves elsewhere or the caller sets credentials directly.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace FormAuthenticationService
    
    ''' <summary>
    ''' Binds the class to the SOAP binding named AuthenticationSoap, and every request and response
    ''' element uses this namespace, so it must match what the server expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class Authentication
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first LoginAsync call and reused afterwards, so every asynchronous Login
        ''' completes through the same OnLoginOperationCompleted delegate.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy, reused callback as LoginOperationCompleted, but for asynchronous Mode calls.
        ''' </summary>
        Private ModeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once credentials were chosen deliberately, either by the caller through
        ''' UseDefaultCredentials or by the constructor for a non-local address; while False, moving
        ''' Url off localhost switches default credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TeamIssueTrackerHelper_FormAuthenticationService_Authentication
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Marked as not explicit so that a later Url change to a non-local host can undo
                ' this automatic choice.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that each assignment can first decide whether the automatic
        ''' localhost credentials should be dropped.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so useDefaultCredentialsSetExplicitly
                    ' stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any caller assignment, True or False, is recorded as explicit and is no
        ''' longer overridden by the Url setter.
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
        
        '<remarks/>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        '<remarks/>
        Public Event ModeCompleted As ModeCompletedEventHandler
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Login", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal username As String, ByVal password As String) As LoginResult
            ' Sends the two arguments in the parameter order of the Login operation. Invoke blocks
            ' until the response arrives and throws on SOAP faults or transport errors.
            Dim results() As Object = Me.Invoke("Login", New Object() {username, password})
            ' The wrapped response has one return value at index 0, which the XML serializer has
            ' already turned into a LoginResult.
            Return CType(results(0),LoginResult)
        End Function
        
        '<remarks/>
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String)
            ' Overload without user state, so the completion event reports UserState as Nothing.
            Me.LoginAsync(username, password, Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub LoginAsync(ByVal username As String, ByVal password As String, ByVal userState As Object)
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' Returns at once. The callback runs when the response or an error arrives, and
            ' userState comes back unchanged in the event arguments, so callers can tell
            ' overlapping calls apart or cancel one with CancelAsync.
            Me.InvokeAsync("Login", New Object() {username, password}, Me.LoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion from InvokeAsync and expects arg to be an
        ''' InvokeCompletedEventArgs that carries the results, the error, the cancellation flag and
        ''' the user state.
        ''' </summary>
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' With no handler attached to LoginCompleted, nothing is raised and the results are
            ' discarded.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here; they travel in the event arguments and surface only
                ' when a handler reads Result.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/Mode", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Mode() As AuthenticationMode
            ' Mode takes no parameters, so a zero-length argument array is sent.
            Dim results() As Object = Me.Invoke("Mode", New Object(-1) {})
            ' Index 0 holds the deserialized enum member, as with Login.
            Return CType(results(0),AuthenticationMode)
        End Function
        
        '<remarks/>
        Public Overloads Sub ModeAsync()
            Me.ModeAsync(Nothing)
        End Sub
        
        '<remarks/>
        Public Overloads Sub ModeAsync(ByVal userState As Object)
            ' Same lazy creation and reuse of the callback delegate as in LoginAsync.
            If (Me.ModeOperationCompleted Is Nothing) Then
                Me.ModeOperationCompleted = AddressOf Me.OnModeOperationCompleted
            End If
            Me.InvokeAsync("Mode", New Object(-1) {}, Me.ModeOperationCompleted, userState)
        End Sub
        
        Private Sub OnModeOperationCompleted(ByVal arg As Object)
            ' As with Login, the event is raised only when a handler is attached.
            If (Not (Me.ModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ModeCompleted(Me, New ModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call that was started with the same userState
            ' object; its completion event then reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Building a Uri throws when the string is not an absolute URI.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
        
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Class LoginResult
        
        ''' <summary>
        ''' Backing fields for the values in the Login response; the XML serializer fills them
        ''' through the public properties below.
        ''' </summary>
        Private cookieNameField As String
        
        Private errorCodeField As LoginErrorCode
        
        Private timeoutSecondsField As Integer
        
        '<remarks/>
        Public Property CookieName() As String
            Get
                Return Me.cookieNameField
            End Get
            Set
                Me.cookieNameField = value
            End Set
        End Property
        
        '<remarks/>
        Public Property ErrorCode() As LoginErrorCode
            Get
                Return Me.errorCodeField
            End Get
            Set
                Me.errorCodeField = value
            End Set
        End Property
        
        '<remarks/>
        Public Property TimeoutSeconds() As Integer
            Get
                Return Me.timeoutSecondsField
            End Get
            Set
                Me.timeoutSecondsField = value
            End Set
        End Property
        
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array from the asynchronous call; index 0 holds the LoginResult.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '<remarks/>
        Public ReadOnly Property Result() As LoginResult
            Get
                ' Throws instead of returning when the call failed or was cancelled, so handlers
                ' should check Error or Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginResult)
            End Get
        End Property
        
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ModeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw result array from the asynchronous call; index 0 holds the AuthenticationMode.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '<remarks/>
        Public ReadOnly Property Result() As AuthenticationMode
            Get
                ' Throws on a failed or cancelled call, as in LoginCompletedEventArgs.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AuthenticationMode)
            End Get
        End Property
        
    End Class
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum AuthenticationMode
        
        '<remarks/>
        None
        
        '<remarks/>
        Windows
        
        '<remarks/>
        Passport
        
        '<remarks/>
        Forms
    End Enum
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9221.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")>  _
    Public Enum LoginErrorCode
        
        '<remarks/>
        NoError
        
        '<remarks/>
        NotInFormsAuthenticationMode
        
        '<remarks/>
        PasswordNotMatch
    End Enum
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    '<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9221.0")>  _
    Public Delegate Sub ModeCompletedEventHandler(ByVal sender As Object, ByVal e As ModeCompletedEventArgs)
    
End Namespace
