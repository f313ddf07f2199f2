' Gets a SharePoint ClientContext that sends a bearer token, using a token cached in the registry
' when it still works and otherwise signing in through the Microsoft identity library.
' GetAccessTokenFromSharePointServer drives the flow: it sets the tenant and scopes that
' GetAccessTokenAsync later reads, tests any cached token with a small query, and stores a newly
' acquired token under the root site key. GetClientContext attaches a request handler that reads
' the shared module token field when each request is sent.
Imports Microsoft.SharePoint.Client
Imports Microsoft.Identity.Client
Public Module mAccessToken
    Public Const LANG_ACCESS_TOKEN As String = "actk"

    Public blnTriedAccessToken As Boolean = False

    ' These values are required for authentication.
    Private Const ClientId As String = "YOUR_CLIENT_ID"
    ''' <summary>
    ''' Both are filled on each call to GetAccessTokenFromSharePointServer, so GetAccessTokenAsync
    ''' must run after that method has set them.
    ''' </summary>
    Private TenantId As String
    Private Scopes() As String

    Private _accessToken As String

    Function GetAccessTokenFromSharePointServer(ByVal localUserEmail As String, ByVal SharePointSiteUrl As String) As ClientContext
        Dim intLineNo As Integer = 10
        Dim blnIsError As Boolean = False
        intLineNo = 20
        Dim context As ClientContext = Nothing
        intLineNo = 30
        Dim accessToken As String = ""
        Dim spWeb As Web
        Dim DefaultSharePointIssueTrackerWebUrl As String

        intLineNo = 40
        ' The registry key comes from the root site URL returned here, not the full site URL, so
        ' sites that map to the same root read and write the same cached token.
        DefaultSharePointIssueTrackerWebUrl = mFileHandling.GetRootSiteURL(SharePointSiteUrl)
        intLineNo = 50
        DefaultSharePointIssueTrackerWebUrl = Trim(mCommonCodes.EncodeFolderPath(DefaultSharePointIssueTrackerWebUrl))

        intLineNo = 60
        TenantId = mFileHandling.ExtractDomainFromEmail(localUserEmail)

        intLineNo = 70
        ' Requests the resource's default permissions: the site URL after fncClearEndSlash, with
        ' "/.default" appended.
        Scopes = New String() {mCommonCodes.fncClearEndSlash(SharePointSiteUrl) + "/.default"}

        intLineNo = 80
        ' An empty result means no token is cached, so the first block is skipped and a token is
        ' acquired below.
        accessToken = mCommonCodes.ReadSettingFromRegistry(DefaultSharePointIssueTrackerWebUrl, LANG_ACCESS_TOKEN, "")

        intLineNo = 90
        If accessToken <> "" Then
            intLineNo = 100
            Try
                intLineNo = 110
                context = mAccessToken.GetClientContext(New Uri(SharePointSiteUrl), accessToken)

                intLineNo = 120
                If Not context Is Nothing Then
                    intLineNo = 130
                    intLineNo = 140
                    blnTriedAccessToken = True 'Flag variable so that if it fetches context after issue tracker data is fetched, it doesn't try to fetch it again

                    intLineNo = 150
                    blnIsError = False
                    intLineNo = 160
                End If
                intLineNo = 170
            Catch ex1 As Exception
                intLineNo = 180
                blnIsError = True

                intLineNo = 190
            End Try
            intLineNo = 200
        End If 'If accessToken <> ""

        intLineNo = 210
        If Not context Is Nothing Then
            intLineNo = 220
            Try
                intLineNo = 230
                spWeb = Nothing
                intLineNo = 240
                spWeb = context.Web

                intLineNo = 250
                ' Loading only the Web title is a small round trip that shows whether the cached
                ' token is still accepted; a rejected token makes ExecuteQuery throw.
                context.Load(spWeb, Function(w) w.Title)

                intLineNo = 260
                context.ExecuteQuery()

                intLineNo = 270
                blnIsError = False

                intLineNo = 280
            Catch ex1 As Exception
                intLineNo = 290
                blnIsError = True
                intLineNo = 300
                ' Clearing the context sends the flow into token acquisition below.
                context = Nothing
                intLineNo = 310
                mCommonCodes.WriteSettingToRegistry(DefaultSharePointIssueTrackerWebUrl, LANG_ACCESS_TOKEN, "") 'So that it doesn't run into error again next time.

                intLineNo = 320
            End Try
            intLineNo = 330
        End If 'If Not context Is Nothing

        intLineNo = 340
        ' Reached when no token was cached, when building the context threw, or when the cached
        ' token failed the title check.
        If context Is Nothing Or blnIsError = True Then
            intLineNo = 350
            ' The async work runs on a thread-pool task, and Wait blocks the caller until it
            ' finishes, so this method stays synchronous. A failure of interactive sign-in is not
            ' caught inside the lambda, so it comes out of Wait wrapped in an AggregateException.
            Task.Run(Async Function()
                         'Try getting an access token silently
                         Try
                             accessToken = Await GetAccessTokenAsync(False)

                             blnIsError = False

                         Catch ex As Exception 'if no account available in cache; silent fetching of token fails; interactive sign in is needed
                             blnIsError = True

                         End Try
                         If blnIsError = True Then
                             'Try getting an access token interactively
                             accessToken = Await GetAccessTokenAsync(True)

                         End If
                         Try
                             context = mAccessToken.GetClientContext(New Uri(SharePointSiteUrl), accessToken)

                             ' Only a non-empty token is cached. A new token is stored without the
                             ' title check that cached tokens get.
                             If accessToken <> "" Then
                                 mCommonCodes.WriteSettingToRegistry(DefaultSharePointIssueTrackerWebUrl, LANG_ACCESS_TOKEN, accessToken)
                             End If
                         Catch ex2 As Exception
                             MsgBox("An error occurred 2: " & ex2.Message)
                         End Try
                     End Function).Wait()

            intLineNo = 540
        End If 'If context Is Nothing or blnIsError = True

        intLineNo = 550
        Return context

    End Function

    Function GetClientContext(ByVal webUri As Uri, ByVal accessToken As String) As ClientContext
        Dim newContext As New ClientContext(webUri)

        ' The handler runs before each request this context sends.
        AddHandler newContext.ExecutingWebRequest, AddressOf Context_ExecutingWebRequest

        ' One module field holds the token, so creating a new context also changes the token sent
        ' by any earlier context still in use.
        _accessToken = accessToken

        Return newContext
    End Function

    Private Sub Context_ExecutingWebRequest(sender As Object, e As WebRequestEventArgs)
        'this event handler is used to configure bearer token
        'we give delegate inside GetClientContext function.
        'With this approach we inject token in headers

        '---Inject bearer token in headers---
        e.WebRequestExecutor.RequestHeaders("Authorization") = "Bearer " & _accessToken
    End Sub

    Async Function GetAccessTokenAsync(Optional blnInteractive As Boolean = False) As Threading.Tasks.Task(Of String)

        ' A new client application is built on every call, using the tenant taken from the email
        ' domain, and the accounts are read from its token cache.
        Dim app As IPublicClientApplication = PublicClientApplicationBuilder.Create(ClientId).WithAuthority(AzureCloudInstance.AzurePublic, TenantId, True).WithDefaultRedirectUri.Build()
        Dim accounts As IEnumerable(Of IAccount) = Await app.GetAccountsAsync()

        Dim result As AuthenticationResult

        If blnInteractive = False Then 'to use cache
            ' With no cached account, FirstOrDefault gives Nothing and the silent call fails. The
            ' caller treats that failure as a signal to sign in interactively.
            result = Await app.AcquireTokenSilent(Scopes, accounts.FirstOrDefault).ExecuteAsync()

        Else 'interactive
            result = Await app.AcquireTokenInteractive(Scopes).ExecuteAsync()

        End If

        Return result.AccessToken
    End Function

End Module
