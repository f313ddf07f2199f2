' Wraps one SharePoint client-object-model connection for the add-in. It normalizes a site address
' and builds a ClientContext whose credentials depend on mSharePoint.AuthenticationMode, then
' reads and writes lists, list items, fields, attachments, users, subsites and the hidden settings
' list through that context. The shared fields context, web, Url and samlCookieContainer are set
' by Authenticate and AuthenticateCredential and must be in place before any data method runs.
' Most data methods queue their requests and send them in one ExecuteQuery under On Error Resume
' Next. On a failure other than a missing list they call ExecuteActionAgain to prompt for
' credentials, rebuild the context with AuthenticateCredential and jump back to a label to try
' again. Attachments go either through the ASMX Lists service, set up by
' GetListsServiceCredentialFromClientContext, or through direct binary upload.
Imports Microsoft.SharePoint.Client
Imports System.Net
Imports PeldeNor.SharePoint
Imports System.IO

Partial Public Class cCSOM
    ''' <summary>
    ''' The CSOM connection on which the data methods queue their requests. AuthenticateCredential
    ''' builds or replaces it, and GetListsServiceCredentialFromClientContext and
    ''' AuthenticateFBASite read it for the site URL and credentials. GetSettingsFromSP sets it to
    ''' Nothing on its failure path, so it must be rebuilt by AuthenticateCredential before it is
    ''' used again.
    ''' </summary>
    Private context As ClientContext
    ''' <summary>
    ''' Cookies from the ADFS helper in the NTLM-with-STS case.
    ''' GetListsServiceCredentialFromClientContext hands this container to the ASMX Lists proxy so
    ''' the web service call carries the same SAML session. It stays Nothing until an ADFS login has
    ''' run.
    ''' </summary>
    Private samlCookieContainer As CookieContainer = Nothing
    'Original input URL
    Private Url As String

    ''' <summary>
    ''' Records whether the last checked round trip through context succeeded. Most data methods set
    ''' it True after a successful ExecuteQuery and False just before they ask the user for new
    ''' credentials.
    ''' </summary>
    Private blnValidContext As Boolean = False

    ''' <summary>
    ''' Name of the placeholder attachment that AddDummyAttachmentThroughListService adds.
    ''' DeleteDummyAttachmentFromListItem builds its path from the same literal name, so the two
    ''' must be changed together.
    ''' </summary>
    Private Const SP_DUMMY_ATTACHMENT_FILE As String = "TicketInfo.txt"

    ''' <summary>
    ''' Cached root Web of context. The data methods reassign it from context.Web on every attempt,
    ''' so a retry after re-authentication uses a Web from the new context rather than one bound to
    ''' the old connection.
    ''' </summary>
    Private web As Microsoft.SharePoint.Client.Web = Nothing
    ''' <summary>
    ''' ADFS helper from the last NTLM-with-STS login. AuthenticateCredential and SetClientContext
    ''' replace it on each such login and keep it so its SAML cookie container can be read right
    ''' after the context is built.
    ''' </summary>
    Private AM As ADFS = Nothing
    'Constructor method
    Public Sub New()

    End Sub

    Private Sub SetValidServerURL()
        If Right(Url, 1) <> "/" Then
            Url = Url & "/"
        End If

        'Remove the "Web address header if provided
        Url = LCase(Url)
        Url = Replace(Url, "http:\\", "http://")
        Url = Replace(Url, "https:\\", "https://")
        Url = Replace(Url, "\", "/")

        If Len(Url) >= 2 Then
            If Not Left(Url, 7) = "http://" Then
                If Not Left(Url, 8) = "https://" Then
                    Url = Replace(Url, "http:", "")
                    Url = Replace(Url, "https:", "")
                    Url = "http://" & Url
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Normalizes the given site address into Url and builds the connection. It prompts for new
    ''' credentials through ExecuteActionAgain for as long as the user keeps supplying them. It
    ''' returns False for an empty address, a declined or cancelled prompt, or when the error
    ''' handler runs. It returns True once AuthenticateCredential reports no error. Run it before
    ''' the data methods, because they all read context.
    ''' </summary>
    Public Function Authenticate(ByVal strSPSiteURL As String) As Boolean
        On Error GoTo ErrHandler

        Dim Success As Boolean = True

        ' Receives the Erl value of the failing statement from AuthenticateCredential by
        ' reference. It is only appended to the error text shown in the prompt.
        Dim intRetry As Integer = 0
        'The Authenticate variable here enables us to request for user's credential if the
        'SharePoint connectivity script has failed to resolve the
        Dim AuthenticateNow As Boolean = True
        Dim objError As ErrObject = Nothing

        Url = strSPSiteURL

        ' An empty address returns False without building a context.
        If Url <> "" Then
            SetValidServerURL()
            If Url <> "" Then
' Retry point. Control jumps back here after the user supplies new credentials, so
' AuthenticateCredential rebuilds context from them.
Authenticate:
                ' AuthenticateNow is True on the first pass, so the stored credentials for Url are
                ' read. After any prompt it is False, so the values just entered are used as they
                ' stand instead of being overwritten by the stored ones.
                Success = AuthenticateCredential("", AuthenticateNow, objError, intRetry)
                If Not Success Then
                    ' A failure with no captured error object gives up without prompting, and
                    ' Success stays False.
                    If objError Is Nothing Then GoTo SkipSectionError

                    Dim strError As String = objError.Description & " (AuthenticateCredential = " & intRetry & ")"
                    ' The error is classified so ExecuteActionAgain can choose between correcting
                    ' the user name, reporting a lost network and showing the login form.
                    Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(objError)

                    'SharePoint connectivity failed
                    'Request user for appropriate credential
                    'The authentication parameter should only be set when initially connecting
                    'To any authenticated site AND user is prompted for user's credential
                    'The AuthenticateNow variable should only be setthen for the first time
                    'The AuthenticateNow variable ensures that it happens only once
                    If Not ExecuteActionAgain(ErrType, strError) Then GoTo SkipSectionError
                    ' From here on the credential store is not re-read. Reaching the success path
                    ' while this is False is also what triggers saving the credentials below.
                    AuthenticateNow = False
                    Err.Clear()
                    objError = Nothing
                    GoTo Authenticate
' Reached when the prompt is declined or no error object exists. The error is dropped and Success
' stays False.
SkipSectionError:
                    objError = Nothing
                    Err.Clear()
                    GoTo SearchingComplete
                End If

                ' Only credentials that needed a prompt are saved, and only when the user asked
                ' for them to be remembered. A success on the first try leaves the credential
                ' store unchanged.
                If Not AuthenticateNow Then
                    'Check if 'Remember Password' is ticked
                    'If Yes, then save the username and password into the File Credential
                    If mSharePoint.RememberCredential Then
                        mCommonCodes.SaveCredential(Url)
                    End If
                End If
SearchingComplete:
                'this object is no longer required
                objError = Nothing
            Else
                Success = False
            End If
        Else
            Success = False
        End If
        Return Success
        Exit Function
' After logging, the function returns its default value of False.
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.Authenticate", "")
    End Function

    ''' <summary>
    ''' Points the ASMX Lists proxy at the current site's _vti_bin/lists.asmx and gives it the same
    ''' kind of authentication as context, chosen by mSharePoint.AuthenticationMode. Context must
    ''' already exist. It returns True once set up; if the error handler runs, it logs and returns
    ''' False. A mode not matched below leaves the proxy's credentials as they were.
    ''' </summary>
    Private Function GetListsServiceCredentialFromClientContext(ByRef lists As ListService.Lists) As Boolean
        On Error GoTo ErrHandler
        Dim success = True
        ' The endpoint is built from context.Url rather than Url, so it follows whatever site the
        ' context was built for.
        lists.Url = fncClearEndSlash(context.Url) & "/_vti_bin/lists.asmx"
        ' Use the current user's credentials
        If Trim(mSharePoint.UserName) = "" Then mCommonCodes.ReadCredential(fncClearEndSlash(context.Url))

        Select Case mSharePoint.AuthenticationMode
            Case mSharePoint.SPAuthenticationMode.Office365
                lists.UseDefaultCredentials = False

                'SharePoint online
                'If password is not saved, then assume that it's windows authentication 
                If Trim(mSharePoint.UserName) = "" Then
                    ' With no user name, the context's own credentials are reused. For a blank
                    ' user name, AuthenticateCredential sets these to the process's default
                    ' credentials.
                    lists.Credentials = context.Credentials
                Else
                    Dim cred As SharePointOnlineCredentials = Nothing
                    Dim clientContextUri As New Uri(context.Url)

                    'Cloning credentials from CSOM 
                    cred = TryCast(context.Credentials, SharePointOnlineCredentials)

                    If cred Is Nothing Then
                        Dim securePassword As System.Security.SecureString = ToSecureString(mSharePoint.Password)

                        'Create SharePointOnlineCredentials based on explicit user case
                        cred = New SharePointOnlineCredentials(mSharePoint.UserName, securePassword)
                    End If

                    'Clone authentication cookies from CSOM 
                    If cred IsNot Nothing Then
                        ' GetAuthenticationCookie returns the value in 'SPOIDCRL=...' form. The
                        ' leading characters found in 'SPOIDCRL=' are trimmed off, and the rest is
                        ' stored as an SPOIDCRL cookie for the site's authority (host and port) in
                        ' a new container.
                        Dim authCookie As String = cred.GetAuthenticationCookie(clientContextUri)
                        lists.CookieContainer = New CookieContainer()
                        lists.CookieContainer.Add(New Cookie("SPOIDCRL", authCookie.TrimStart("SPOIDCRL=".ToCharArray()), [String].Empty, clientContextUri.Authority))
                    End If
                End If
            ' Forms mode: AuthenticateFBASite logs in again through authentication.asmx, and the
            ' session cookie it returns is the proxy's only credential.
            Case mSharePoint.SPAuthenticationMode.Forms
                lists.UseDefaultCredentials = False
                lists.CookieContainer = New CookieContainer()
                lists.CookieContainer.Add(AuthenticateFBASite())
            Case mSharePoint.SPAuthenticationMode.DefaultCredentials
                lists.UseDefaultCredentials = True
            Case mSharePoint.SPAuthenticationMode.NTLM
                lists.UseDefaultCredentials = False
                ' With no STS configured, the context holds Windows or network credentials that
                ' the proxy can reuse. With an STS, the context came from the ADFS helper, and
                ' only the SAML cookies kept in samlCookieContainer authenticate the proxy.
                If mSharePoint.STS = "" Then
                    ' In NTLM scenario
                    lists.Credentials = context.Credentials
                Else
                    ' in Claims scenario
                    lists.CookieContainer = samlCookieContainer
                End If
        End Select
        Return success
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListsServiceCredentialFromClientContext", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Update ClientContext with user credentials, credential manager value, explicitly entered username and password.
    ''' </summary>
    ''' <param name="SiteURL">The SharePoint Server / Site collection URL</param>
    ''' <param name="blnReadCredential">Setting this to True if the credential information must be read from the
    ''' credential manager</param>
    ''' <returns>True if update was successful and False if a failure occur</returns>
    Private Function AuthenticateCredential(Optional ByVal SiteURL As String = "", Optional ByVal blnReadCredential As Boolean = True, Optional ByRef objLastError As ErrObject = Nothing, Optional ByRef strLineNumber As Integer = 0) As Boolean
        On Error GoTo ErrHandler

        Dim Success As Boolean = True
        Dim strSPSiteURL As String = ""

        If SiteURL = "" Then
            strSPSiteURL = Url
        Else
            strSPSiteURL = SiteURL
        End If

        ' Skipped on retries, so credentials the user just typed into the login form are not
        ' replaced by the stored ones.
        If blnReadCredential Then mCommonCodes.ReadCredential(strSPSiteURL)

        ' From here an exception only sets Err. Execution carries on to the timeout step and the
        ' Err check at the end, which turn the error into a False result.
        On Error Resume Next
        ' An Office 365 address is treated as SharePoint Online even when another mode is
        ' configured. Without a user name the default Windows credentials are used; otherwise a
        ' SharePointOnlineCredentials is built from the stored password.
        If IsOffice365Site(strSPSiteURL) Or (mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Office365) Then
            If Trim(mSharePoint.UserName) = "" Then
                context = New ClientContext(strSPSiteURL)
                context.Credentials = CredentialCache.DefaultCredentials
            Else
                Dim securePassword As System.Security.SecureString = ToSecureString(mSharePoint.Password)
                Dim credential As New SharePointOnlineCredentials(mSharePoint.UserName, securePassword)
                context = New ClientContext(strSPSiteURL)
                context.Credentials = credential
            End If
        Else
            Select Case mSharePoint.AuthenticationMode
                Case mSharePoint.SPAuthenticationMode.DefaultCredentials
                    'Windows Authentication
                    context = New ClientContext(strSPSiteURL)
                    context.Credentials = CredentialCache.DefaultCredentials
                Case mSharePoint.SPAuthenticationMode.Forms
                    context = New ClientContext(strSPSiteURL)
                    ' Forms mode attaches the stored user name and password as forms login info to
                    ' the context's requests.
                    context.AuthenticationMode = Microsoft.SharePoint.Client.ClientAuthenticationMode.FormsAuthentication
                    context.FormsAuthenticationLoginInfo = New FormsAuthenticationLoginInfo(mSharePoint.UserName, mSharePoint.Password)
                Case mSharePoint.SPAuthenticationMode.NTLM
                    'Define the trust symbol between server and Active Directory server
                    If mSharePoint.urn2 = "" Then
                        mSharePoint.idpld = "urn:sharepoint:saml"
                    Else
                        mSharePoint.idpld = "urn:" & Trim(mSharePoint.urn2) & ":" & Trim(mSharePoint.urn3)
                    End If

                    ' The user-name test and the STS test give four cases. Without an STS, the
                    ' context gets either the default credentials or an explicit NetworkCredential
                    ' with the domain. With an STS, the ADFS helper returns a ready context, even
                    ' for a blank user name, and its SAML cookies are kept for the ASMX proxy.
                    If Trim(mSharePoint.UserName) = "" Then
                        'If password is not saved, then assume that it's windows authentication
                        If mSharePoint.STS = "" Then
                            'Normal windows authentication
                            context = New ClientContext(strSPSiteURL)
                            context.Credentials = System.Net.CredentialCache.DefaultCredentials
                        Else
                            'User trying to login to Office365 using ADFS and using currently logged on Windows username and password
                            AM = New ADFS
                            context = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain, mSharePoint.STS, mSharePoint.idpld, 10)
                            ' The SAML cookies are captured right after the ADFS login so the ASMX
                            ' Lists proxy can reuse the same session later.
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    Else
                        If mSharePoint.STS = "" Then
                            'Normal Windows Authentication Challenge
                            context = New ClientContext(strSPSiteURL)
                            context.Credentials = New NetworkCredential(mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain)
                        Else
                            'User trying to login to Office365 using ADFS
                            AM = New ADFS
                            context = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain, mSharePoint.STS, mSharePoint.idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    End If
                ' Any other mode leaves context as it was, which may be Nothing or the previous
                ' connection.
                Case Else
                    'Do nothing
            End Select
        End If
        If Not context Is Nothing Then
            ' 720000 ms is 12 minutes. The timeout is applied to whichever context is now held,
            ' including an earlier one when no branch built a new one.
            context.RequestTimeout = 720000 '12 minutes
        End If

        ' The caller receives the Erl value and the Err object and builds its prompt text from
        ' them.
        If Err.Number <> 0 Then
            strLineNumber = Erl
            objLastError = Err
            Success = False
        End If

        Return Success
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AuthenticateCredential", "strSPSiteURL=" & strSPSiteURL)
    End Function
    ''' <summary>
    ''' Update ClientContext with user credentials, credential manager value, explicitly entered username and password.
    ''' </summary>
    ''' <param name="objTempClientContext">The Client object to receive the updated credentials</param>
    Private Sub SetClientContext(ByRef objTempClientContext As Microsoft.SharePoint.Client.ClientContext)
        On Error GoTo ErrHandler

        Dim strSPSiteURL As String = Url

        mCommonCodes.ReadCredential(strSPSiteURL)

        On Error Resume Next
        If IsOffice365Site(strSPSiteURL) Or (mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.Office365) Then
            If Trim(mSharePoint.UserName) = "" Then
                objTempClientContext.Credentials = CredentialCache.DefaultCredentials
            Else
                Dim securePassword As System.Security.SecureString = ToSecureString(mSharePoint.Password)
                Dim credential As New SharePointOnlineCredentials(mSharePoint.UserName, securePassword)
                objTempClientContext.Credentials = credential
            End If
        Else
            Select Case mSharePoint.AuthenticationMode
                Case mSharePoint.SPAuthenticationMode.DefaultCredentials
                    'Windows Authentication
                    objTempClientContext.Credentials = CredentialCache.DefaultCredentials
                Case mSharePoint.SPAuthenticationMode.Forms
                    objTempClientContext.AuthenticationMode = Microsoft.SharePoint.Client.ClientAuthenticationMode.FormsAuthentication
                    objTempClientContext.FormsAuthenticationLoginInfo = New FormsAuthenticationLoginInfo(mSharePoint.UserName, mSharePoint.Password)
                Case mSharePoint.SPAuthenticationMode.NTLM
                    'Define the trust symbol between server and Active Directory server
                    If mSharePoint.urn2 = "" Then
                        mSharePoint.idpld = "urn:sharepoint:saml"
                    Else
                        mSharePoint.idpld = "urn:" & Trim(mSharePoint.urn2) & ":" & Trim(mSharePoint.urn3)
                    End If

                    If Trim(mSharePoint.UserName) = "" Then
                        'If password is not saved, then assume that it's windows authentication
                        If mSharePoint.STS = "" Then
                            'Normal windows authentication
                            objTempClientContext.Credentials = System.Net.CredentialCache.DefaultCredentials
                        Else
                            'User trying to login to Office365 using ADFS and using currently logged on Windows username and password
                            AM = New ADFS
                            ' ByRef lets this assignment replace the caller's context with the one
                            ' the ADFS helper returns.
                            objTempClientContext = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain, mSharePoint.STS, mSharePoint.idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    Else
                        If mSharePoint.STS = "" Then
                            'Normal Windows Authentication Challenge
                            objTempClientContext.Credentials = New System.Net.NetworkCredential(mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain)
                        Else
                            'User trying to login to Office365 using ADFS
                            AM = New ADFS
                            objTempClientContext = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, mSharePoint.UserName, mSharePoint.Password, mSharePoint.Domain, mSharePoint.STS, mSharePoint.idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    End If
                Case Else
                    'Do nothing
            End Select
        End If

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetClientContext", "strSPSiteURL=" & strSPSiteURL)
    End Sub
    ''' <summary>
    ''' Logs in to the site's authentication.asmx with the stored user name and password. It returns
    ''' the session cookie issued for context.Url, or Nothing when the login reports any error code
    ''' or the cookie lookup throws. Context must be set. In Forms mode the returned cookie is added
    ''' to the ASMX Lists proxy.
    ''' </summary>
    Private Function AuthenticateFBASite() As Cookie
        Dim lineN As Integer = 10
        Dim listUrl As String

        listUrl = context.Url
        lineN = 20
        'Instantiate authentication web service to get the cookie of current site
        Dim authCookie As Cookie = Nothing

        lineN = 30
        Using authenticationSvc As New FormAuthenticationService.Authentication

            lineN = 40
            authenticationSvc.Url = fncClearEndSlash(listUrl) & "/_vti_bin/authentication.asmx"
            lineN = 50
            ' A fresh container lets the proxy keep the cookie that Login sets, so it can be read
            ' back below.
            authenticationSvc.CookieContainer = New CookieContainer()
            ' Get the authentication cookie
            lineN = 60
            Dim loginResult As FormAuthenticationService.LoginResult = authenticationSvc.Login(mSharePoint.UserName, mSharePoint.Password)

            lineN = 70
            ' Only NoError yields a cookie. A wrong password and every other error code return
            ' Nothing, which leaves the Forms-mode proxy without a session.
            If loginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.NoError Then
                lineN = 80

                Try
                    lineN = 90
                    Dim siteUri As New Uri(listUrl)
                    ' The cookie named by the login result is picked from those the container
                    ' holds for the site URI. If no cookie of that name exists, the string indexer
                    ' returns Nothing.
                    Dim authenticationCookies As CookieCollection = authenticationSvc.CookieContainer.GetCookies(siteUri)

                    lineN = 100
                    authCookie = authenticationCookies(loginResult.CookieName)

                    ' Return authentication cookie
                    lineN = 110
                    Return authCookie
                Catch ex As Exception
                    lineN = 130
                    Return authCookie
                End Try
            Else
                If loginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.PasswordNotMatch Then
                    lineN = 160
                    Return authCookie
                Else
                    lineN = 180
                    Return authCookie
                End If
            End If
        End Using
    End Function
    ''' <summary>
    ''' ProcNameExecuteActionAgain1 displays a connect to SharePoint screen that allows the user to enter a new user's name and password 
    ''' after a previous authentication attempt had failed due to user providing an incorrect username password credential
    ''' </summary>
    ''' <param name="ErrorType">The type of SharePoint ListItem/Field error that just occured which caused this page to be called</param>
    ''' <returns>True if procedure must be called again and false if it must not</returns>
    Public Function ExecuteActionAgain(ByVal ErrorType As CSOMErrorType, Optional ByVal errDesc As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim callAgain As Boolean = False

        'Select which error occured during authentication Of site
        If ErrorType <> CSOMErrorType.NoError And Not ErrorType = CSOMErrorType.ListDontExist Then
            If ErrorType = CSOMErrorType.WrongUserNamePassword Then
                'First try correcting username
                If InStr(mSharePoint.UserName, "/") > 0 Or InStr(mSharePoint.UserName, "\") > 0 Then
                    mSharePoint.UserName = fncGetOnlyUserNameFromLoginBox(mSharePoint.UserName)
                    If mSharePoint.UserName <> "" Then
                        callAgain = True
                        Return callAgain
                        Exit Function
                    Else
                        'the Userid is not in the correct format, so let's request for new password
                    End If
                End If
            End If

            ' When the outside-network check fails, no retry is offered, so a disconnected machine
            ' does not loop through login prompts. The outage message is shown only while
            ' blnDisconnectedNetworkMessageDisplayed is still False.
            If Not IsOutsideNetworkAvailable() Then
                If blnDisconnectedNetworkMessageDisplayed = False Then
                    blnDisconnectedNetworkMessageDisplayed = True
                    MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(Url) & "' is unavailable!" & vbNewLine & vbNewLine & "Review your network connectivity and try back again later.", MsgBoxStyle.Critical, "Team Issue Tracker Helper")
                End If
                callAgain = False
                Return callAgain
                Exit Function
            End If

            'Call a form to let user insert a new correct username and password
            Dim WarningMessage As String = ""
            ' The login form is shown modally, so execution continues only after the user closes
            ' it.
            Dim frmLogin As New login
            ' The title and label show the target site, and the label's Tag also carries Url.
            frmLogin.Text = LANG_CONNECT_TO & " '" & TrimServerDisplayName(Url) & "'."
            frmLogin.lblConnectingTo.Text = Url
            frmLogin.lblConnectingTo.Tag = Url

            If mSharePoint.UserName <> "" Then
                WarningMessage = LANG_INVALID_USERNAME_PASSWORD
            Else
                WarningMessage = ""
            End If

            ' A supplied error description replaces the generic invalid-credential warning, so the
            ' user sees the actual server message.
            If errDesc <> "" Then WarningMessage = errDesc

            frmLogin.lblwarning.Text = WarningMessage
            frmLogin.ShowDialog()
            'Just check which button was clicked
            If Not mSharePoint.Cancelled Then
                'User want to input new credential
                callAgain = True
                Return callAgain
                Exit Function
            End If
            'User wants to use default credential
            callAgain = False
        ElseIf ErrorType = CSOMErrorType.NoError Then
            'Do nothing
        Else
            'Do nothing
        End If

        Return callAgain
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.ExecuteActionAgain1", "")
    End Function
    ''' <summary>
    ''' ProcNameExecuteActionAgain2 is the overloaded version of ProcNameExecuteActionAgain1. It is slightly faster to call
    ''' </summary>
    ''' <param name="errObject">The type of SharePoint Listitem/field error that just occured which caused this page to be called with is in a catch statement</param>
    ''' <returns>True if procedure must be called again and false if it must not</returns>
    Public Function ExecuteActionAgain(ByVal errObject As ErrObject) As Boolean
        On Error GoTo ErrHandler

        Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(errObject)

        Return ExecuteActionAgain(ErrType, errObject.Description)
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.ExecuteActionAgain2", "")
    End Function


    ''' <summary>
    ''' Get the collection of subsites of the site the user is connected to
    ''' </summary>
    Public Function GetWebCollection() As Microsoft.SharePoint.Client.WebCollection
        On Error GoTo ErrHandler

        web = context.Web
        ' Only the named properties are requested for the Web in this call.
        context.Load(web, Function(website) website.Webs, Function(website) website.Id, Function(website) website.Title, Function(website) website.CurrentUser)
        context.ExecuteQuery()

        ' Runs on every successful connect, so the stored current-user details follow whoever
        ' authenticated last.
        SaveCurrentUserInfoToRegistry(web.CurrentUser)

        Return web.Webs
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetWebCollection", "")
    End Function


    ''' <summary>
    ''' Copies the id, login name, e-mail and display name of the given user into the shared
    ''' current-user variables, and writes each non-empty one to the registry under its own value
    ''' name. The user's properties must have been loaded by the caller's last query. Reading an
    ''' unloaded property raises an error that goes to the handler and leaves the remaining values
    ''' unsaved. A Nothing user is ignored.
    ''' </summary>
    Private Sub SaveCurrentUserInfoToRegistry(objSPUser As User)
        On Error GoTo ErrHandler

        If objSPUser IsNot Nothing Then
            CurrentUserID = objSPUser.Id
            CurrentUserLoginName = objSPUser.LoginName
            CurrentUserEmailAddress = objSPUser.Email
            CurrrentUserDisplayName = objSPUser.Title

            ' Empty values are not written, so a user without an e-mail leaves the previously
            ' stored address in place.
            If CurrentUserID <> "" Then
                WriteSettingToRegistry("", CurrentUserIDRegName, CurrentUserID)
            End If

            If CurrentUserLoginName <> "" Then
                WriteSettingToRegistry("", CurrentUserLoginNameRegName, CurrentUserLoginName)
            End If

            If CurrentUserEmailAddress <> "" Then
                WriteSettingToRegistry("", CurrentUserEmailRegName, CurrentUserEmailAddress)
            End If

            If CurrrentUserDisplayName <> "" Then
                WriteSettingToRegistry("", CurrentUserDisplayNameRegName, CurrrentUserDisplayName)
            End If
        End If

        objSPUser = Nothing

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.SaveCurrentUserInfoToRegistry", "")
    End Sub

    ''' <summary>
    ''' Adds one cField per subweb, keyed by the absolute URL that GetValidRootURL builds from Url
    ''' and the subweb's server-relative path. The Webs collection must already be loaded, as
    ''' GetWebCollection does. Dictionary.Add throws on a URL already present, which sends control
    ''' to the handler and stops the remaining subwebs from being added.
    ''' </summary>
    Private Sub LoadSubSitesToDictionary(ByVal objWebs As WebCollection, ByRef dicSubSites As Dictionary(Of String, cField))
        On Error GoTo ErrHandler

        Dim objWeb As Web = Nothing
        Dim objField As cField = Nothing

        For Each objWeb In objWebs
            Dim sURL As String = GetValidRootURL(Url, objWeb.ServerRelativeUrl)

            objField = New cField
            objField.sName = objWeb.Title
            objField.sURL = sURL

            dicSubSites.Add(sURL, objField)
        Next
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.LoadSubSitesToDictionary", "")
    End Sub

    Public Function GetValidRootURL(ByVal SiteParentURL As String, ByVal SubSiteRelativeURL As String) As String
        On Error GoTo ErrHandler
        Dim sURL As String = SiteParentURL
        Dim sSubSiteRelativeURLPos As Integer = 0
        Dim sSubSiteRelativeURL As String = SiteParentURL
        Dim sCompareSegmentOne As String = ""
        Dim sCompareSegmentTwo As String = ""

        sSubSiteRelativeURLPos = InStrRev(SubSiteRelativeURL, "/")

        ' Takes everything up to and including the last '/', for example '/sites/a/' from
        ' '/sites/a/sub', or just '/' from '/sub'.
        If sSubSiteRelativeURLPos > 0 Then sCompareSegmentTwo = Left(SubSiteRelativeURL, sSubSiteRelativeURLPos)

        If sCompareSegmentTwo <> "" Then
            If Right(sSubSiteRelativeURL, 1) <> "/" Then
                sSubSiteRelativeURL = sSubSiteRelativeURL & "/"
            End If
            ' Takes the tail of the parent with the same length as that segment, so the comparison
            ' asks whether the parent URL ends with the subsite's parent path.
            sCompareSegmentOne = Mid(sSubSiteRelativeURL, Len(sSubSiteRelativeURL) - Len(sCompareSegmentTwo) + 1)
            If sCompareSegmentOne = sCompareSegmentTwo And Len(sCompareSegmentOne) > 1 Then
                sURL = fncClearEndSlash(SiteParentURL) & "/" & Replace(SubSiteRelativeURL, sCompareSegmentTwo, "")
            Else
                sURL = fncClearEndSlash(SiteParentURL) & SubSiteRelativeURL
            End If
        End If

        Return sURL
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.GetValidRootURL", "")
    End Function

    ''' <summary>
    ''' Fills dicLists with one cField per list that passes the filter, keyed by the lowercased site
    ''' URL joined to the list's relative default-view URL. The list collection must already carry
    ''' BaseTemplate, BaseType, Title, Id and DefaultViewUrl. A Nothing collection adds nothing, and
    ''' when a URL is already present its first entry is kept.
    ''' </summary>
    Private Sub LoadListsToDictionary(ByVal objLists As ListCollection, ByRef dicLists As Dictionary(Of String, cField), Optional intListType As Integer = 0)
        On Error GoTo ErrHandler
        Dim objList As List = Nothing
        Dim SuccessfullyAdded As Boolean = False
        Dim objField As cField = Nothing
        Dim intItemType As Integer = 0

        If objLists IsNot Nothing Then
            For Each objList In objLists
                SuccessfullyAdded = True

                intItemType = objList.BaseTemplate

                ' A list is kept when its template number equals intListType.
                If intItemType = intListType Then
                    SuccessfullyAdded = True
                Else
                    SuccessfullyAdded = False
                End If

                'Whether the Tasks list has been created or not, always add it
                If intListType = 0 Or intListType = 100 Or intListType = 107 Then
                    SuccessfullyAdded = True
                End If

                'Do not add the web template at this time.
                If objList.BaseType = BaseType.DocumentLibrary Or objList.BaseTemplate = 112 Then
                    SuccessfullyAdded = False
                End If

                'Check if the list was successfully added to the drop-down
                'if yes then also check to add its associated captions too
                If SuccessfullyAdded Then
                    objField = New cField
                    objField.ListType = intItemType
                    objField.sName = objList.Title
                    ' The 'B' format puts the id in braces, a form that Guid.TryParse and New Guid
                    ' accept when the data methods later resolve the list by id.
                    objField.GUID = objList.Id.ToString("B")
                    objField.sURL = fncClearEndSlash(LCase(Me.Url)) & GetListViewURLRelative(objList.DefaultViewUrl)
                    If dicLists.ContainsKey(objField.sURL) = False Then
                        dicLists.Add(objField.sURL, objField)
                    End If
                End If
            Next
        End If
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.LoadListsToDictionary", "")
    End Sub
    ''' <summary>
    ''' Returns the field collection of a list given by title or by GUID string, and loads the
    ''' current user in the same round trip. blnAuthenticated tells the outcomes apart: fields and
    ''' True on success, Nothing and True when the list does not exist, and Nothing and False when
    ''' the user declines to re-enter credentials. Other failures prompt through ExecuteActionAgain,
    ''' rebuild context and retry from the label.
    ''' </summary>
    Public Function GetListFields(ByVal strList As String, ByRef blnAuthenticated As Boolean) As FieldCollection
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
' Retry point. Everything below is rebuilt from the new context, because client objects belong to
' the ClientContext that created them.
CheckListFieldsAvailability:

        web = context.Web

        Dim objList As List

        ' A string that is a GUID is treated as a list id; anything else is looked up as a title.
        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        ' The current user is loaded in the same request so SaveCurrentUserInfoToRegistry can read
        ' it without another round trip.
        context.Load(web.CurrentUser)

        context.Load(objList.Fields)
        ' Resume Next turns a failed ExecuteQuery into an Err value, so the branches below can
        ' classify it instead of jumping to the handler.
        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            ' blnFoundContext is True only after a prompted retry, so credentials are saved only
            ' when they were re-entered and the user chose to remember them.
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            blnAuthenticated = True
            SaveCurrentUserInfoToRegistry(web.CurrentUser)

            Return objList.Fields
            Exit Function
        Else
            Dim strError As String = Err.Description & " (GetListFields = " & Erl() & ") "

            Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

            ' A missing list is reported as authenticated with no result, so callers do not ask
            ' for credentials because of it.
            If ErrType = CSOMErrorType.ListDontExist Then
                Err.Clear()
                blnAuthenticated = True
                Exit Function
            Else
                blnValidContext = False
                If Me.ExecuteActionAgain(ErrType, strError) Then
                    blnFoundContext = True
                    Err.Clear()
                    ' Passing False skips re-reading the stored credentials, so the values from
                    ' the login form are the ones used.
                    Call Me.AuthenticateCredential("", False)
                    GoTo CheckListFieldsAvailability
                Else
                    blnAuthenticated = False
                    Exit Function
                End If
            End If
        End If
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListFields", "")
    End Function

    ''' <summary>
    ''' Uses the same lookup and retry scheme as GetListFields, but returns the List itself with its
    ''' default properties loaded. The stored credentials are re-read only before the first attempt.
    ''' </summary>
    Public Function GetList(ByVal strList As String, ByRef blnAuthenticated As Boolean) As Microsoft.SharePoint.Client.List
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckListFieldsAvailability:

        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        context.Load(web.CurrentUser)

        context.Load(objList)

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True

            Return objList
            Exit Function
        Else
            ' A retry is offered only when no user name is held after the failure. Otherwise the
            ' error goes straight to the handler, and Nothing is returned with blnAuthenticated
            ' unchanged.
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (GetList = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                    Exit Function
                Else
                    blnValidContext = False
                    If Me.ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Err.Clear()
                        Call Me.AuthenticateCredential("", False)
                        GoTo CheckListFieldsAvailability
                    Else
                        blnAuthenticated = False
                        Exit Function
                    End If
                End If
            Else
                GoTo ErrHandler
            End If
        End If

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetList", "")
    End Function

    ''' <summary>
    ''' Queries a list with a CAML view built from strQueryXML and the requested field names, and
    ''' returns the items with only those fields loaded. An empty list name returns Nothing at once
    ''' without setting blnAuthenticated. Otherwise the three outcomes and the prompt-and-retry
    ''' scheme are the same as in GetListFields.
    ''' </summary>
    Public Function GetListItems(ByVal strList As String, ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean) As IEnumerable(Of ListItem)
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False

        If strList = "" Then Exit Function

CheckListFieldsAvailability:
        Dim ViewXML As String

        Dim objCamlQuery As New CamlQuery()
        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        ViewXML = ""
        'the ViewXML variable holds the Query being sent to the ListItems object from SharePoint.
        Dim strViewFields As String = ""

        ' GetFieldsXML turns the names into the ViewFields part, which limits the columns the
        ' server sends. The Include expressions below decide which fields are loaded into each
        ' item.
        strViewFields = GetFieldsXML(ViewFields)

        If strQueryXML <> "" Then
            ' The query is accepted with or without its outer element. '<Where>...</Where>'
            ' becomes '<Query><Where>...</Where></Query>', while text already starting with
            ' '<Query>' in any letter case is kept. An empty query adds no Query element, so all
            ' items are returned up to the row limit.
            If UCase(Left(strQueryXML, 7)) <> "<QUERY>" Then
                'In case string does not the leading Query and ending Query tag, then append it
                strQueryXML = "<Query>" & strQueryXML & "</Query>"
            End If
        End If

        ViewXML = "<View>"

        ViewXML = ViewXML & strQueryXML
        ViewXML = ViewXML & strViewFields
        ' The view asks for at most 100000 rows in one response, so larger lists are cut off at
        ' that count.
        ViewXML = ViewXML & "<RowLimit>100000</RowLimit>"
        ViewXML = ViewXML & "</View>"

        objCamlQuery.ViewXml = ViewXML
        ' False asks the server for date values in the site's local time rather than in UTC.
        objCamlQuery.DatesInUtc = False

        Dim listItems As ListItemCollection = objList.GetItems(objCamlQuery)

        ' View Fields
        Dim listItemLoadExpressions = CreateListItemLoadExpressions(ViewFields)

        Dim listColItems As IEnumerable(Of ListItem) = Nothing

        ' LoadQuery returns a separate enumerable that ExecuteQuery fills, and listItems itself
        ' stays unloaded. Callers must use the returned value.
        listColItems = context.LoadQuery(listItems.Include(listItemLoadExpressions))

        context.Load(web.CurrentUser)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
            Return listColItems
            Exit Function
        Else
            Dim strError As String = Err.Description & " (GetListItems = " & Erl() & ") "

            Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

            If ErrType = CSOMErrorType.ListDontExist Then
                Err.Clear()
                blnAuthenticated = True
                Exit Function
            Else
                blnValidContext = False
                If Me.ExecuteActionAgain(ErrType, strError) Then
                    blnFoundContext = True
                    Err.Clear()
                    Call Me.AuthenticateCredential("", False)
                    GoTo CheckListFieldsAvailability
                Else
                    blnAuthenticated = False
                    Exit Function
                End If
            End If
        End If
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListItems", ViewXML & vbNewLine & vbNewLine & context.Url)
    End Function


    ''' <summary>
    ''' This function accepts a field object variables as an array of the base data type of the SharePoint
    ''' list field and then proceed to create the SharePoint field in the form of XML text. Definition of
    ''' has the important Attributes and is then embedded into the XML output of this function.
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <param name="dicFieldsToUpdate">The array consists of the SharePoint internal fields and the new updated values they must assume.</param>
    ''' <returns>The function returns true if field was successfully updated.</returns>
    Public Function UpdateFieldSchemaOfListBatch(ByVal strList As String, ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
        On Error GoTo ErrHandler
        'The UpdateFieldSchema function accepts a Dictionary collection as an argument. The Key portion of the collection holds
        'the internal field name that is being targeted. The Field.Value of the collection holds the new value we need to update to.
        'It then loops round and update each of the field values to its new value
        Dim blnFoundContext As Boolean = False
CheckSchema:
        Dim blnAuthenticated As Boolean = False
        Dim objSPFieldFromList As Microsoft.SharePoint.Client.Field = Nothing

        web = context.Web
        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        context.Load(objList.Fields)

        context.Load(web.CurrentUser)

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True

            ' An empty field collection skips all updates, but the final query is still sent.
            If objList.Fields.Count > 0 Then

                Dim objSPFieldDefinition As SPFieldUpdate = Nothing

                'First of all loop through all the fields provided as arguments to this function
                For Each objSPFieldDefinition In dicFieldsToUpdate.Values

                    ' The lookup is only queued here; a name that matches no field surfaces as an
                    ' error from the final ExecuteQuery.
                    objSPFieldFromList = objList.Fields.GetByInternalNameOrTitle(objSPFieldDefinition.InternalName)

                    If objSPFieldFromList IsNot Nothing Then

                        'Check its data type and update it accordingly
                        Select Case objSPFieldDefinition.DataType
                            ' Date and counter fields are left as they are.
                            Case FieldType.DateTime, FieldType.Counter

                                Exit Select
                            Case FieldType.Choice

                                Dim objChoiceField As Microsoft.SharePoint.Client.FieldChoice = Nothing
                                ' CastTo reinterprets the generic field proxy as a choice field on
                                ' the client. The FillInChoice and Choices setters are reached
                                ' through FieldMultiChoice, the type FieldChoice derives from.
                                objChoiceField = context.CastTo(Of Microsoft.SharePoint.Client.FieldChoice)(objSPFieldFromList)

                                If objChoiceField IsNot Nothing Then
                                    If objSPFieldDefinition.FillInChoice Then
                                        DirectCast(objChoiceField, FieldMultiChoice).FillInChoice = True
                                    Else
                                        DirectCast(objChoiceField, FieldMultiChoice).FillInChoice = False
                                    End If

                                    ' blnMultiSelect turns the field into a MultiChoice field
                                    ' edited with radio buttons; otherwise it becomes a single
                                    ' Choice field shown as a dropdown. The field is made optional
                                    ' in both cases.
                                    If objSPFieldDefinition.blnMultiSelect Then
                                        objChoiceField.EditFormat = ChoiceFormatType.RadioButtons
                                        objChoiceField.FieldTypeKind = FieldType.MultiChoice
                                    Else
                                        objChoiceField.EditFormat = ChoiceFormatType.Dropdown
                                        objChoiceField.FieldTypeKind = FieldType.Choice
                                    End If

                                    objChoiceField.Required = False

                                    ' A choice field with no options gets a single LANG_NONE entry
                                    ' instead of an empty list.
                                    If objSPFieldDefinition.ChoiceList.Count = 0 Then
                                        'Just in case somehow the field do not have any options. So just add an empty space as an option
                                        Dim lstChoices As New List(Of String)
                                        lstChoices.Add(LANG_NONE)
                                        DirectCast(objChoiceField, FieldMultiChoice).Choices = lstChoices.ToArray
                                    Else
                                        'Update user choice for the multiple and regular choice
                                        DirectCast(objChoiceField, FieldMultiChoice).Choices = objSPFieldDefinition.ChoiceList.ToArray
                                    End If
                                    objChoiceField.Update()
                                End If

                                Exit Select
                            ' Note fields are redefined by replacing their whole SchemaXml. '*'
                            ' stands in for double quotes inside the VB literals and is converted
                            ' with Chr(34) just before assignment.
                            Case FieldType.Note
                                Dim strSchemaInfo As String = ""

                                ' FullHTML produces a full-HTML rich-text note; otherwise RichText
                                ' is TRUE or FALSE as the definition says. Both forms fix ten
                                ' lines and are neither required nor append-only.
                                If objSPFieldDefinition.FullHTML Then
                                    strSchemaInfo = "<Field Name=*" & objSPFieldDefinition.InternalName & "* DisplayName=*" & objSPFieldDefinition.DisplayName & "* Type=*Note* RichText=*TRUE* RichTextMode=*FullHtml* RowOrdinal=*0* AppendOnly=*False* RestrictedMode=*TRUE* IsolateStyles=*TRUE* NumLines=*10* Required=*FALSE* />"
                                Else
                                    Dim strRichText As String = ""
                                    If objSPFieldDefinition.RichText Then
                                        strRichText = "RichText=*TRUE* "
                                    Else
                                        strRichText = "RichText=*FALSE* "
                                    End If
                                    strSchemaInfo = "<Field Name=*" & objSPFieldDefinition.InternalName & "* DisplayName=*" & objSPFieldDefinition.DisplayName & "* Type=*Note* " & strRichText & " RowOrdinal=*0* AppendOnly=*False* NumLines=*10* Required=*FALSE* />"
                                End If

                                objSPFieldFromList.SchemaXml = Replace(strSchemaInfo, "*", Chr(34))
                                objSPFieldFromList.Update()
                                Exit Select
                            Case FieldType.Lookup

                                Dim objLookupField As Microsoft.SharePoint.Client.FieldLookup = Nothing

                                objLookupField = context.CastTo(Of Microsoft.SharePoint.Client.FieldLookup)(objSPFieldFromList)

                                If objLookupField IsNot Nothing Then
                                    ' Lookup fields are switched to allow multiple values whatever
                                    ' the definition says.
                                    objLookupField.AllowMultipleValues = True
                                    objLookupField.Update()
                                End If

                                Exit Select
                            Case FieldType.User

                                Dim objUserField As Microsoft.SharePoint.Client.FieldUser = Nothing

                                objUserField = context.CastTo(Of Microsoft.SharePoint.Client.FieldUser)(objSPFieldFromList)

                                If objUserField IsNot Nothing Then
                                    ' User fields take their multi-value setting from the
                                    ' definition.
                                    objUserField.AllowMultipleValues = objSPFieldDefinition.MultipleValues
                                    objUserField.Update()
                                End If

                                Exit Select

                        End Select
                    End If
                Next
            End If

            ' Commits every queued field update in one batch, and this call also runs under Resume
            ' Next.
            context.ExecuteQuery()
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (UpdateFieldSchemaOfListBatch = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                Select Case ErrType
                    Case CSOMErrorType.ListDontExist
                        Err.Clear()
                        blnAuthenticated = True
                    Case Else
                        blnValidContext = False
                        If Me.ExecuteActionAgain(ErrType, strError) Then
                            blnFoundContext = True
                            Err.Clear()
                            Call Me.AuthenticateCredential("", False)
                            GoTo CheckSchema
                        Else
                            blnAuthenticated = False
                        End If
                End Select
            Else
                ' With a user name held, the error is cleared and False is returned without
                ' prompting.
                Err.Clear()
            End If
        End If
        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateFieldSchemaOfListBatch", "")
        Return blnAuthenticated
        Err.Clear()
    End Function

    ''' <summary>
    ''' Update a SharePoint list by add an array of fields to it
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <returns>The function returns true if field was successfully updated.</returns>
    Public Function UpdateList(ByVal strList As String, ByVal objFieldsCollection As Collection) As Boolean
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        UpdateList = False

        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        Dim strFields As String
        ' The loop variable is a String, so each collection entry must be field XML text; other
        ' types fail the conversion and go to the handler.
        For Each strFields In objFieldsCollection
            objList.Fields.AddFieldAsXml(strFields, False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
        Next

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)
        context.Load(web.CurrentUser)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If

            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (UpdateList = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)


                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                Else
                    blnValidContext = False
                    If ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Err.Clear()
                        Call Me.AuthenticateCredential("", False)
                        GoTo CheckObjectList
                    Else
                        blnAuthenticated = False
                    End If
                End If
            Else
                GoTo ErrHandler
            End If
        End If
        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateList", "")
        Return blnAuthenticated
        Err.Clear()
    End Function

    ''' <summary>
    ''' Add new item to a SharePoint list
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <param name="ListItemTitle">The title of the new ListItem to be added</param>
    ''' <returns>The function returns true if field was successfully updated.</returns>
    Public Function AddListItem(ByVal strList As String, ByVal ListItemTitle As String) As Boolean
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        AddListItem = False

        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        context.Load(web.CurrentUser)
        ' Create the ListItemCreationInformation object. 
        Dim ItemCreateInfo As New Microsoft.SharePoint.Client.ListItemCreationInformation
        ' Use AddItem to create the ListItemCreationInformation object to the lists ListItemCollection.
        Dim oListItem As Microsoft.SharePoint.Client.ListItem = objList.AddItem(ItemCreateInfo)
        ' Define values for the Title field of the new list item.
        oListItem("Title") = ListItemTitle

        ' Use Update to add the new item.
        oListItem.Update()
        If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If

            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (AddListItem = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                Else
                    blnValidContext = False
                    If ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Err.Clear()
                        Call Me.AuthenticateCredential("", False)
                        GoTo CheckObjectList
                    Else
                        blnAuthenticated = False
                    End If
                End If
            Else
                GoTo ErrHandler
            End If
        End If
        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddListItem", "")
        Return blnAuthenticated
        Err.Clear()
    End Function

    ''' <summary>
    ''' Delete an existing item from a SharePoint list based on the ID of the ListItem
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <param name="ListItemID">The ID of the ListItem to be deleted</param>
    ''' <returns>The function returns true is no error occurred while deleted.</returns>
    Public Function DeleteListItem(ByVal strList As String, ByVal ListItemID As Integer) As Boolean
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        DeleteListItem = False

        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        context.Load(web.CurrentUser)

        If ListItemID > 0 Then
            Dim objListItem As ListItem = objList.GetItemById(ListItemID)

            'Mark the current listitem for deletion
            objListItem.DeleteObject()
        End If

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)
        On Error Resume Next

        ' This will delete the marked listitem
        context.ExecuteQuery()

        If Err.Number = 0 Then
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If

            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (DeleteListItem = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                Else
                    If ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Err.Clear()
                        Call Me.AuthenticateCredential("", False)
                        GoTo CheckObjectList
                    Else
                        blnAuthenticated = False
                    End If
                End If
            Else
                GoTo ErrHandler
            End If
        End If
        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DeleteListItem", "")
        Return blnAuthenticated
        Err.Clear()
    End Function
    ''' <summary>
    ''' Queues a new item with every name/value pair of dicFields and asks for its Id to be loaded,
    ''' without sending anything. The caller must run ExecuteQuery on the same context before
    ''' reading the Id, as AddNewListItem and UpdateListItems do.
    ''' </summary>
    Private Function CreateNewListItem(ByRef context As ClientContext, ByRef list As List,
                                                  dicFields As Dictionary(Of String, cNameValuePair)) As ListItem
        On Error GoTo ErrHandler

        Dim objNewItem As ListItem = Nothing
        Dim itemCreateInfo As New Microsoft.SharePoint.Client.ListItemCreationInformation

        objNewItem = list.AddItem(itemCreateInfo)

        ' Each value is assigned by its FieldName, the column's internal name, so the dictionary
        ' keys play no part.
        For Each objNameValuePair In dicFields.Values
            objNewItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
        Next

        objNewItem.Update()
        context.Load(objNewItem, Function(lt) lt.Id)

        Return objNewItem
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewListItem", "")
    End Function


    ''' <summary>
    ''' Create a new item from the SharePoint Website
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <param name="dicFields">A dictionary collection holding a list internalname - field name pair of the field values to update </param>
    ''' <returns>The function returns the ID of the new item, or 0 if unable to create the new item</returns>
    Public Function AddNewListItem(ByVal strList As String, dicFields As Dictionary(Of String, cNameValuePair), ByRef blnAuthenticated As Boolean, Optional ByRef ListRelativeServerPath As String = "") As Integer
        On Error GoTo ErrHandler
        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim objList As Microsoft.SharePoint.Client.List = Nothing
        Dim newID As Integer = 0
        web = context.Web

        Dim lID As Guid

        'Edit this section for searching for the relevant list.
        If Guid.TryParse(strList, lID) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            objList = web.Lists.GetById(lID)
        End If

        context.Load(web.CurrentUser)
        ' RootFolder and DefaultViewUrl are loaded together with the new item, so the outputs
        ' below need no further request.
        context.Load(objList, Function(l) l.RootFolder, Function(l) l.DefaultViewUrl)
        context.Load(objList.RootFolder, Function(f) f.ServerRelativeUrl)

        Dim objNewItem As ListItem = Nothing

        objNewItem = CreateNewListItem(context, objList, dicFields)

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Url)
        On Error Resume Next

        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnAuthenticated = True
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            ListRelativeServerPath = objList.RootFolder.ServerRelativeUrl
            ' GetSiteURLAndListName updates the shared strActualInnerListName from the list's
            ' default view URL.
            mSharePoint.GetSiteURLAndListName(objList.DefaultViewUrl, strActualInnerListName)

            If objNewItem IsNot Nothing Then
                newID = objNewItem.Id
            End If
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (AddNewListItem = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                Else
                    blnValidContext = False
                    If ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Err.Clear()
                        Call Me.AuthenticateCredential("", False)
                        GoTo CheckObjectList
                    Else
                        blnAuthenticated = False
                    End If
                End If
            Else
                GoTo ErrHandler
            End If
        End If
        Return newID
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddNewListItem", "")
        ' CType of a Boolean gives -1 for True and 0 for False, so a failure after
        ' blnAuthenticated became True returns -1 rather than an id.
        Return CType(blnAuthenticated, Integer)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Sends whatever operations are queued on context, and does nothing when no context exists.
    ''' Errors are logged, not raised.
    ''' </summary>
    Public Sub ExecuteQuery()
        On Error GoTo ErrHandler
        If Not (context Is Nothing) Then
            context.ExecuteQuery()
        End If
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.ExecuteQuery", "")
    End Sub


    ''' <summary>
    ''' Update fields in an item of a SharePoint list
    ''' </summary>
    ''' <param name="strList">The name of the SharePoint list to be updated</param>
    ''' <param name="ItemID">The ID of the list item to be updated</param>
    ''' <param name="dicFields">A dictionary collection holding a list internalname - field name pair of the field values to update </param>
    ''' <returns>The function returns True if field was successfully updated.</returns>
    Public Function UpdateListItems(ByVal strList As String, ByVal ItemID As Integer, dicFields As Dictionary(Of String, cNameValuePair), Optional ByRef blnHasAttachments As Boolean = False, Optional ByRef ItemNewID As Integer = 0, Optional ByRef ListRelativeServerPath As String = "") As Boolean
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False

        Dim objList As Microsoft.SharePoint.Client.List = Nothing
        Dim newListItem As ListItem = Nothing
        Dim objListItem As ListItem = Nothing
        Dim colItems As ListItemCollection = Nothing

        If strList <> "" Then

            Dim objException As Microsoft.SharePoint.Client.ExceptionHandlingScope = Nothing

            ' The outer scope catches server-side failures of the list lookup so the batch does
            ' not stop there. Its catch is empty, and its details are only shown in a message box
            ' below.
            Dim xScope As New Microsoft.SharePoint.Client.ExceptionHandlingScope(context)

            Using (xScope.StartScope())
                Using (xScope.StartTry())

                    Dim lID As Guid
                    If Guid.TryParse(strList, lID) = False Then
                        objList = context.Web.Lists.GetByTitle(strList)
                    Else
                        objList = context.Web.Lists.GetById(lID)

                    End If
                    context.Load(objList, Function(l) l.RootFolder, Function(l) l.DefaultViewUrl)
                    context.Load(objList.RootFolder, Function(f) f.ServerRelativeUrl)

                    ' The catch branch of this inner scope runs on the server only if the update
                    ' fails, for example when no item has this id.
                    objException = New Microsoft.SharePoint.Client.ExceptionHandlingScope(context)

                    Using (objException.StartScope())

                        Using (objException.StartTry())
                            objListItem = objList.GetItemById(ItemID)
                            For Each objNameValuePair In dicFields.Values
                                objListItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
                            Next
                            'To update to sp with values
                            objListItem.Update()

                            ' Attachments is loaded so the caller learns whether the updated item
                            ' already has files.
                            context.Load(objListItem, Function(lt) lt.Id, Function(li) li("Attachments"))
                        End Using

                        Using (objException.StartCatch())
                            'If the current item being filtered do not exist as yet then it must be created
                            Dim objCamlQuery As New CamlQuery()
                            Dim ViewXML As String = ""
                            'the ViewXML variable holds the Query being sent to the ListItems object from SharePoint.

                            ViewXML = "<Query><Where><Eq><FieldRef Name=*ID* /><Value Type =*Counter*>" & ItemID & "</Value></Eq></Where></Query>"

                            Dim strViewFields As String = ""
                            strViewFields = "<View><ViewFields>"
                            strViewFields = strViewFields & "<FieldRef Name=*ID*/>"
                            strViewFields = strViewFields & "</ViewFields>"
                            ViewXML = strViewFields & ViewXML & "</View>"
                            ' After the quotes are restored, id 42 gives
                            ' '<View><ViewFields><FieldRef
                            ' Name="ID"/></ViewFields><Query><Where><Eq><FieldRef Name="ID"
                            ' /><Value Type ="Counter">42</Value></Eq></Where></Query></View>'.
                            ViewXML = Replace(ViewXML, "*", Chr(34))
                            objCamlQuery.ViewXml = ViewXML
                            colItems = objList.GetItems(objCamlQuery)

                            context.Load(colItems)
                        End Using

                    End Using
                End Using

                Using (xScope.StartCatch())
                End Using

            End Using

            ' The stored credentials are re-read only before the first attempt.
            If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)
            On Error Resume Next
            context.ExecuteQuery()

            Dim strErrDetails As String = ""
            ' A server error caught by either scope is shown in a message box prefixed Outside or
            ' Inside, even when the call as a whole succeeded.
            strErrDetails = GetExceptionDetailFromHandlingScope(xScope)

            If strErrDetails <> "" Then
                MsgBox("Outside=" & strErrDetails)
            End If

            Dim strErrDetails2 As String = ""
            strErrDetails2 = GetExceptionDetailFromHandlingScope(objException)

            If strErrDetails2 <> "" Then
                MsgBox("Inside=" & strErrDetails2)
            End If

            If Err.Number = 0 Then

                blnAuthenticated = True
                ListRelativeServerPath = objList.RootFolder.ServerRelativeUrl
                mSharePoint.GetSiteURLAndListName(objList.DefaultViewUrl, strActualInnerListName)

                Dim newServerItemToUpdate As Integer = 0

                ' GetIDFromListItem yields 0 when the Id could not be loaded, which is the sign
                ' that the inner update failed on the server.
                newServerItemToUpdate = GetIDFromListItem(objListItem)

                If newServerItemToUpdate <= 0 Then
                    'If listitem is returned  empty at first 
                    If Not colItems Is Nothing Then

                        ' An empty result from the id query means the item does not exist. It is
                        ' then created with the same field values in a second round trip, and its
                        ' id is reported through ItemNewID.
                        If colItems.Count = 0 Then

                            newListItem = CreateNewListItem(context, objList, dicFields)

                            context.ExecuteQuery()

                            newServerItemToUpdate = GetIDFromListItem(newListItem)
                            ItemNewID = newServerItemToUpdate

                        Else
                            Debug.Print("Error: Multiple items found")
                        End If
                    End If
                Else
                    ' The existing item's Attachments value was loaded with it and is passed back
                    ' to the caller.
                    blnHasAttachments = objListItem.Item("Attachments")
                End If

                blnValidContext = True
                If blnFoundContext Then
                    If mSharePoint.RememberCredential Then
                        mCommonCodes.SaveCredential(Url)
                    End If
                End If
            Else
                If Trim(mSharePoint.UserName) = "" Then
                    Dim strError As String = Err.Description & " (UpdateListItems = " & Erl() & ") "

                    Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                    If ErrType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        blnAuthenticated = True
                    Else
                        blnValidContext = False
                        If ExecuteActionAgain(ErrType, strError) Then
                            blnFoundContext = True
                            Err.Clear()
                            Call Me.AuthenticateCredential("", False)
                            GoTo CheckObjectList
                        Else
                            blnAuthenticated = False
                        End If
                    End If
                Else
                    GoTo ErrHandler
                End If
            End If

        End If

        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateListItems", "")
        Return blnAuthenticated
        Err.Clear()
    End Function

    ''' <summary>
    ''' The UpdateMultipleItemsInList function accepts a dictionary collection named dicFields ty update each field in a list of selected list_items from the SharePoint web
    ''' </summary>
    Public Function UpdateMultipleItemsInList(ByVal strList As String, ByVal colItemsID As Collection, dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        UpdateMultipleItemsInList = False

        Dim objList As Microsoft.SharePoint.Client.List = Nothing
        Dim objListItem As ListItem = Nothing


        If strList <> "" Then

            'Edit this section for searching for the relevant list.
            web = context.Web

            Dim lID As Guid
            If Guid.TryParse(strList, lID) = False Then
                objList = web.Lists.GetByTitle(strList)
            Else
                objList = web.Lists.GetById(lID)

            End If

            context.Load(web.CurrentUser)

            Dim intTempID As Integer
            'Get id of each item that is meant to be updated
            For Each intTempID In colItemsID

                objListItem = objList.GetItemById(intTempID)

                For Each objNameValuePair In dicFields.Values
                    objListItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
                Next

                objListItem.Update()

            Next

            If blnFoundContext = False Then mCommonCodes.ReadCredential(Me.Url)
            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then

                SaveCurrentUserInfoToRegistry(web.CurrentUser)
                blnAuthenticated = True

            Else
                If Trim(mSharePoint.UserName) = "" Then
                    Dim strError As String = Err.Description & " (UpdateMultipleItemsInList = " & Erl() & ") "

                    Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                    If ErrType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        blnAuthenticated = True
                    Else
                        blnValidContext = False
                        If ExecuteActionAgain(ErrType, strError) Then
                            blnFoundContext = True
                            Err.Clear()
                            Call Me.AuthenticateCredential("", False)
                            GoTo CheckObjectList
                        Else
                            blnAuthenticated = False
                        End If
                    End If
                Else
                    GoTo ErrHandler
                End If
            End If
        End If

        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateMultipleItemsInList", "")
        Return blnAuthenticated
        Err.Clear()
    End Function


    ''' <summary>
    ''' Download an attachment from the SharePoint site to a new temporary folder
    ''' </summary>
    ''' <returns>The local path of the downloaded file</returns>
    Public Function DownloadAttachmentFromListItem(ByVal FileName As String, ByVal FileServerRelativeUrl As String) As String
        On Error GoTo ErrHandler

        Dim TargetFilePath As String = ""
        Dim LocalFilePath As String = ""

        'Download the file and save it to the temporary download folder
        TargetFilePath = fncClearEndSlash(GetWindowsTempFolder()) & "\" & GenerateGUID()
        If Not My.Computer.FileSystem.DirectoryExists(TargetFilePath) Then
            My.Computer.FileSystem.CreateDirectory(TargetFilePath)
        End If
        ' OpenBinaryDirect fetches the file over HTTP with the credentials of context, at once and
        ' outside the ExecuteQuery batch.
        Dim fileInformation = Microsoft.SharePoint.Client.File.OpenBinaryDirect(context, FileServerRelativeUrl)

        LocalFilePath = Path.Combine(TargetFilePath, FileName)
        Using fileStream As FileStream = System.IO.File.Create(LocalFilePath)
            fileInformation.Stream.CopyTo(fileStream)
        End Using

        Return LocalFilePath

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DownloadAttachmentFromListItem", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the item's Id, or 0 when the item is Nothing or its Id cannot be read, for example
    ''' because it was never loaded. Errors are swallowed by Resume Next.
    ''' </summary>
    Private Function GetIDFromListItem(ByVal listitem As ListItem) As Integer
        On Error Resume Next

        Dim intItemID As Integer = 0

        ' make sure object is not nothing. This fails gracefully
        If listitem IsNot Nothing Then

            ' make sure an exception was not thrown
            ' or caught by an inner context (e.g. run qry that didn't find anything)
            On Error Resume Next
            If Not IsDBNull(listitem.Id) Then
                intItemID = listitem.Id
            End If
        End If
        Return intItemID
        Err.Clear()
    End Function

    ''' <summary>
    ''' Formats the server error recorded in an ExceptionHandlingScope after ExecuteQuery as
    ''' 'TypeName: message; details; value; stack trace; code'. It returns an empty string when the
    ''' scope is Nothing or caught nothing.
    ''' </summary>
    Private Function GetExceptionDetailFromHandlingScope(ByVal xScopeOutside As Microsoft.SharePoint.Client.ExceptionHandlingScope) As String

        Dim strExceptionDetail As String = ""

        If xScopeOutside IsNot Nothing Then
            With xScopeOutside

                If .HasException Then
                    strExceptionDetail = String.Format("{0}: {1}; {2}; {3}; {4}; {5}",
                                                       .ServerErrorTypeName,
                                                       .ErrorMessage,
                                                       .ServerErrorDetails,
                                                       .ServerErrorValue,
                                                       .ServerStackTrace,
                                                       .ServerErrorCode)
                End If
            End With
        End If

        Return strExceptionDetail

    End Function

    ''' <summary>
    ''' Builds one expression per field name that reads that field from a ListItem, for use with
    ''' Include so only those fields are loaded. It is Shared because it touches no instance state,
    ''' and an empty name list gives an empty array.
    ''' </summary>
    Private Shared Function CreateListItemLoadExpressions(viewFields As List(Of String)) As Linq.Expressions.Expression(Of Func(Of ListItem, Object))()
        On Error GoTo ErrHandler

        Dim listItemLoadExpressions As New List(Of Linq.Expressions.Expression(Of Func(Of ListItem, Object)))

        For Each viewFieldName As String In viewFields
            'Use local varible to establish a closure
            Dim fieldName As String = viewFieldName

            ' Copying the loop variable into fieldName gives each lambda its own captured name, so
            ' every expression refers to its own field.
            Dim listItemExpr As Linq.Expressions.Expression(Of Func(Of ListItem, Object)) = Function(listItem) listItem(fieldName)
            listItemLoadExpressions.Add(listItemExpr)
        Next

        Return listItemLoadExpressions.ToArray
        Exit Function
ErrHandler:
        Call subGlobalErrorHandler(Err, Erl, "Global.CreateListItemLoadExpressions", "")
    End Function

    ''' <summary>
    ''' Create a new list within the current SharePoint site collection
    ''' </summary>
    ''' <param name="ListName">The name of the new list to be created</param>
    ''' <param name="Description">The description of the new list to be created</param>
    ''' <param name="ListType">The type of list to be searched. List of the types of SharePoint lists/ can be found in the mSharePoint.bas file</param>
    Public Function AddList(ByVal ListName As String, ByVal Description As String, ByVal ListType As ListTemplateType) As Boolean
        On Error GoTo ErrHandler
        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        AddList = False

        web = context.Web

        Dim objNewList As Microsoft.SharePoint.Client.List
        Dim objNewListCreationInfo As New Microsoft.SharePoint.Client.ListCreationInformation

        objNewListCreationInfo.Title = ListName
        objNewListCreationInfo.TemplateType = ListType

        objNewList = web.Lists.Add(objNewListCreationInfo)
        objNewList.Description = Description
        objNewList.Update()

        If blnFoundContext = False Then mCommonCodes.ReadCredential(Url)
        On Error Resume Next
        context.ExecuteQuery()
        If Err.Number = 0 Then
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            blnAuthenticated = True
        Else
            If Trim(mSharePoint.UserName) = "" Then
                Dim strError As String = Err.Description & " (AddList = " & Erl() & ") "

                Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

                If ErrType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                Else
                    If ExecuteActionAgain(ErrType, strError) Then
                        blnFoundContext = True
                        Call Me.AuthenticateCredential("", False)
                        Err.Clear()
                        GoTo CheckObjectList
                    Else
                        blnAuthenticated = False
                    End If
                End If
            Else
                GoTo ErrHandler
            End If

        End If
        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddList", "")
        Return blnAuthenticated
        Err.Clear()
    End Function
    ''' <summary>
    ''' Attaches local files to an item through the ASMX Lists service rather than CSOM. Each
    ''' dictionary value holds the local path in FieldValue and the wanted name in FieldName,
    ''' converted by getSharePointFriendlyFileName. Missing files are skipped and per-file failures
    ''' are cleared, so the result is True when at least one file was attached.
    ''' </summary>
    Public Function AddAttachmentThroughListService(ByVal ListName As String, ByVal itemID As Integer, ByVal FilesCollection As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo ErrHandler

        Dim blnWasFileAttached As Boolean = False

        Dim FileGivenPath As String = ""
        Dim TargetFilePath As String = ""

        ' The proxy is configured from context for the current authentication mode before any
        ' service call.
        Dim lists As ListService.Lists = New ListService.Lists()

        'Update the credentials of this connector
        Call GetListsServiceCredentialFromClientContext(lists)

        'Add each attachment
        Dim objNamepairValues As cNameValuePair
        For Each objNamepairValues In FilesCollection.Values
            FileGivenPath = objNamepairValues.FieldValue
            TargetFilePath = mSharePoint.getSharePointFriendlyFileName(objNamepairValues.FieldName)

            'Add each attachment
            If My.Computer.FileSystem.FileExists(FileGivenPath) Then
                On Error Resume Next
                ' FileToByte loads the whole file into memory for the SOAP call.
                lists.AddAttachment(ListName, itemID, TargetFilePath, FileToByte(FileGivenPath))
                If Err.Number = 0 Then
                    blnWasFileAttached = True
                End If
                Err.Clear()
            End If
        Next

        lists = Nothing

        Return blnWasFileAttached
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddAttachmentThroughListService", "")
        Return blnWasFileAttached
        Err.Clear()
    End Function

    ''' <summary>
    ''' Attaches the placeholder TicketInfo.txt to an item. New Byte(0) {} is a one-element array,
    ''' so the file holds a single zero byte. Returns True when the service call succeeded.
    ''' </summary>
    Public Function AddDummyAttachmentThroughListService(ByVal ListName As String, ByVal itemID As Integer) As Boolean
        On Error GoTo ErrHandler

        Dim blnWasFileAttached As Boolean = False

        Dim lists As ListService.Lists = New ListService.Lists()

        'Update the credentials of this connector

        Call GetListsServiceCredentialFromClientContext(lists)

        'Add a dummy attachment
        On Error Resume Next

        lists.AddAttachment(ListName, itemID, SP_DUMMY_ATTACHMENT_FILE, New Byte(0) {})
        If Err.Number = 0 Then
            blnWasFileAttached = True
        Else
            Err.Clear()
        End If

        lists = Nothing

        Return blnWasFileAttached
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddDummyAttachmentThroughListService", "")
        Return blnWasFileAttached
        Err.Clear()
    End Function


    ''' <summary>
    ''' Removes the placeholder attachment again. A first round trip loads the list's root-folder
    ''' URL, which the attachment path needs: for root '/sites/a/Lists/Tickets' and item 42 the path
    ''' is '/sites/a/Lists/Tickets/Attachments/42/TicketInfo.txt'. A failed delete, for example when
    ''' the file is absent, is ignored.
    ''' </summary>
    Public Sub DeleteDummyAttachmentFromListItem(ByVal strlist As String, ByVal itemID As Integer)
        On Error GoTo ErrHandler
        Dim objList As List = Nothing

        Dim lID As Guid
        If Guid.TryParse(strlist, lID) = False Then
            objList = context.Web.Lists.GetByTitle(strlist)
        Else
            objList = context.Web.Lists.GetById(lID)

        End If

        context.Load(objList, Function(l) l.RootFolder.ServerRelativeUrl)

        context.Load(context.Site, Function(s) s.Url)
        context.ExecuteQuery()

        Dim ocheckFile = context.Web.GetFileByServerRelativeUrl(objList.RootFolder.ServerRelativeUrl + "/Attachments/" & itemID & "/TicketInfo.txt")

        'Mark the file for deletion
        ocheckFile.DeleteObject()

        'Now initiate Deleting commend with SharePoint
        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DeleteDummyAttachmentFromListItem", "")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Uploads local files directly as attachments of an item, to
    ''' '{ListRelativeServerPath}/Attachments/{itemID}/{name}', overwriting any file of the same
    ''' name. ListRelativeServerPath must be the list's root-folder path, as returned by
    ''' AddNewListItem or UpdateListItems. Missing local files are skipped. Any error ends the loop
    ''' and returns False; otherwise the result is True.
    ''' </summary>
    Public Function AddAttachmentThroughCSOM(ByVal ListRelativeServerPath As String, ByVal itemID As Integer, ByVal FilesCollection As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo ErrHandler

        Dim blnWasFileAttached As Boolean = False

        Dim FileGivenPath As String = ""
        Dim TargetFilePath As String = ""

        'Add each attachment
        Dim NameValuePair As cNameValuePair
        Dim strActualFileName As String = ""

        'Add each attachment
        If mSharePoint.AuthenticationMode = mSharePoint.SPAuthenticationMode.NTLM And mSharePoint.STS <> "" Then
            For Each NameValuePair In FilesCollection.Values
                FileGivenPath = NameValuePair.FieldValue

                strActualFileName = mSharePoint.getSharePointFriendlyFileName(NameValuePair.FieldName)

                ' itemID is joined into the format string before formatting, giving
                ' '{0}/Attachments/42/{1}' for item 42.
                TargetFilePath = String.Format("{0}/Attachments/" & itemID & "/{1}", ListRelativeServerPath, strActualFileName)

                If My.Computer.FileSystem.FileExists(FileGivenPath) Then
                    Using fileStream As New FileStream(FileGivenPath, FileMode.Open)
                        ' SaveBinaryDirect uploads at once over HTTP, and True overwrites a file
                        ' already at that path.
                        Microsoft.SharePoint.Client.File.SaveBinaryDirect(context, TargetFilePath, fileStream, True)
                    End Using
                End If
            Next
        Else
            Using objClientContext As New ClientContext(Url)

                SetClientContext(objClientContext)

                ' 1000 * 60 * 60 ms is one hour, which allows long uploads on this separate
                ' context.
                objClientContext.RequestTimeout = 1000 * 60 * 60


                For Each NameValuePair In FilesCollection.Values
                    FileGivenPath = NameValuePair.FieldValue

                    strActualFileName = mSharePoint.getSharePointFriendlyFileName(NameValuePair.FieldName)

                    If My.Computer.FileSystem.FileExists(FileGivenPath) Then
                        TargetFilePath = String.Format("{0}/Attachments/" & itemID & "/{1}", ListRelativeServerPath, strActualFileName)
                        Using fileStream As New FileStream(FileGivenPath, FileMode.Open)
                            Microsoft.SharePoint.Client.File.SaveBinaryDirect(objClientContext, TargetFilePath, fileStream, True)
                        End Using
                    End If
                Next
            End Using
        End If

        blnWasFileAttached = True

        Return blnWasFileAttached
        Exit Function
ErrHandler:
        If Err.Number <> 0 Then
            subGlobalErrorHandler(Err, Erl, "cCSOM.AddAttachmentThroughCSOM", "File=" & strActualFileName & vbNewLine & "RelativeListURL=" & ListRelativeServerPath)
            Return blnWasFileAttached
        End If
    End Function

    ''' <summary>
    ''' Reads a whole file into a byte array. CInt fails for files over 2,147,483,647 bytes, which
    ''' sends control to the handler and returns Nothing; a missing file does the same.
    ''' </summary>
    Public Function FileToByte(ByVal fname As String) As Byte()
        On Error GoTo ErrHandler

        Dim fInfo As New IO.FileInfo(fname)
        Dim iLen As Long = fInfo.Length

        Dim sFStream As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
        Dim sBReader As New IO.BinaryReader(sFStream)
        FileToByte = sBReader.ReadBytes(CInt(iLen))
        sBReader.Close()
        sFStream.Close()
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.FileToByte", "")
    End Function

    ''' <summary>
    ''' Resolves a user principal by e-mail on the current web, searching all principal sources, and
    ''' the final True limits the input to e-mail matching. Query errors are swallowed, so Nothing
    ''' is returned when the address cannot be resolved or the request fails.
    ''' </summary>
    Public Function GetSharePointUserFromEmail(ByVal UserEmail As String) As Microsoft.SharePoint.Client.Utilities.PrincipalInfo
        On Error GoTo ErrHandler

        Dim ObjUserInfo As Microsoft.SharePoint.Client.Utilities.PrincipalInfo = Nothing

        Dim SPUser As Microsoft.SharePoint.Client.ClientResult(Of Microsoft.SharePoint.Client.Utilities.PrincipalInfo) = Microsoft.SharePoint.Client.Utilities.Utility.ResolvePrincipal(context, context.Web, UserEmail, Microsoft.SharePoint.Client.Utilities.PrincipalType.User, Microsoft.SharePoint.Client.Utilities.PrincipalSource.All, Nothing, True)

        On Error Resume Next
        context.ExecuteQuery()
        ' Reading Value after a failed query is also covered by Resume Next, which leaves
        ' ObjUserInfo as Nothing.
        ObjUserInfo = SPUser.Value
        Err.Clear()
        Return ObjUserInfo
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromEmail", "")
        Err.Clear()
    End Function
    ''' <summary>
    ''' EnsureUser resolves the login and adds the user to the site if needed. Query errors are
    ''' cleared, so the returned User object may be one the server rejected.
    ''' </summary>
    Public Function GetSharePointUserFromLogin(ByVal LoginName As String) As Microsoft.SharePoint.Client.User
        On Error GoTo ErrHandler

        Dim ObjUser As Microsoft.SharePoint.Client.User = Nothing

        ObjUser = context.Web.EnsureUser(LoginName)

        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()

        Return ObjUser
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromLogin", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Id must be a numeric string. For other text Convert.ToInt32 raises before any request, and
    ''' the handler returns Nothing. Query errors are cleared without notice.
    ''' </summary>
    Public Function GetSharePointUserFromId(ByVal Id As String) As Microsoft.SharePoint.Client.User
        On Error GoTo ErrHandler

        Dim ObjUser As Microsoft.SharePoint.Client.User = Nothing
        ObjUser = context.Web.GetUserById(Convert.ToInt32(Id))

        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()

        Return ObjUser
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromId", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Reads the user's entry from the site's user information list by id, with its default fields.
    ''' A failed query still returns the item, unloaded.
    ''' </summary>
    Public Function GetSharePointUserProfileFromSharePointUserId(ByVal Id As Integer) As Microsoft.SharePoint.Client.ListItem
        On Error GoTo ErrHandler
        Dim ObjClientListItem As Microsoft.SharePoint.Client.ListItem = Nothing
        ObjClientListItem = context.Web.SiteUserInfoList.GetItemById(Id)
        context.Load(ObjClientListItem)
        On Error Resume Next
        context.ExecuteQuery()
        Return ObjClientListItem
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserProfileFromSharePointUserId", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' ServerVersion is only filled after context has completed a request, so call this after a
    ''' query. The major number is returned as text, such as '16'. Before any request, the handler
    ''' runs and Nothing is returned.
    ''' </summary>
    Public Function GetSharePointVersion() As String
        On Error GoTo ErrHandler
        Return context.ServerVersion.Major
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointVersion", "")
        Err.Clear()
    End Function
    ''' <summary>
    ''' Integer form of the same value, which CreateNewSite compares against 14. It is 0 when no
    ''' request has completed yet.
    ''' </summary>
    Public Function GetSharePointVersionInteger() As Integer
        On Error GoTo ErrHandler
        Return context.ServerVersion.Major
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointVersion", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Finds the settings item in the hidden TeamIssueTrackerSettings list and returns it, with the
    ''' list's creation date in dtCreated. The item is looked up by the stored SettingsItemID when
    ''' that is positive, and by the title query otherwise. In admin mode the list and item are
    ''' created when missing and the list gains the newer columns; outside admin mode a missing item
    ''' only produces a message. The item's id is then persisted through
    ''' SaveNewSettingIDToTHSSettingsFolder.
    ''' </summary>
    Public Function GetSettingsFromSP(ByRef blnAuthenticated As Boolean, ByRef dtCreated As Date) As Microsoft.SharePoint.Client.ListItem
        On Error GoTo ErrHandler
        Dim blnFoundContext As Boolean = False

        Dim colFields As Collection = Nothing
        Dim objListItem As ListItem = Nothing


' Retry point. Err is cleared and the handler is armed again, because the failure path below ends
' under Resume Next.
CheckObjectList:
        Err.Clear()
        On Error GoTo ErrHandler

        Dim objList As Microsoft.SharePoint.Client.List = Nothing
        Dim colItems As ListItemCollection = Nothing

        web = context.Web

        If mCommonCodes.AdminMode Then
            ' In admin mode one ExceptionHandlingScope makes list creation conditional on the
            ' server. If reaching the list fails, the catch branch creates it, hidden, with the
            ' settings columns and a first settings item, and the finally branch then queries for
            ' the item in either case.
            Dim objException As Microsoft.SharePoint.Client.ExceptionHandlingScope = New Microsoft.SharePoint.Client.ExceptionHandlingScope(context)

            Using (objException.StartScope())

                Using (objException.StartTry())
                    objList = web.Lists.GetByTitle("TeamIssueTrackerSettings")
                End Using

                Using (objException.StartCatch())
                    Dim objCreate As New Microsoft.SharePoint.Client.ListCreationInformation
                    objCreate.Title = "TeamIssueTrackerSettings"
                    objCreate.TemplateType = mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST_TYPE
                    objList = web.Lists.Add(objCreate)
                    objList.Description = mSharePoint.TEAM_HELPDESK_SHAREPOINT_SETTINGS_LIST_DESCRIPTION
                    ' Hidden keeps the settings list out of the site's normal navigation.
                    objList.Hidden = True
                    'this code to Add the Fields to the custom list
                    Dim strColumn As String = ""

                    ' GetAddSettingsFieldsXML supplies the column definitions of the settings list
                    ' as XML strings.
                    colFields = mSharePoint.GetAddSettingsFieldsXML
                    For Each strColumn In colFields
                        objList.Fields.AddFieldAsXml(strColumn, False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
                    Next

                    objList.Update()

                    objListItem = CreateSettingsItem(objList)
                End Using

                ' The finally branch runs on the server whether or not the list had to be created.
                ' It resolves the list by title again and queues the item query.
                Using (objException.StartFinally())
                    objList = web.Lists.GetByTitle("TeamIssueTrackerSettings")

                    If mSharePoint.SettingsItemID > 0 Then
                        colItems = GettingSettingsItemFromID(objList, SettingsItemID)
                        context.Load(colItems)
                    Else
                        colItems = GettingSettingsItemFromTitle(objList)
                        context.Load(colItems)
                    End If
                End Using
            End Using
            objException = Nothing
        Else
            objList = context.Web.Lists.GetByTitle("TeamIssueTrackerSettings")
            If mSharePoint.SettingsItemID > 0 Then
                colItems = GettingSettingsItemFromID(objList, SettingsItemID)
                context.Load(colItems)
            Else
                colItems = GettingSettingsItemFromTitle(objList)
                context.Load(colItems)
            End If
        End If

        ' Created is requested so dtCreated can report when the settings list was made.
        context.Load(objList, Function(l) l.Created)

        context.Load(web.CurrentUser)
        On Error Resume Next
        context.ExecuteQuery()
        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            dtCreated = objList.Created
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True

            If Not (colItems Is Nothing) Then
                ' No item matched. When the search was by stored id, a second query by title is
                ' tried before the item is treated as missing, which covers a stored id that no
                ' longer exists.
                If colItems.Count = 0 Then
                    'listitem does not exist
                    Dim blnTryAgain As Boolean = True

                    If mSharePoint.SettingsItemID > 0 Then
                        objList = context.Web.Lists.GetByTitle("TeamIssueTrackerSettings")

                        colItems = GettingSettingsItemFromTitle(objList)

                        context.Load(colItems)

                        'Try Again To get items
                        On Error Resume Next
                        context.ExecuteQuery()
                        If Not (colItems Is Nothing) Then
                            If colItems.Count > 0 Then
                                objListItem = colItems.First
                                blnTryAgain = False
                            End If
                        End If
                    End If

                    ' Only admin mode creates a replacement item. Its loaded field values then
                    ' show whether the list still lacks the newer columns.
                    If mCommonCodes.AdminMode And blnTryAgain Then
                        'add new list item
                        objList = context.Web.Lists.GetByTitle("TeamIssueTrackerSettings")

                        objListItem = CreateSettingsItem(objList)

                        On Error Resume Next

                        context.ExecuteQuery()
                        If Err.Number = 0 Then
                            If Not (objListItem Is Nothing) Then
                                ' A missing 'strTPS11' key among the loaded values is taken to
                                ' mean the list predates the newer columns, and
                                ' UpgradeSharePointSettingsList adds them.
                                If Not (objListItem.FieldValues.ContainsKey("strTPS11")) Then
                                    Call UpgradeSharePointSettingsList(objList)
                                End If
                            End If
                        End If
                    Else
                        ' Non-admin users cannot create the item, so they are told to run the
                        ' manager add-in instead.
                        subSendMessage("Cannot find the settings data item in the " & fncClearEndSlash(Me.Url) & "\Lists\TeamIssueTrackerSettings' List!" & vbNewLine & "Run the Manager addin tool to rectify this!")
                    End If
                Else
                    'If value was returned from server then
                    If colItems.Count > 0 Then
                        objListItem = colItems.First
                        If mCommonCodes.AdminMode Then
                            If Not (objListItem.FieldValues.ContainsKey("strTPS11")) Then
                                Call UpgradeSharePointSettingsList(objList)
                            End If
                        End If
                    End If
                End If
            End If

            ' Called even when no item was found; a Nothing item is ignored there.
            Call SaveNewSettingIDToTHSSettingsFolder(objListItem)

            Return objListItem
            Exit Function
        End If

        'if code got to this point, then a problem occured which triggered the error
        'condition to occur. Next step is to check if it is due to error 404, meaning the listitem
        'requested could not be found in the SharePoint listitem
        objList = Nothing
        ' The context is discarded here. Only the retry path rebuilds it through
        ' AuthenticateCredential. The ListDontExist and declined-prompt exits return with context
        ' set to Nothing, so Authenticate must run again before any further call.
        context = Nothing
        ' MUST be done explicitly as this context used Query
        web = Nothing
        colItems = Nothing

        Dim strError As String = Err.Description & " (GetSettingsFromSP = " & Erl() & ") "

        Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

        If ErrType = CSOMErrorType.ListDontExist Then
            Err.Clear()
            blnAuthenticated = True
            Exit Function
        Else
            'This has returned another problem some other than
            'the listitem not existing. Next thing is to run another connection
            'attempt in case the problem was due to some form of connection
            'issue to the listitem
            blnValidContext = False
            If Me.ExecuteActionAgain(ErrType, strError) Then
                blnFoundContext = True
                Err.Clear()
                Call Me.AuthenticateCredential("", False)
                GoTo CheckObjectList
            Else
                blnAuthenticated = False
                Exit Function
            End If
        End If


        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSettingsFromSP", "")

    End Function

    ''' <summary>
    ''' Adds the six plain-text note columns strTPS11 to strTPS16 to the settings list and sends
    ''' them at once. NewFieldSP supplies each column's XML.
    ''' </summary>
    Private Sub UpgradeSharePointSettingsList(ByRef list As List)
        On Error GoTo ErrHandler

        Dim strColumn As String = ""

        Dim objFields As New Collection

        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS11", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))
        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS12", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))
        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS13", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))
        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS14", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))
        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS15", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))
        objFields.Add(mSharePoint.NewFieldSP(False, "strTPS16", FieldType.Note, True, mSharePoint.SPNoteFieldType.Plain))

        For Each strColumn In objFields
            list.Fields.AddFieldAsXml(strColumn, False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
        Next

        context.ExecuteQuery()

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpgradeSharePointSettingsList", "")
    End Sub

    ''' <summary>
    ''' Reads the named fields of the settings item with a CAML view built from the settings query,
    ''' by SettingsItemID when positive and otherwise the default settings query. It returns the
    ''' items with those fields loaded, and its outcomes and retry follow GetListItems.
    ''' </summary>
    Public Function GetSettingsFromSP(ByVal strList As String, ByVal ViewFields As List(Of String), ByRef blnAuthenticated As Boolean) As IEnumerable(Of ListItem)
        On Error GoTo ErrHandler

        Dim blnFoundContext As Boolean = False
CheckListFieldsAvailability:

        Dim ViewXML As String

        Dim objCamlQuery As New CamlQuery()
        web = context.Web

        Dim objList As Microsoft.SharePoint.Client.List

        If IsGUID(strList) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim lID = New Guid(strList)
            objList = web.Lists.GetById(lID)
        End If

        ViewXML = ""
        Dim strViewFields As String = ""
        Dim strQueryXML As String = ""

        'the ViewXML variable holds the Query being sent to the ListItems object from SharePoint.
        strViewFields = mSharePoint.GetSettingsDataFieldsXML(ViewFields)

        ' A positive stored id narrows the query to that single item.
        If mSharePoint.SettingsItemID > 0 Then
            strQueryXML = mSharePoint.GetSettingsDataQueryXML(mSharePoint.SettingsItemID)
        Else
            strQueryXML = mSharePoint.GetSettingsDataQueryXML()
        End If

        ViewXML = "<View>"

        ViewXML = ViewXML & strQueryXML
        ViewXML = ViewXML & strViewFields
        ViewXML = ViewXML & "<RowLimit>100000</RowLimit>"
        ViewXML = ViewXML & "</View>"

        objCamlQuery.ViewXml = ViewXML
        objCamlQuery.DatesInUtc = False

        Dim listItems As ListItemCollection = objList.GetItems(objCamlQuery)

        ' View Fields
        Dim listItemLoadExpressions = CreateListItemLoadExpressions(ViewFields)

        Dim listColItems As IEnumerable(Of ListItem) = Nothing

        listColItems = context.LoadQuery(listItems.Include(listItemLoadExpressions))

        context.Load(web.CurrentUser)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True

            Return listColItems
            Exit Function
        Else
            Dim strError As String = Err.Description & " (GetSettingsFromSP2 = " & Erl() & ") "

            Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

            If ErrType = CSOMErrorType.ListDontExist Then
                Err.Clear()
                blnAuthenticated = True
                Exit Function
            Else
                blnValidContext = False
                If Me.ExecuteActionAgain(ErrType, strError) Then
                    blnFoundContext = True
                    Err.Clear()
                    Call Me.AuthenticateCredential("", False)
                    GoTo CheckListFieldsAvailability
                Else
                    blnAuthenticated = False
                    Exit Function
                End If
            End If
        End If
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSettingsFromSP2", "")
    End Function


    ''' <summary>
    ''' In admin mode, adopts a positive item id that differs from the shared SettingsItemID, and
    ''' saves it to the local settings only when that stored copy differs too. Example:
    ''' SettingsItemID 0 and item id 5 set both to 5 and call SaveSettings, while a second call with
    ''' 5 changes nothing. Reading the Id of an unloaded item raises an error that goes to the
    ''' handler.
    ''' </summary>
    Private Sub SaveNewSettingIDToTHSSettingsFolder(ByVal SettingItem As ListItem)
        On Error GoTo ErrHandler

        If SettingItem IsNot Nothing Then
            Dim TempItemID As Integer = 0

            TempItemID = SettingItem.Id

            ' Outside admin mode, and for an id of 0 or an unchanged id, nothing is changed.
            If AdminMode() And TempItemID > 0 And TempItemID <> SettingsItemID Then

                SettingsItemID = TempItemID

                If objMySettings.SettingsItemID <> SettingsItemID Then
                    objMySettings.SettingsItemID = SettingsItemID
                    objMySettings.SaveSettings()
                End If
            End If
        End If
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.SaveNewSettingIDToTHSSettingsFolder", "")
    End Sub

    ''' <summary>
    ''' Queues a new settings item titled with the fixed item name, holding in strTPS0 the default
    ''' general settings text from a freshly initialized cTeamSettings. Nothing is sent here: the
    ''' caller's ExecuteQuery creates the item and loads all its fields.
    ''' </summary>
    Private Function CreateSettingsItem(ByRef list As List) As ListItem
        On Error GoTo ErrHandler
        Dim ItemCreateInfo As New Microsoft.SharePoint.Client.ListItemCreationInformation
        Dim objNewListItem As ListItem = list.AddItem(ItemCreateInfo)
        objNewListItem("Title") = mSharePoint.TEAM_HELPDESK_SHAREPOINT_ITEM_NAME
        Dim objTeamSettings As New cTeamSettings
        objTeamSettings.InitializeSettingsListData()

        ' ToStringText serializes the default general settings into the single text column
        ' strTPS0.
        objNewListItem("strTPS0") = objTeamSettings.objGeneralSettings.ToStringText

        objNewListItem.Update()

        context.Load(objNewListItem)

        objTeamSettings = Nothing

        Return objNewListItem
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateSettingsItem", "")
    End Function

    ''' <summary>
    ''' Wraps GetSettingsDataQueryXML in a View element and turns '*' into double quotes. Returns an
    ''' unloaded collection for the caller to load.
    ''' </summary>
    Private Function GettingSettingsItemFromTitle(ByVal list As List) As ListItemCollection
        On Error GoTo ErrHandler

        Dim objCamlQuery As New CamlQuery()
        Dim ViewXML As String = ""

        ViewXML = "<View>"
        ViewXML = ViewXML & mSharePoint.GetSettingsDataQueryXML()
        ViewXML = ViewXML & "</View>"
        ViewXML = Replace(ViewXML, "*", Chr(34))

        objCamlQuery.ViewXml = ViewXML
        objCamlQuery.DatesInUtc = False

        Dim colItems As ListItemCollection
        colItems = list.GetItems(objCamlQuery)

        Return colItems

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GettingSettingsItemFromTitle", "")
    End Function

    ''' <summary>
    ''' Query for the one item whose ID equals the given id. For 7 it gives
    ''' '&lt;View&gt;&lt;Query&gt;&lt;Where&gt;&lt;Eq&gt;&lt;FieldRef Name="ID" /&gt;&lt;Value Type
    ''' ="Counter"&gt;7&lt;/Value&gt;&lt;/Eq&gt;&lt;/Where&gt;&lt;/Query&gt;&lt;/View&gt;'.
    ''' </summary>
    Private Function GettingSettingsItemFromID(ByVal list As List, ByVal ID As Integer) As ListItemCollection
        On Error GoTo ErrHandler

        Dim objCamlQuery As New CamlQuery()
        Dim ViewXML As String = ""

        ViewXML = "<Query><Where><Eq><FieldRef Name=*ID* /><Value Type =*Counter*>" & ID & "</Value></Eq></Where></Query>"

        Dim strViewFields As String = ""
        strViewFields = "<View>"
        strViewFields = strViewFields & ViewXML
        strViewFields = strViewFields & "</View>"

        ViewXML = Replace(strViewFields, "*", Chr(34))
        objCamlQuery.ViewXml = ViewXML
        objCamlQuery.DatesInUtc = False

        Dim colItems As ListItemCollection
        colItems = list.GetItems(objCamlQuery)

        Return colItems

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GettingSettingsItemFromID", "")
    End Function

    ''' <summary>
    ''' Save settings data to SharePoint site
    ''' </summary>
    Public Function UpdateSettingsDataSP(ByVal strList As String, dicFields As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo ErrHandler
        Dim blnFoundContext As Boolean = False
CheckObjectList:
        Dim blnAuthenticated As Boolean = False
        UpdateSettingsDataSP = False
        Dim objList As Microsoft.SharePoint.Client.List = Nothing
        Dim objListItem As ListItem = Nothing
        web = context.Web
        Dim lID As Guid

        If Guid.TryParse(strList, lID) = False Then
            objList = web.Lists.GetByTitle(strList)
        Else
            objList = web.Lists.GetById(lID)
        End If

        If Not (mSharePoint.SettingsItemID > 0) Then
            'Otherwise get list items from client
            Dim strViewFields As String = ""
            Dim strQueryXML As String = ""
            Dim strViewXML As String = ""

            Dim dicFieldList As New List(Of String)

            For Each objDetail In dicFields.Values
                dicFieldList.Add(objDetail.FieldName)
            Next
            'the ViewXML variable holds the Query being sent to the ListItems object from SharePoint.
            strViewFields = mSharePoint.GetSettingsDataFieldsXML(dicFieldList)

            strQueryXML = mSharePoint.GetSettingsDataQueryXML
            strViewXML = "<View>"

            strViewXML = strViewXML & strQueryXML
            strViewXML = strViewXML & strViewFields
            strViewXML = strViewXML & "</View>"

            Dim objCamlQuery As New CamlQuery()
            objCamlQuery.ViewXml = strViewXML

            Dim colItems As ListItemCollection

            colItems = objList.GetItems(objCamlQuery)

            context.Load(colItems)

            ' This round trip is needed first because the item must be known on the client before
            ' its values can be set.
            context.ExecuteQuery()

            objListItem = colItems.First()
        Else
            objListItem = objList.GetItemById(SettingsItemID)
        End If

        For Each objNameValuePair In dicFields.Values
            objListItem(objNameValuePair.FieldName) = objNameValuePair.FieldValue
        Next

        objListItem.Update()

        context.Load(web.CurrentUser)

        On Error Resume Next
        context.ExecuteQuery()

        If Err.Number = 0 Then
            blnValidContext = True
            If blnFoundContext Then
                If mSharePoint.RememberCredential Then
                    mCommonCodes.SaveCredential(Url)
                End If
            End If
            SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
        Else
            Dim strError As String = Err.Description & " (UpdateSettingsDataSP = " & Erl() & ") "

            Dim ErrType As mSharePoint.CSOMErrorType = mSharePoint.GetErrorType(Err)

            If ErrType = CSOMErrorType.ListDontExist Then
                Err.Clear()
                blnAuthenticated = True
            Else
                blnValidContext = False
                If Me.ExecuteActionAgain(ErrType, strError) Then
                    blnFoundContext = True
                    Err.Clear()
                    Call Me.AuthenticateCredential("", False)
                    GoTo CheckObjectList
                Else
                    blnAuthenticated = False
                End If
            End If
        End If

        Return blnAuthenticated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateSettingsDataSP", "")
        Return blnAuthenticated
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns ID, Name, EMail and Title of every entry in the site's user information list, with
    ''' no filter. ViewFields limits the columns sent, and the Include expressions load the same
    ''' four fields. Any failure goes to the handler and returns Nothing.
    ''' </summary>
    Public Function GetAllSharePointUsers() As IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
        On Error GoTo ErrHandler
        'Get the SiteUserInfoList list from web.
        Dim objUserInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList

        Dim objCamlQuery As New CamlQuery()

        Dim ViewXML As String = ""
        Dim strViewFields As String = ""

        strViewFields = "<View><ViewFields>"
        strViewFields = strViewFields & "<FieldRef Name=*ID*/>"
        strViewFields = strViewFields & "<FieldRef Name=*Name*/>"
        strViewFields = strViewFields & "<FieldRef Name=*EMail*/>"
        strViewFields = strViewFields & "<FieldRef Name=*Title*/>"
        strViewFields = strViewFields & "</ViewFields></View>"

        'DO NOT ADD THE QUERY PORTION BECAUSE IT DO NOT WORK IF A NEW SUBWEB IS CREATED IN GUEST WEBSITE, BUT WORKS UP TO THE FIRST SUBSITE
        ViewXML = strViewFields
        ' The '*' placeholders become double quotes here.
        ViewXML = Replace(ViewXML, "*", Chr(34))

        objCamlQuery.ViewXml = ViewXML

        Dim objListUser As ListItemCollection = objUserInfoList.GetItems(objCamlQuery)

        Dim lstViewFields As New List(Of String)

        lstViewFields.Add("ID")
        lstViewFields.Add("Name")
        lstViewFields.Add("EMail")
        lstViewFields.Add("Title")

        Dim listItemLoadExpressions = CreateListItemLoadExpressions(lstViewFields)

        Dim result As IEnumerable(Of ListItem) = Nothing

        result = context.LoadQuery(objListUser.Include(listItemLoadExpressions))

        context.ExecuteQuery()

        Return result
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetAllSharePointUsers", "")
        Err.Clear()
    End Function


    ''' <summary>
    ''' Reads the same source as GetAllSharePointUsers, but keeps only entries that have an e-mail
    ''' address. It also loads department, mobile phone, job title, time zone and the site-admin
    ''' flag.
    ''' </summary>
    Public Function ImportUsersFromSharePoint() As IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
        On Error GoTo ErrHandler
        'Get the SiteUserInfoList list from web.
        Dim objUserInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList

        Dim objCamlQuery As New CamlQuery()

        Dim ViewXML As String = ""
        ViewXML = "<Query><Where><IsNotNull><FieldRef Name=*EMail* /></IsNotNull></Where></Query>"

        Dim strViewFields As String = ""

        strViewFields = "<View><ViewFields>"
        strViewFields = strViewFields & "<FieldRef Name=*ID*/>"
        strViewFields = strViewFields & "<FieldRef Name=*Name*/>"
        strViewFields = strViewFields & "<FieldRef Name=*EMail*/>"
        strViewFields = strViewFields & "<FieldRef Name=*Title*/>"
        strViewFields = strViewFields & "<FieldRef Name=*Department*/>"
        strViewFields = strViewFields & "<FieldRef Name=*MobilePhone*/>"
        strViewFields = strViewFields & "<FieldRef Name=*JobTitle*/>"
        strViewFields = strViewFields & "<FieldRef Name=*TimeZone*/>"
        strViewFields = strViewFields & "<FieldRef Name=*IsSiteAdmin*/>"
        strViewFields = strViewFields & "</ViewFields>"
        strViewFields = strViewFields & ViewXML
        strViewFields = strViewFields & "</View>"

        ViewXML = Replace(strViewFields, "*", Chr(34))

        objCamlQuery.ViewXml = ViewXML

        Dim objListUser As ListItemCollection = objUserInfoList.GetItems(objCamlQuery)

        Dim lstViewFields As New List(Of String)

        lstViewFields.Add("ID")
        lstViewFields.Add("Name")
        lstViewFields.Add("EMail")
        lstViewFields.Add("Title")
        lstViewFields.Add("Department")
        lstViewFields.Add("MobilePhone")
        lstViewFields.Add("JobTitle")
        lstViewFields.Add("TimeZone")
        lstViewFields.Add("IsSiteAdmin")

        Dim listItemLoadExpressions = CreateListItemLoadExpressions(lstViewFields)

        Dim result As IEnumerable(Of ListItem) = Nothing

        result = context.LoadQuery(objListUser.Include(listItemLoadExpressions))

        context.ExecuteQuery()

        Return result
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.ImportUsersFromSharePoint", "")
        Err.Clear()
    End Function


    ''' <summary>
    ''' Create a new SharePoint site
    ''' </summary>
    Public Function CreateNewSite(ByVal Title As String, ByVal Description As String, ByVal SiteName As String, Optional SiteType As SharePointSiteType = SharePointSiteType.BlankSite,
                                  Optional blnSamePermission As Boolean = True, Optional ByRef newUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim blnSiteCreated As Boolean = False
        Dim oB2 As New BasePermissions()
        oB2.Set(PermissionKind.ManageSubwebs)

        Dim SharePointVersion As Integer = 0

        ' The permission check is a round trip of its own, and creation is attempted only when it
        ' returns True.
        Dim testPermission As ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(oB2)
        context.ExecuteQuery()

        If testPermission.Value Then
            SharePointVersion = GetSharePointVersionInteger()

            ' The new site's language is fixed at 1033 regardless of the parent site.
            Dim lngLCID As Integer = 1033

            Dim webInfo As New WebCreationInformation()
            With webInfo
                .Url = SiteName
                .Title = Title
                .Description = Description
                .WebTemplate = GetWebTemplateNameFromEnumType(SiteType)
                .Language = lngLCID
                .UseSamePermissionsAsParentSite = blnSamePermission
                'True - Uses parent permissions
                'False - Sets Unique permissions for the new sites
            End With

            Dim newWeb As Microsoft.SharePoint.Client.Web = context.Web.Webs.Add(webInfo)

            If SharePointVersion > 14 Then
                context.Load(newWeb, Function(w) w.Url)
            Else
                context.Load(newWeb, Function(w) w.ServerRelativeUrl)
                context.Load(context.Site, Function(s) s.Url)
            End If

            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then
                blnSiteCreated = True
                If SharePointVersion > 14 Then
                    newUrl = newWeb.Url
                Else
                    newUrl = context.Site.Url & newWeb.ServerRelativeUrl
                End If
            Else
                ' Any creation failure is reported as a possibly existing name, together with the
                ' server's description.
                ErrorMessasge = "The site '" & SiteName & "' might have already existed!" & vbNewLine & "Try with another Site Name" & vbNewLine & vbNewLine & "Error:" & Err.Description
                Err.Clear()
            End If
        Else
            ErrorMessasge = "You don't appear to have adequate permission on the'" & context.Url & "' site to perform this action!" & vbNewLine & "Review your permission options with your administrator (CreateNewSite)"
        End If

        oB2 = Nothing
        Return blnSiteCreated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewSite", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Maps the site-type enum to a web template name. Unknown values fall back to the blank-site
    ''' template.
    ''' </summary>
    Private Function GetWebTemplateNameFromEnumType(SiteType As mSharePoint.SharePointSiteType) As String
        On Error GoTo ErrHandler

        Dim strValue As String = ""

        Select Case SiteType
            Case mSharePoint.SharePointSiteType.BlankSite
                strValue = "STS#1"
            Case mSharePoint.SharePointSiteType.TeamSite
                strValue = "STS#0"
            Case mSharePoint.SharePointSiteType.DocumentWorkspace
                strValue = "STS#2"
            Case mSharePoint.SharePointSiteType.BasicMeetingWorkspace
                strValue = "MPS#0"
            Case mSharePoint.SharePointSiteType.BlankMeetingWorkspace
                strValue = "MPS#1"
            Case mSharePoint.SharePointSiteType.DecisionMeetingWorkspace
                strValue = "MPS#2"
            Case mSharePoint.SharePointSiteType.SocialMeetingWorkspace
                strValue = "MPS#3"
            Case mSharePoint.SharePointSiteType.MultipageMeetingWorkspace
                strValue = "MPS#4"
            Case mSharePoint.SharePointSiteType.Blog
                strValue = "BLOG#0"
            Case mSharePoint.SharePointSiteType.GroupWorkSite
                strValue = "SGS#0"
            Case Else
                'Default is blank site
                strValue = "STS#1"
        End Select

        Return strValue
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetWebTemplateNameFromEnumType", "")
        Err.Clear()
    End Function
    ''' <summary>
    ''' Create a new SharePoint list
    ''' </summary>
    Public Function CreateNewList(ByVal ListName As String, ByVal Description As String, ByVal template As ListTemplateType,
                                  Optional ByRef ListGUID As String = "", Optional ByRef DefaultViewUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean
        On Error GoTo ErrHandler
        Dim oB2 As New BasePermissions()
        Dim blnListCreated As Boolean
        oB2.Set(PermissionKind.ManageLists)

        Dim testPermission As ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(oB2)

        context.ExecuteQuery()

        If testPermission.Value Then
            'Create a new list
            Dim objNewList As Microsoft.SharePoint.Client.List
            Dim objNewListCreationInfo As New Microsoft.SharePoint.Client.ListCreationInformation

            objNewListCreationInfo.Title = ListName
            objNewListCreationInfo.TemplateType = template

            objNewList = context.Web.Lists.Add(objNewListCreationInfo)
            objNewList.Description = Description

            objNewList.Update()

            context.Load(objNewList, Function(l) l.Id, Function(l) l.DefaultViewUrl)

            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then
                ' 'B' formats the id in braces, the same form LoadListsToDictionary stores.
                ListGUID = objNewList.Id.ToString("B")
                DefaultViewUrl = objNewList.DefaultViewUrl
                blnListCreated = True
            Else
                ErrorMessasge = "The list '" & ListName & "' might have already existed!" & vbNewLine & "Try with another List Name" & vbNewLine & vbNewLine & "Error:" & Err.Description
                Err.Clear()
            End If

        Else
            ErrorMessasge = "You don't appear to have adequate permission on the'" & context.Url & "' site to perform this action!" & vbNewLine & "Review your permission options with your administrator (CreateNewList)"
        End If
        Return blnListCreated
        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewList", "")
        Err.Clear()
    End Function
End Class
