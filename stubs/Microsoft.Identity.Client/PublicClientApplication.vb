' Stand-in for Microsoft.Identity.Client (MSAL.NET), the sign-in library of the Microsoft identity
' platform. The sign-in service (login.microsoftonline.com) cannot be reached from here, so this is a
' plain stand-in that lets the callers run: no address is called. An interactive sign-in signs in the
' account named by the environment variable MSAL_SIGNIN_ACCOUNT (else the user of the machine) and
' issues an opaque access token for it; the token cache is the application object's own, as in MSAL,
' so a silent request finds an account only after a sign-in through the same object. The mailbox
' stores that take the token (the GemBox.Email stand-in) only check that one is given.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading.Tasks

Namespace Microsoft.Identity.Client

    Public Enum AzureCloudInstance
        None = 0
        AzurePublic = 1
        AzureChina = 2
        AzureGermany = 3
        AzureUsGovernment = 4
    End Enum

    Public Interface IAccount
        ReadOnly Property Username As String
        ReadOnly Property Environment As String
    End Interface

    Friend Class LocalAccount
        Implements IAccount
        Private ReadOnly m_User As String
        Friend Sub New(strUser As String)
            m_User = strUser
        End Sub
        Public ReadOnly Property Username As String Implements IAccount.Username
            Get
                Return m_User
            End Get
        End Property
        Public ReadOnly Property Environment As String Implements IAccount.Environment
            Get
                Return "localhost"
            End Get
        End Property
    End Class

    Public Class AuthenticationResult
        Public ReadOnly Property AccessToken As String
        Public ReadOnly Property Account As IAccount
        Public ReadOnly Property ExpiresOn As DateTimeOffset
        Public ReadOnly Property Scopes As IEnumerable(Of String)
        Friend Sub New(strToken As String, objAccount As IAccount, arrScopes As IEnumerable(Of String), dteExpires As DateTimeOffset)
            AccessToken = strToken
            Account = objAccount
            Scopes = arrScopes
            ExpiresOn = dteExpires
        End Sub
    End Class

    Public Class MsalException
        Inherits Exception
        Public ReadOnly Property ErrorCode As String
        Public Sub New(strErrorCode As String, strMessage As String)
            MyBase.New(strMessage)
            ErrorCode = strErrorCode
        End Sub
    End Class

    ''' <summary>Thrown by a silent request that needs the user to sign in.</summary>
    Public Class MsalUiRequiredException
        Inherits MsalException
        Public Sub New(strErrorCode As String, strMessage As String)
            MyBase.New(strErrorCode, strMessage)
        End Sub
    End Class

    Public Class MsalClientException
        Inherits MsalException
        Public Sub New(strErrorCode As String, strMessage As String)
            MyBase.New(strErrorCode, strMessage)
        End Sub
    End Class

    Public Interface IPublicClientApplication
        Function GetAccountsAsync() As Task(Of IEnumerable(Of IAccount))
        Function AcquireTokenSilent(scopes As IEnumerable(Of String), account As IAccount) As AcquireTokenSilentParameterBuilder
        Function AcquireTokenInteractive(scopes As IEnumerable(Of String)) As AcquireTokenInteractiveParameterBuilder
    End Interface

    Public Class PublicClientApplicationBuilder
        Private ReadOnly m_ClientId As String
        Private m_Tenant As String = "common"

        Private Sub New(strClientId As String)
            m_ClientId = strClientId
        End Sub

        Public Shared Function Create(clientId As String) As PublicClientApplicationBuilder
            If String.IsNullOrEmpty(clientId) Then Throw New ArgumentNullException(NameOf(clientId))
            Return New PublicClientApplicationBuilder(clientId)
        End Function

        Public Function WithAuthority(azureCloudInstance As AzureCloudInstance, tenant As String, Optional validateAuthority As Boolean = True) As PublicClientApplicationBuilder
            If String.IsNullOrEmpty(tenant) Then Throw New ArgumentNullException(NameOf(tenant))
            m_Tenant = tenant
            Return Me
        End Function

        Public Function WithDefaultRedirectUri() As PublicClientApplicationBuilder
            Return Me
        End Function

        Public Function Build() As IPublicClientApplication
            Return New PublicClientApplication(m_ClientId, m_Tenant)
        End Function
    End Class

    Public Class PublicClientApplication
        Implements IPublicClientApplication

        Friend ReadOnly ClientId As String
        Friend ReadOnly Tenant As String
        Friend ReadOnly Cache As New Dictionary(Of String, AuthenticationResult)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(strClientId As String, strTenant As String)
            ClientId = strClientId
            Tenant = strTenant
        End Sub

        Public Function GetAccountsAsync() As Task(Of IEnumerable(Of IAccount)) Implements IPublicClientApplication.GetAccountsAsync
            Return Task.FromResult(Of IEnumerable(Of IAccount))(Cache.Values.Select(Function(r) r.Account).ToList())
        End Function

        Public Function AcquireTokenSilent(scopes As IEnumerable(Of String), account As IAccount) As AcquireTokenSilentParameterBuilder Implements IPublicClientApplication.AcquireTokenSilent
            Return New AcquireTokenSilentParameterBuilder(Me, scopes, account)
        End Function

        Public Function AcquireTokenInteractive(scopes As IEnumerable(Of String)) As AcquireTokenInteractiveParameterBuilder Implements IPublicClientApplication.AcquireTokenInteractive
            Return New AcquireTokenInteractiveParameterBuilder(Me, scopes)
        End Function

        ''' <summary>Signs the account in: a new opaque token, valid one hour, kept in the cache.</summary>
        Friend Function SignIn(strUser As String, arrScopes As IEnumerable(Of String)) As AuthenticationResult
            Dim objResult As New AuthenticationResult("local." & Guid.NewGuid().ToString("N"), New LocalAccount(strUser), arrScopes.ToList(), DateTimeOffset.UtcNow.AddHours(1))
            Cache(strUser) = objResult
            Return objResult
        End Function
    End Class

    Public Class AcquireTokenSilentParameterBuilder
        Private ReadOnly m_App As PublicClientApplication
        Private ReadOnly m_Scopes As IEnumerable(Of String)
        Private ReadOnly m_Account As IAccount
        Friend Sub New(objApp As PublicClientApplication, arrScopes As IEnumerable(Of String), objAccount As IAccount)
            m_App = objApp : m_Scopes = arrScopes : m_Account = objAccount
        End Sub

        ''' <summary>A cached, unexpired token of the account; otherwise the user must sign in.</summary>
        Public Function ExecuteAsync() As Task(Of AuthenticationResult)
            Dim objResult As AuthenticationResult = Nothing
            If m_Account Is Nothing Then
                Return Task.FromException(Of AuthenticationResult)(New MsalUiRequiredException("user_null", "No account or login hint was passed to the AcquireTokenSilent call."))
            End If
            If Not m_App.Cache.TryGetValue(m_Account.Username, objResult) OrElse objResult.ExpiresOn <= DateTimeOffset.UtcNow Then
                Return Task.FromException(Of AuthenticationResult)(New MsalUiRequiredException("no_tokens_found", "No token was found in the cache for " & m_Account.Username & "."))
            End If
            Return Task.FromResult(objResult)
        End Function
    End Class

    Public Class AcquireTokenInteractiveParameterBuilder
        Private ReadOnly m_App As PublicClientApplication
        Private ReadOnly m_Scopes As IEnumerable(Of String)
        Private m_LoginHint As String = ""
        Friend Sub New(objApp As PublicClientApplication, arrScopes As IEnumerable(Of String))
            m_App = objApp : m_Scopes = arrScopes
        End Sub

        Public Function WithLoginHint(loginHint As String) As AcquireTokenInteractiveParameterBuilder
            m_LoginHint = If(loginHint, "")
            Return Me
        End Function

        ''' <summary>
        ''' The interactive sign-in: the login hint, else MSAL_SIGNIN_ACCOUNT, else the machine's user.
        ''' </summary>
        Public Function ExecuteAsync() As Task(Of AuthenticationResult)
            Dim strUser As String = m_LoginHint
            If strUser = "" Then strUser = If(System.Environment.GetEnvironmentVariable("MSAL_SIGNIN_ACCOUNT"), "")
            If strUser = "" Then strUser = System.Environment.UserName
            Return Task.FromResult(m_App.SignIn(strUser, m_Scopes))
        End Function
    End Class
End Namespace
