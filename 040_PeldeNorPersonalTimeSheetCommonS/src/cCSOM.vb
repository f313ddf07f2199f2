' Connects to a SharePoint site through the client object model and the lists.asmx and
' authentication.asmx web services, and reads and writes its lists, fields, items, attachments,
' users and sub-sites. Authenticate normalises the site URL and has AuthenticateCredential build
' the single shared ClientContext for the configured authentication mode, so it must run before
' any method that uses that context. Most data methods queue their operations on the context and
' send them in one ExecuteQuery. On failure they classify the error with GetErrorType, let
' ExecuteActionAgain shorten the user name or show the login dialog, rebuild the context with
' AuthenticateCredential and loop. Credentials live in shared values such as UserName, Password,
' Domain, STS and AuthenticationMode; ReadCredential is called with the site URL before they are
' used, and SaveCredential runs only when RememberCredential is set and a retry with newly entered
' values has succeeded.
Imports Microsoft.SharePoint.Client

Public Class cCSOM
    ''' <summary>
    ''' The one ClientContext every query method works on. It is Nothing until Authenticate has run.
    ''' AuthenticateCredential replaces it on each login or retry, and GetMaxID sets it to Nothing
    ''' when a query fails, so callers must not keep client objects across calls that can rebuild
    ''' it.
    ''' </summary>
    Private context As Microsoft.SharePoint.Client.ClientContext
    ''' <summary>
    ''' Filled only on the NTLM path when an STS is set, from the ADFS helper that built the
    ''' context. GetListsServiceCredentialFromClientContext hands this same container to the lists
    ''' web service, so AuthenticateCredential or SetClientContext must have run that path first.
    ''' </summary>
    Private samlCookieContainer As System.Net.CookieContainer = Nothing
    ''' <summary>
    ''' Site URL as given to Authenticate and normalised by SetValidServerURL. It is the default
    ''' target of AuthenticateCredential, the key passed to ReadCredential and SaveCredential, and
    ''' the prefix of the list and subsite URLs built below.
    ''' </summary>
    Private Url As String

    ''' <summary>
    ''' Set True after a query succeeds and False when one fails before the retry prompt; the
    ''' methods shown here only write it.
    ''' </summary>
    Private blnValidContext As Boolean = False
    ''' <summary>
    ''' Attachment name shared by AddDummyAttachmentThroughListService, which uploads a one-byte
    ''' file under it, and DeleteDummyAttachmentFromListItem, which builds the same path to remove
    ''' it.
    ''' </summary>
    Private Const SP_DUMMY_ATTACHMENT_FILE As String = "TicketInfo.txt"
    ''' <summary>
    ''' Holds the Web of the shared context from the latest call; the methods that read it assign it
    ''' from context.Web first, so a value from a replaced context is not reused.
    ''' </summary>
    Private web As Microsoft.SharePoint.Client.Web = Nothing
    Private AM As PeldeNor.SharePoint.ADFS = Nothing

    Private Sub SetValidServerURL()
        If Right(Url, 1) <> "/" Then Url = Url & "/"
        Url = LCase(Url)
        Url = Replace(Url, "http:\\", "http://")
        Url = Replace(Url, "https:\\", "https://")
        Url = Replace(Url, "\", "/")
        If Len(Url) >= 2 Then
            If Left(Url, 7) <> "http://" And Left(Url, 8) <> "https://" Then
                Url = Replace(Url, "http:", "")
                Url = Replace(Url, "https:", "")
                Url = "http://" & Url
            End If
        End If
    End Sub

    '*******************************************************************************
    'Subroutine: Authenticate
    'Purpose: Authenticates credentials (asks for user name and password if needed)
    '*******************************************************************************
    Public Function Authenticate(ByVal strSPSiteURL As String) As Boolean
        ' Runs the login loop. Each pass asks AuthenticateCredential to build the context. When
        ' that fails, the error is classified with GetErrorType and handed to ExecuteActionAgain,
        ' which may shorten the user name or show the login dialog. A True answer starts another
        ' pass and anything else ends the loop. An empty URL, before or after normalising, returns
        ' False with no attempt.
        On Error GoTo PROC_ERR

        Dim blnAuthenticated As Boolean = True

        Dim intAuthenticatedAttempt As Integer = 0
        Dim blnReadCredential As Boolean = True
        Dim errObject As ErrObject = Nothing
        Url = strSPSiteURL

        If Url <> "" Then
            SetValidServerURL()
            If Url <> "" Then
                Do
                    ' The first pass loads stored credentials. Later passes set blnReadCredential
                    ' False, so the values left by ExecuteActionAgain are used instead of being
                    ' overwritten by a new read.
                    blnAuthenticated = AuthenticateCredential("", blnReadCredential, errObject, intAuthenticatedAttempt)
                    If blnAuthenticated Then
                        ' Credentials are saved only when they came from a retry, not from
                        ' storage, and only if RememberCredential is set; success on the first
                        ' pass saves nothing.
                        If Not blnReadCredential Then
                            If RememberCredential Then SaveCredential(Url)
                        End If
                        Exit Do
                    Else
                        ' A failure that left no error object gives nothing to classify, so the
                        ' loop stops and False is returned.
                        If errObject Is Nothing Then Exit Do
                        ' intAuthenticatedAttempt comes back ByRef from AuthenticateCredential
                        ' holding the Erl value of the failing statement, so the dialog warning
                        ' shows the description followed by that value.
                        Dim strErrorDetail As String = errObject.Description & " (AuthenticateCredential = " & intAuthenticatedAttempt & ")"
                        Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(errObject)
                        If ExecuteActionAgain(mpCSOMErrorType, strErrorDetail) = True Then
                            ' Before the next pass the error is cleared and the held reference
                            ' dropped, so the next attempt's own Err.Number check starts from a
                            ' clean state.
                            blnReadCredential = False
                            Call Err.Clear()
                            errObject = Nothing
                        Else
                            Exit Do
                        End If
                    End If
                Loop While True
                ' However the loop ends, the error state is cleared here, so a failed attempt does
                ' not reach the caller's own Err checks.
                errObject = Nothing
                Call Err.Clear()
            Else
                blnAuthenticated = False
            End If
        Else
            blnAuthenticated = False
        End If

        Return blnAuthenticated
PROC_ERR:
        ' Reached only through an error jump. The function ends without a Return after the
        ' handler, so the caller gets False.
        subGlobalErrorHandler(Err, Erl, "SharePointObject.Authenticate", "")
    End Function

    ''' <summary>
    ''' Prepares a lists.asmx proxy with credentials that match the current authentication mode,
    ''' reusing what the shared context already holds where possible. It is called before every
    ''' attachment upload through the web service. The ByRef proxy is configured in place, and the
    ''' Boolean result only tells whether the handler was reached.
    ''' </summary>
    Private Function GetListsServiceCredentialFromClientContext(ByRef lists As ListService.Lists) As Boolean
        On Error GoTo PROC_ERR

        Dim blnAuthenticated As Boolean = True

        ' The endpoint is the context URL, passed through fncClearEndSlash, with
        ' '/_vti_bin/lists.asmx' appended, so the web service talks to the same site as the client
        ' context.
        lists.Url = fncClearEndSlash(context.Url) & "/_vti_bin/lists.asmx"

        ' A blank user name means credentials may not have been loaded yet, so ReadCredential runs
        ' for the context URL before a mode is chosen.
        If Trim(UserName) = "" Then
            Call ReadCredential(fncClearEndSlash(context.Url))
        End If

        Select Case AuthenticationMode
            Case SPAuthenticationMode.Office365
                'Minimum credential for SharePoint Online could be NetworkCredential
                lists.UseDefaultCredentials = False
                ' Without a user name, the credentials AuthenticateCredential put on the context
                ' are copied unchanged.
                If Trim(UserName) = "" Then
                    lists.Credentials = context.Credentials
                Else
                    Dim spCredential As Microsoft.SharePoint.Client.SharePointOnlineCredentials = Nothing
                    Dim uriSite As New System.Uri(context.Url)
                    ' Reuses the online credentials already on the context when there are any;
                    ' otherwise new ones are built from UserName and a SecureString copy of
                    ' Password.
                    spCredential = TryCast(context.Credentials, Microsoft.SharePoint.Client.SharePointOnlineCredentials)
                    If spCredential Is Nothing Then
                        Dim secure As System.Security.SecureString = ToSecureString(Password)
                        spCredential = New Microsoft.SharePoint.Client.SharePointOnlineCredentials(UserName, secure)
                    End If
                    If Not spCredential Is Nothing Then
                        ' The online credentials produce an authentication cookie header for the
                        ' site URI. Leading characters from the set in 'SPOIDCRL=' are trimmed off
                        ' that header, and the rest is stored as a cookie named SPOIDCRL, scoped
                        ' to the site's Authority (host plus any non-default port), in a fresh
                        ' container.
                        Dim strSPOAuthCookie As String = spCredential.GetAuthenticationCookie(uriSite)
                        lists.CookieContainer = New System.Net.CookieContainer()
                        lists.CookieContainer.Add(New System.Net.Cookie("SPOIDCRL", strSPOAuthCookie.TrimStart("SPOIDCRL=".ToCharArray()), String.Empty, uriSite.Authority))
                    End If
                End If

            ' Forms mode logs in again through the authentication web service and sends back the
            ' cookie it returns. AuthenticateFBASite returns Nothing when the login fails, and
            ' adding Nothing to the container raises, which jumps to the handler.
            Case SPAuthenticationMode.Forms
                lists.UseDefaultCredentials = False
                lists.CookieContainer = New System.Net.CookieContainer()
                lists.CookieContainer.Add(AuthenticateFBASite())

            Case SPAuthenticationMode.DefaultCredentials
                lists.UseDefaultCredentials = True

            ' NTLM without an STS reuses the context's Windows or network credentials. With an STS
            ' it reuses the SAML cookie container kept from the last ADFS login in this object.
            Case SPAuthenticationMode.NTLM
                lists.UseDefaultCredentials = False
                If STS = "" Then
                    lists.Credentials = context.Credentials
                Else
                    lists.CookieContainer = samlCookieContainer
                End If
        End Select

        ' blnAuthenticated is never changed after it is set, so a normal end returns True. After
        ' an error the handler clears Err and the function returns False.
        Return blnAuthenticated
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListsServiceCredentialFromClientContext", "")
        Err.Clear()
    End Function


    '*******************************************************************************
    'Subroutine: Authenticate Credential
    'Purpose: Authenticates credentials (asks for user name and password if needed)
    '*******************************************************************************
    Private Function AuthenticateCredential(Optional ByVal SiteURL As String = "", Optional ByVal blnReadCredential As Boolean = True, Optional ByRef errObject As ErrObject = Nothing, Optional ByRef strLineNumber As Integer = 0) As Boolean

        ' Builds a new client context for the site and attaches credentials by detected or
        ' configured mode. It returns False, and hands back the error and its Erl value ByRef,
        ' when any step raised. The branches that only construct a ClientContext and set
        ' credentials send nothing to the server here, so wrong credentials surface at the next
        ' ExecuteQuery; that is why each data method keeps its own retry loop around its query.
        On Error GoTo PROC_ERR

        Dim blnAuthenticated As Boolean = True

        Dim strSPSiteURL As String = ""
        ' Every caller in this class passes an empty SiteURL, which selects the normalised Url
        ' field.
        If SiteURL = "" Then
            strSPSiteURL = Url
        Else
            strSPSiteURL = SiteURL
        End If

        ' Retries pass False, so credentials just entered in the login dialog are not replaced by
        ' stored ones.
        If blnReadCredential = True Then
            ReadCredential(strSPSiteURL)
        End If

        ' From here on, errors no longer jump to the handler. Each failing statement is skipped,
        ' and the Err.Number check at the end turns any of them into a False result.
        On Error Resume Next

        'Get the Client Context
        If IsOffice365Site(strSPSiteURL) Or (AuthenticationMode = SPAuthenticationMode.Office365) Then
            If Trim(UserName) = "" Then
                context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                context.Credentials = System.Net.CredentialCache.DefaultCredentials
            Else
                Dim secure As System.Security.SecureString = ToSecureString(Password)
                Dim spCredential As New Microsoft.SharePoint.Client.SharePointOnlineCredentials(UserName, secure)
                context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                context.Credentials = spCredential
            End If
        Else
            Select Case AuthenticationMode
                Case SPAuthenticationMode.DefaultCredentials
                    context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                    context.Credentials = System.Net.CredentialCache.DefaultCredentials

                ' Forms mode turns off Expect: 100-continue for the whole process through
                ' ServicePointManager, then attaches forms login info that the first request will
                ' use.
                Case SPAuthenticationMode.Forms
                    context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                    System.Net.ServicePointManager.Expect100Continue = False

                    ' Specify the Forms-based auth mode.
                    context.AuthenticationMode = Microsoft.SharePoint.Client.ClientAuthenticationMode.FormsAuthentication

                    ' Create a FormsAuthenticationLoginInfo object with the login and password.  
                    ' This object must be created and populated with a valid user account 
                    ' before you make any calls to the client object.
                    context.FormsAuthenticationLoginInfo = New Microsoft.SharePoint.Client.FormsAuthenticationLoginInfo(UserName, Password)

                Case SPAuthenticationMode.NTLM
                    ' The identity provider identifier defaults to 'urn:sharepoint:saml'. When
                    ' urn2 is set, it becomes 'urn:' followed by the trimmed urn2, a colon and the
                    ' trimmed urn3; for example urn2 'a' and urn3 'b' give 'urn:a:b'.
                    If urn2 = "" Then
                        idpld = "urn:sharepoint:saml"
                    Else
                        idpld = "urn:" & Trim(urn2) & ":" & Trim(urn3)
                    End If

                    ' Without an STS, the context gets the default credentials when no user name
                    ' is set, or a NetworkCredential with Domain when one is. With an STS, the
                    ' ADFS helper builds the context itself from the same user data, and its SAML
                    ' cookie container is kept for the lists web service. Both STS branches do the
                    ' same thing whether or not a user name is set.
                    If Trim(UserName) = "" Then
                        'MAY be this is the First LOAD: Lets try with the Default credential
                        If STS = "" Then
                            context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                            context.Credentials = System.Net.CredentialCache.DefaultCredentials
                        Else
                            AM = New PeldeNor.SharePoint.ADFS
                            context = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, UserName, Password, Domain, STS, idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    Else
                        If STS = "" Then
                            context = New Microsoft.SharePoint.Client.ClientContext(strSPSiteURL)
                            context.Credentials = New System.Net.NetworkCredential(UserName, Password, Domain)
                        Else
                            AM = New PeldeNor.SharePoint.ADFS
                            context = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, UserName, Password, Domain, STS, idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    End If

                ' Office365 mode is already taken by the first branch. This case and Case Else
                ' leave context as it was, which may be a context from an earlier call.
                Case SPAuthenticationMode.Office365
                    'Minimum credential for SharePoint Online could be NetworkCredential

                Case Else
            End Select
        End If

        ' TLS 1.2, 1.1 and 1.0 are enabled process-wide, and the request timeout is set to 720000
        ' ms, which is 12 minutes. This applies to whatever context exists at this point.
        If Not context Is Nothing Then
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
            context.RequestTimeout = 720000
        End If

        ' Any error skipped under Resume Next lands here. The Erl value of the failing statement
        ' and a reference to the shared Err object go back ByRef for Authenticate to classify.
        If Err.Number <> 0 Then
            strLineNumber = Erl()
            errObject = Err
            blnAuthenticated = False
        End If


        Return blnAuthenticated

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AuthenticateCredential", "strSPSiteURL=" & strSPSiteURL)
    End Function

    ''' <summary>
    ''' Applies the same mode rules as AuthenticateCredential to a context the caller created, after
    ''' always re-reading stored credentials for Url. In the ADFS branches the ByRef argument is
    ''' replaced by the helper's new context, so the caller's variable refers to a different object
    ''' afterwards. The other branches only set credentials or forms login info on the object given.
    ''' Errors are skipped under Resume Next and not reported.
    ''' </summary>
    Private Sub SetClientContext(ByRef objTempClientContext As Microsoft.SharePoint.Client.ClientContext)
        On Error GoTo PROC_ERR

        Dim strSPSiteURL As String = Url

        ReadCredential(strSPSiteURL)

        On Error Resume Next

        'Get the Client Context
        If IsOffice365Site(strSPSiteURL) Or (AuthenticationMode = SPAuthenticationMode.Office365) Then
            If Trim(UserName) = "" Then
                objTempClientContext.Credentials = System.Net.CredentialCache.DefaultCredentials
            Else
                Dim secure As System.Security.SecureString = ToSecureString(Password)
                Dim spCredential As New Microsoft.SharePoint.Client.SharePointOnlineCredentials(UserName, secure)
                objTempClientContext.Credentials = spCredential
            End If
        Else
            Select Case AuthenticationMode
                Case SPAuthenticationMode.DefaultCredentials
                    objTempClientContext.Credentials = System.Net.CredentialCache.DefaultCredentials

                Case SPAuthenticationMode.Forms
                    ' Specify the Forms-based auth mode.
                    objTempClientContext.AuthenticationMode = Microsoft.SharePoint.Client.ClientAuthenticationMode.FormsAuthentication

                    ' Create a FormsAuthenticationLoginInfo object with the login and password.  
                    ' This object must be created and populated with a valid user account 
                    ' before you make any calls to the client object.
                    objTempClientContext.FormsAuthenticationLoginInfo = New Microsoft.SharePoint.Client.FormsAuthenticationLoginInfo(UserName, Password)

                ' The identifier rule here matches AuthenticateCredential: the default SAML urn,
                ' or 'urn:' plus the trimmed urn2, a colon and the trimmed urn3.
                Case SPAuthenticationMode.NTLM
                    If urn2 = "" Then
                        idpld = "urn:sharepoint:saml"
                    Else
                        idpld = "urn:" & Trim(urn2) & ":" & Trim(urn3)
                    End If

                    If Trim(UserName) = "" Then
                        'MAY be this is the First LOAD: Lets try with the Default credential
                        If STS = "" Then
                            objTempClientContext.Credentials = System.Net.CredentialCache.DefaultCredentials
                        Else
                            AM = New PeldeNor.SharePoint.ADFS
                            objTempClientContext = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, UserName, Password, Domain, STS, idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    Else
                        If STS = "" Then
                            objTempClientContext.Credentials = New System.Net.NetworkCredential(UserName, Password, Domain)
                        Else
                            AM = New PeldeNor.SharePoint.ADFS
                            objTempClientContext = AM.GetADFSUserNameMixedAuthenticatedContext(strSPSiteURL, UserName, Password, Domain, STS, idpld, 10)
                            samlCookieContainer = AM.GetCookieContainerSAML()
                        End If
                    End If

                Case SPAuthenticationMode.Office365
                    'Minimum credential for SharePoint Online could be NetworkCredential

                Case Else

            End Select
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetClientContext", "strSPSiteURL=" & strSPSiteURL)
    End Sub

    ''' <summary>
    ''' Logs in to the site's authentication.asmx with UserName and Password, then returns the
    ''' cookie named in the login result, read from the service's own cookie container for the
    ''' context URL. Every outcome other than NoError, including a wrong password, returns Nothing,
    ''' as does a failure to read the cookie. The local String named context shadows the field and
    ''' holds only its URL.
    ''' </summary>
    Private Function AuthenticateFBASite() As System.Net.Cookie
        Dim intLineNumber As Integer = 10

        Dim context As String = Me.context.Url
        intLineNumber = 20
        Dim authToken As System.Net.Cookie = Nothing
        intLineNumber = 30

        Using svc As New FormAuthenticationService.Authentication
            intLineNumber = 40
            svc.Url = fncClearEndSlash(context) & "/_vti_bin/authentication.asmx"
            intLineNumber = 50
            ' The service stores the cookie set by Login only when it has a container, so a fresh
            ' one is attached before the call.
            svc.CookieContainer = New System.Net.CookieContainer()
            intLineNumber = 60
            Dim loginResult As FormAuthenticationService.LoginResult = svc.Login(UserName, Password)
            intLineNumber = 70
            If (loginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.NoError) Then
                intLineNumber = 80
                Try
                    intLineNumber = 90
                    Dim authCookies As System.Net.CookieCollection = svc.CookieContainer.GetCookies(New System.Uri(context))
                    intLineNumber = 100
                    authToken = authCookies(loginResult.CookieName)
                    intLineNumber = 110
                    Return authToken
                Catch ex As Exception
                    intLineNumber = 130
                    Return authToken
                End Try
            Else
                If (loginResult.ErrorCode = FormAuthenticationService.LoginErrorCode.PasswordNotMatch) Then
                    intLineNumber = 160
                    Return authToken
                Else
                    intLineNumber = 180
                    Return authToken
                End If
            End If
        End Using
    End Function

    ''' <summary>
    ''' Decides whether a failed operation should be tried again. It returns True when a
    ''' domain-style user name can be shortened after a credential error, or when the login dialog
    ''' closes without being cancelled. It returns False for NoError, ListDontExist, a lost network
    ''' or a cancelled dialog. The retry loops act on the answer by rebuilding the context.
    ''' </summary>
    Public Function ExecuteActionAgain(ByVal ErrorType As CSOMErrorType, Optional ByVal errDesc As String = "") As Boolean
        On Error GoTo PROC_ERR

        ExecuteActionAgain = False

        ' NoError and ListDontExist both skip this block and return False; every other error type
        ' reaches the recovery steps below.
        If (ErrorType <> CSOMErrorType.NoError) And Not (ErrorType = CSOMErrorType.ListDontExist) Then
            ' For a wrong user name or password where the name contains '/' or '\', the name is
            ' reduced by fncGetOnlyUserNameFromLoginBox. If the reduced name is not empty, a retry
            ' is requested at once without showing the dialog.
            If ErrorType = CSOMErrorType.WrongUserNamePassword Then
                'When the user name in Spreadsheet and the Password SavedCredentials does not match
                If (InStr(UserName, "/") > 0) Or (InStr(UserName, "\") > 0) Then
                    UserName = fncGetOnlyUserNameFromLoginBox(UserName)
                    If UserName <> "" Then
                        ExecuteActionAgain = True
                        Exit Function
                    End If
                End If
            End If

            'NoNetWork
            If IsOutsideNetworkAvailable() = False Then
                If Not blnDisconnectedNetworkMessageDisplayed Then
                    blnDisconnectedNetworkMessageDisplayed = True
                    MsgBox("It seems either the system is disconnected from the network or the site '" & LCase(Url) & "' is unavailable!" & vbCrLf & vbCrLf & "Review your network connectivity and try back again later.", vbCritical, "Personal TimeSheet Common Library")
                End If
                ExecuteActionAgain = False
                Exit Function
            End If

            Dim strSTR As String = ""
            ' A new login form is shown modally, titled with the site's display name, with the
            ' full URL in the label's text and Tag.
            Dim frmTempLoginForm As New login

            frmTempLoginForm.Text = LANG_CONNECT_TO & " '" & TrimServerDisplayName(Url) & "'."
            frmTempLoginForm.lblConnectingTo.Text = Url
            frmTempLoginForm.lblConnectingTo.Tag = Url

            ' The warning starts as the localised invalid-credentials text when a user name
            ' exists, and a non-empty errDesc overrides it. The retry loops in this class pass the
            ' error description followed by the method name and Erl value.
            If UserName <> "" Then
                strSTR = LANG_INVALID_USERNAME_PASSWORD
            Else
                strSTR = ""
            End If

            If errDesc <> "" Then
                strSTR = errDesc
            End If

            frmTempLoginForm.lblwarning.Text = strSTR

            frmTempLoginForm.ShowDialog()

            ' The answer comes from the shared Cancelled flag as it stands after the modal dialog
            ' closes: False means try again.
            If Cancelled = False Then
                ExecuteActionAgain = True
                Exit Function
            Else
                ExecuteActionAgain = False
            End If

        ElseIf ErrorType = CSOMErrorType.NoError Then
            'Choose what you are going to do when No error even after clicking on Cancel button (Logic handled outside this function)

        Else
            'Choose what you are going to do when you didn't receive any error but wanted result also
            'Typically receive a blank result
            'This is no useful case, So ignore Flow.

        End If

        ' Reached for NoError, ListDontExist and a cancelled dialog, each returning False; an
        ' error inside jumps to the handler, and False is returned then too.
        Return ExecuteActionAgain

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.ExecuteActionAgain1", "")
    End Function

    ''' <summary>
    ''' Overload for callers that hold an ErrObject: the error is classified, and its description
    ''' becomes the dialog warning.
    ''' </summary>
    Public Function ExecuteActionAgain(ByVal errObject As ErrObject) As Boolean
        On Error GoTo PROC_ERR
        Dim errtype As CSOMErrorType = GetErrorType(errObject)
        Return ExecuteActionAgain(errtype, errObject.Description)
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.ExecuteActionAgain2", "")
    End Function

    ''' <summary>
    ''' Loads the current web's child webs together with its Id and Title in one round trip and
    ''' returns the child collection, keeping the Web in the web field. On error the handler runs
    ''' and the function returns Nothing.
    ''' </summary>
    Public Function GetWebCollection() As Microsoft.SharePoint.Client.WebCollection

        On Error GoTo PROC_ERR

        web = context.Web
        context.Load(web, Function(website) website.Webs, Function(website) website.Id, Function(website) website.Title)

        context.ExecuteQuery()

        Return web.Webs

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetWebCollection", "")

    End Function

    ''' <summary>
    ''' Copies the given user's Id, login name, e-mail and title into shared values and writes each
    ''' non-empty one to the registry under its own value name. Those properties must already be
    ''' loaded by a query, as GetListItems2 does by loading web.CurrentUser with its first page.
    ''' Reading an unloaded one raises and jumps to the handler, leaving the later values unwritten.
    ''' </summary>
    Private Sub SaveCurrentUserInfoToRegistry(ByVal objSPUser As Microsoft.SharePoint.Client.User)

        On Error GoTo PROC_ERR

        If Not objSPUser Is Nothing Then
            CurrentUserID = objSPUser.Id
            CurrentUserLoginName = objSPUser.LoginName
            CurrentUserEmailAddress = objSPUser.Email
            CurrrentUserDisplayName = objSPUser.Title

            If CurrentUserID <> "" Then WriteSettingToRegistry("", CurrentUserIDRegName, CurrentUserID)
            If CurrentUserLoginName <> "" Then WriteSettingToRegistry("", CurrentUserLoginNameRegName, CurrentUserLoginName)
            If CurrentUserEmailAddress <> "" Then WriteSettingToRegistry("", CurrentUserEmailRegName, CurrentUserEmailAddress)
            If CurrrentUserDisplayName <> "" Then WriteSettingToRegistry("", CurrentUserDisplayNameRegName, CurrrentUserDisplayName)
        End If
        ' The parameter is ByVal, so this only clears the local copy of the reference.
        objSPUser = Nothing

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.SaveCurrentUserInfoToRegistry", "")
    End Sub

    ''' <summary>
    ''' Adds one cField per child web, keyed by the absolute URL from GetValidRootURL, with the
    ''' web's title as its name; ServerRelativeUrl and Title must be loaded beforehand. Add raises
    ''' on a key already present. That jumps to the handler and stops the loop, so the dictionary
    ''' keeps only the entries added before the duplicate.
    ''' </summary>
    Private Sub LoadSubSitesToDictionary(ByVal objWebs As Microsoft.SharePoint.Client.WebCollection, ByRef dicSubSites As Dictionary(Of String, cField))

        On Error GoTo PROC_ERR

        Dim objSubSite As Microsoft.SharePoint.Client.Web = Nothing
        Dim objSubSiteDefinition As cField = Nothing
        For Each objSubSite In objWebs
            Dim strFullURL As String = GetValidRootURL(Url, objSubSite.ServerRelativeUrl)
            objSubSiteDefinition = New cField
            objSubSiteDefinition.sName = objSubSite.Title
            objSubSiteDefinition.sURL = strFullURL
            dicSubSites.Add(strFullURL, objSubSiteDefinition)
        Next

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.LoadSubSitesToDictionary", "")
    End Sub

    ''' <summary>
    ''' Turns a subsite's server-relative URL into an absolute URL under the parent site URL. It
    ''' avoids repeating the path the two share: when the parent URL already ends with the subsite's
    ''' parent path, only the last segment is appended.
    ''' </summary>
    Public Function GetValidRootURL(ByVal SiteParentURL As String, ByVal SubSiteRelativeURL As String) As String

        On Error GoTo PROC_ERR

        Dim strFinalSiteURL As String = SiteParentURL
        Dim intSubSiteStartAt As Integer = 0

        Dim strCalculatedParentSiteURL As String = SiteParentURL
        Dim strCompareParentSiteURL As String = ""
        Dim strTemporarySubSiteRelativeURL As String = ""

        ' Position of the last slash, e.g. 9 in '/sites/a/b', so strTemporarySubSiteRelativeURL
        ' becomes '/sites/a/', the subsite's parent path.
        intSubSiteStartAt = InStrRev(SubSiteRelativeURL, "/")

        If intSubSiteStartAt > 0 Then strTemporarySubSiteRelativeURL = Left(SubSiteRelativeURL, intSubSiteStartAt)

        If strTemporarySubSiteRelativeURL <> "" Then
            If Right(strCalculatedParentSiteURL, 1) <> "/" Then strCalculatedParentSiteURL = strCalculatedParentSiteURL & "/"
            strCompareParentSiteURL = Mid(strCalculatedParentSiteURL, Len(strCalculatedParentSiteURL) - Len(strTemporarySubSiteRelativeURL) + 1)
            ' On a match longer than one character, the shared path is removed and only the rest
            ' is appended, so '/sites/a/b' gives fncClearEndSlash of the parent followed by '/b'.
            ' A parent path of just '/', or a mismatch such as '/other/b', appends the whole
            ' relative URL instead. A relative URL with no slash returns the parent URL unchanged.
            If (strCompareParentSiteURL = strTemporarySubSiteRelativeURL) And (Len(strCompareParentSiteURL) > 1) Then
                strFinalSiteURL = fncClearEndSlash(SiteParentURL) & "/" & Replace(SubSiteRelativeURL, strTemporarySubSiteRelativeURL, "")
            Else
                strFinalSiteURL = fncClearEndSlash(SiteParentURL) & SubSiteRelativeURL
            End If
        End If

        Return strFinalSiteURL

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.GetValidRootURL", "")
    End Function

    ''' <summary>
    ''' Adds the lists in objLists that pass a template filter to dicLists as cField entries with
    ''' type, title, braced GUID and default-view URL. Lists already present by URL are skipped, and
    ''' a Nothing collection adds nothing.
    ''' </summary>
    Private Sub LoadListsToDictionary(ByVal objLists As Microsoft.SharePoint.Client.ListCollection, ByRef dicLists As Dictionary(Of String, cField), Optional ByVal intListType As Integer = 0)

        On Error GoTo PROC_ERR

        Dim objList As Microsoft.SharePoint.Client.List = Nothing

        Dim blnValidList As Boolean = False
        Dim listDefinition As cField = Nothing

        Dim intCurrentListType As Integer = 0

        If Not objLists Is Nothing Then

            For Each objList In objLists

                blnValidList = True
                ' A list passes when its BaseTemplate equals intListType, or when intListType is
                ' 0, 100 or 107, which let every template through. For example, intListType 106
                ' keeps only lists whose BaseTemplate is 106.
                intCurrentListType = objList.BaseTemplate
                If intCurrentListType = intListType Then
                    blnValidList = True
                Else
                    blnValidList = False
                End If

                If intListType = 0 Or intListType = 100 Or intListType = 107 Then
                    blnValidList = True
                End If


                ' Lists with BaseType 1 or BaseTemplate 112 are dropped, whatever intListType asks
                ' for.
                If (objList.BaseType = 1) Or (objList.BaseTemplate = 112) Then
                    blnValidList = False
                End If

                If blnValidList Then
                    listDefinition = New cField
                    listDefinition.ListType = intCurrentListType
                    listDefinition.sName = objList.Title
                    ' The GUID is stored in braces format ('B'). The key is the lower-cased site
                    ' URL, passed through fncClearEndSlash, followed by what
                    ' GetListViewURLRelative returns for the default view URL, so two lists that
                    ' give the same key keep only the first.
                    listDefinition.GUID = objList.Id.ToString("B")
                    listDefinition.sURL = fncClearEndSlash(LCase(Url)) & GetListViewURLRelative(objList.DefaultViewUrl)
                    If Not dicLists.ContainsKey(listDefinition.sURL) Then
                        dicLists.Add(listDefinition.sURL, listDefinition)
                    End If
                End If

            Next

        End If

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "SharePointObject.LoadListsToDictionary", "")
    End Sub


    ''' <summary>
    ''' Loads the field collection of a list, found by Id when strList passes IsGUID and by title
    ''' otherwise. A missing list returns Nothing with blnAuthenticated True, so callers can tell it
    ''' apart from a login failure. Any other error asks ExecuteActionAgain; a yes rebuilds context
    ''' through AuthenticateCredential without re-reading stored credentials and loops, and a no
    ''' leaves the loop with blnAuthenticated False.
    ''' </summary>
    Public Function GetListFields(ByVal strList As String, ByRef blnAuthenticated As Boolean) As Microsoft.SharePoint.Client.FieldCollection
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        ' Each pass re-reads context.Web and rebuilds the list reference, because the previous
        ' pass may have replaced context, and client objects belong to the context that created
        ' them.
        Do
            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If
            context.Load(objList.Fields)

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            ' The Resume Next set just above stays in force for the rest of the method, including
            ' later passes, so a failure is read from Err.Number instead of jumping to the
            ' handler.
            context.ExecuteQuery()

            If Err.Number = 0 Then
                blnValidContext = True
                ' Credentials are saved only after a retry with newly entered values succeeds, and
                ' only when RememberCredential is set.
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                blnAuthenticated = True

                Return objList.Fields
            Else
                ' The detail has the form '<description> (GetListFields = <Erl>) ' and becomes the
                ' warning shown in the login dialog.
                Dim ExceptionDetail As String = Err.Description & " (GetListFields = " & Erl() & ") "
                Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                    Exit Function
                Else
                    blnValidContext = False

                    If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                        blnUserCredentialReadFromRegistryOrAskedFromUser = True
                        Call Err.Clear()
                        ' Err is cleared before the context is rebuilt, so
                        ' AuthenticateCredential's own Err.Number check does not see this failure.
                        AuthenticateCredential("", False)
                    Else
                        Exit Do
                    End If
                End If
            End If
        Loop While True

        blnAuthenticated = False

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListFields", "")
    End Function

    '*******************************************************************************
    'Subroutine: GetList
    'Purpose: Gets the WPPC main LIST
    '*******************************************************************************
    Public Function GetList(ByVal strList As String, ByRef blnAuthenticated As Boolean) As Microsoft.SharePoint.Client.List

        ' Same retry scheme as GetListFields, with two differences. Stored credentials are read
        ' before each query until a retry has happened. A failure while a user name is set goes
        ' straight to the handler, so the prompt appears only when no user name is known. A
        ' missing list returns Nothing with blnAuthenticated True.
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            context.Load(objList)

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                blnAuthenticated = True

                Return objList
            Else
                ' UserName here reflects the ReadCredential call made before the query. With a
                ' name in place, the failure goes to the handler and the function returns Nothing.
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (GetList = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        blnAuthenticated = True
                        Exit Function
                    Else
                        blnValidContext = False

                        ' A yes marks later passes as using entered credentials, which stops the
                        ' per-pass ReadCredential and enables SaveCredential on success.
                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True
        blnAuthenticated = False
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetList", "")
    End Function

    ''' <summary>
    ''' Returns the largest item ID in a list, 0 for an empty list or a missing one. It uses the
    ''' same retry scheme as GetListFields, but never saves credentials.
    ''' </summary>
    Public Function GetMaxID(ByVal strList As String, ByRef blnAuthenticated As Boolean) As Integer

        On Error GoTo PROC_ERR

        Dim objList As Microsoft.SharePoint.Client.List
        Dim camlQueryMax As New Microsoft.SharePoint.Client.CamlQuery()

        Do

            web = context.Web

            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            Dim strCurrentViewXML As String = ""
            ' Sorting by ID descending with a row limit of 1 returns only the item with the
            ' highest ID; a list holding items 3, 8 and 12 gives 12.
            strCurrentViewXML = "<View><Query><OrderBy><FieldRef Name ='ID' Ascending='False'/></OrderBy></Query><RowLimit>1</RowLimit></View>"

            camlQueryMax.ViewXml = strCurrentViewXML
            camlQueryMax.DatesInUtc = False

            Dim collItems1 As Microsoft.SharePoint.Client.ListItemCollection = objList.GetItems(camlQueryMax)
            context.Load(collItems1)

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                blnValidContext = True
                blnAuthenticated = True
                Dim objListItem As Microsoft.SharePoint.Client.ListItem = Nothing
                Dim ID As Integer = 0
                ' On an empty collection First raises. Resume Next skips the assignment, so
                ' objListItem stays Nothing and 0 is returned.
                objListItem = collItems1.First()

                If Not objListItem Is Nothing Then ID = objListItem.FieldValues("ID")

                Return ID
            Else
                ' On failure the shared context is set to Nothing, so only the
                ' AuthenticateCredential call on the retry path creates a new one. The
                ' ListDontExist and give-up exits return with context still Nothing until
                ' Authenticate or another rebuild runs.
                objList = Nothing
                context = Nothing
                web = Nothing
                collItems1 = Nothing

                Dim ExceptionDetail As String = Err.Description & " (GetMaxID = " & Erl() & ") "
                Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                    Exit Function
                Else
                    blnValidContext = False

                    If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                        Call Err.Clear()
                        AuthenticateCredential("", False)
                    Else
                        Exit Do
                    End If
                End If
            End If
        Loop While True
        blnAuthenticated = False
        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetMaxID", "")
    End Function

    ''' <summary>
    ''' Reads every item of a list, page by page, with only the ViewFields loaded. When the list has
    ''' passed 5000 IDs, the caller's filter is replaced by a full read. The current user's details
    ''' are written to the registry on success. Any query failure after the GetMaxID check jumps to
    ''' the handler, which logs the view XML and site URL, and Nothing is returned.
    ''' </summary>
    Public Function GetListItems2(ByVal strList As String, ByVal ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean, ByRef blnFurtherQueryAction As Boolean) As System.Collections.Generic.List(Of Microsoft.SharePoint.Client.ListItem)

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Dim listItemPosition As Microsoft.SharePoint.Client.ListItemCollectionPosition = Nothing

        Dim objListItems As New System.Collections.Generic.List(Of Microsoft.SharePoint.Client.ListItem)
        Dim strCurrentViewXML As String = ""
        Dim strFields As String = ""
        Dim MaxID As Integer = 0

        If strList = "" Then
            Exit Function
        Else
            ' GetMaxID runs first to size the list; a login failure there ends this call with
            ' Nothing and blnAuthenticated False.
            MaxID = GetMaxID(strList, blnAuthenticated)
            If blnAuthenticated = False Then
                Exit Function
            Else
                ' Above 5000 the caller's filter is dropped and the whole list is paged instead.
                ' blnFurtherQueryAction is set when a filter was given, so the caller knows to
                ' filter the returned items itself. For example, MaxID 7200 with a Where clause
                ' returns every item and sets the flag. MaxID is the highest ID, not a count, so
                ' deleted items still count toward the threshold.
                If MaxID > 5000 Then
                    If Not strQueryXML = "" Then
                        blnFurtherQueryAction = True
                    End If
                    strQueryXML = ""
                End If
            End If
        End If

        Dim objList As Microsoft.SharePoint.Client.List
        Dim camlQuery As New Microsoft.SharePoint.Client.CamlQuery()

        Dim strCompleteQuery As String = ""
        Dim ListCount As Integer = 0

        web = context.Web

        If Not IsGUID(strList) Then
            objList = web.Lists.GetByTitle(strList)
        Else
            Dim gStrList As New Guid(strList)
            objList = web.Lists.GetById(gStrList)
        End If

        ' The current user is queued here and arrives with the first page, which lets
        ' SaveCurrentUserInfoToRegistry read its properties at the end.
        context.Load(web.CurrentUser)

        strFields = GetFieldsXML(ViewFields)

        strCompleteQuery = strQueryXML

        If strCompleteQuery <> "" Then
            ' A filter that does not already start with '<Query>', in any case, is wrapped, so
            ' '<Where>...</Where>' becomes '<Query><Where>...</Where></Query>'.
            If Left(UCase(strCompleteQuery), 7) <> UCase("<QUERY>") Then
                strCompleteQuery = "<Query>" & strCompleteQuery & "</Query>"
            End If
        End If

        ' Recursive scope includes items inside folders. Ordering by ascending ID with a 5000-row
        ' limit sets the page order and size for the loop below.
        strCurrentViewXML = "<View Scope='Recursive'>"
        strCurrentViewXML += strCompleteQuery
        strCurrentViewXML += strFields
        strCurrentViewXML += "<OrderBy><FieldRef Name=""ID"" Ascending=""True"" /></OrderBy>"
        strCurrentViewXML += "<RowLimit>" & 5000 & "</RowLimit>"
        strCurrentViewXML += "</View>"

        camlQuery.ViewXml = strCurrentViewXML
        camlQuery.DatesInUtc = False

        ' Each pass requests the next page, starting from the position the previous page returned.
        ' The position comes back empty after the last page, which ends the loop. For example,
        ' 12000 matching items take three passes of 5000, 5000 and 2000, leaving ListCount at 3.
        Do
            camlQuery.ListItemCollectionPosition = listItemPosition
            Dim collItems1 As Microsoft.SharePoint.Client.ListItemCollection = objList.GetItems(camlQuery)
            ' Include limits each item to the named fields. The paging position is a property of
            ' collItems1, which LoadQuery does not fill, so it is loaded on its own.
            Dim lookupExpressions = CreateListItemLoadExpressions(ViewFields)

            Dim listItem As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
            listItem = context.LoadQuery(collItems1.Include(lookupExpressions))

            context.Load(collItems1, Function(items1) items1.ListItemCollectionPosition)

            context.ExecuteQuery()

            listItemPosition = collItems1.ListItemCollectionPosition

            If Not listItem Is Nothing Then
                If listItem.Count() > 0 Then
                    objListItems.AddRange(listItem)
                End If
            End If

            ListCount += 1

        Loop While Not listItemPosition Is Nothing

        ' This method sets no Resume Next, so a failed page jumps to the handler; reaching here
        ' means every page arrived.
        If Err.Number = 0 Then
            blnValidContext = True
            If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                If RememberCredential Then SaveCredential(Url)
            End If
            Call SaveCurrentUserInfoToRegistry(web.CurrentUser)
            blnAuthenticated = True
        End If

        Return objListItems

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListItems2", strCurrentViewXML & vbCrLf & vbCrLf & context.Url)
    End Function

    '*******************************************************************************
    'Subroutine: GetListItem
    'Purpose: Gets data of a specific ID
    '*******************************************************************************
    Public Function GetListItem(ByVal strList As String, ByVal ListItemID As Integer) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            GetListItem = False

            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            If ListItemID > 0 Then
                Dim objListItem As Microsoft.SharePoint.Client.ListItem = objList.GetItemById(ListItemID)
                context.Load(objListItem)
            End If

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method in GetListItem is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                GetListItem = True

                Exit Function
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (DeleteListItem = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        GetListItem = True
                        Exit Function
                    Else
                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            GetListItem = False
                            Exit Function
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListItem", "")

        GetListItem = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Single-request form of GetListItems2: no MaxID check and no paging, so at most 5000 items
    ''' come back, each limited to ViewFields. A missing list returns Nothing with blnAuthenticated
    ''' True.
    ''' </summary>
    Public Function GetListItems(ByVal strList As String, ByVal ViewFields As List(Of String), ByVal strQueryXML As String, ByRef blnAuthenticated As Boolean) As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False
        Dim strCurrentViewXML As String

        If strList = "" Then Exit Function

        Do
            Dim objList As Microsoft.SharePoint.Client.List
            Dim camlQuery As New Microsoft.SharePoint.Client.CamlQuery()

            web = context.Web

            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            strCurrentViewXML = ""
            Dim strFields As String = ""

            strFields = GetFieldsXML(ViewFields)

            ' strQueryXML is ByVal but changed here, so on a retry pass it already starts with
            ' '<Query>' and is not wrapped twice.
            If strQueryXML <> "" Then
                If Left(UCase(strQueryXML), 7) <> UCase("<QUERY>") Then
                    strQueryXML = "<Query>" & strQueryXML & "</Query>"
                End If
            End If

            strCurrentViewXML = "<View>"
            strCurrentViewXML += strQueryXML
            strCurrentViewXML += strFields
            strCurrentViewXML += "<RowLimit>5000</RowLimit>"
            strCurrentViewXML += "</View>"

            camlQuery.ViewXml = strCurrentViewXML
            camlQuery.DatesInUtc = False

            Dim collItems1 As Microsoft.SharePoint.Client.ListItemCollection = objList.GetItems(camlQuery)

            Dim lookupExpressions = CreateListItemLoadExpressions(ViewFields)
            Dim listItem As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
            listItem = context.LoadQuery(collItems1.Include(lookupExpressions))

            ' This method sets no Resume Next, so a failed request jumps to the handler, which
            ' logs the view XML, and the function returns Nothing.
            context.ExecuteQuery()

            If Err.Number = 0 Then
                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                blnAuthenticated = True

                Return listItem
            Else
                Dim ExceptionDetail As String = Err.Description & " (GetListItems = " & Erl() & ") "
                Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                    Err.Clear()
                    blnAuthenticated = True
                    Exit Function
                Else
                    blnValidContext = False

                    If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                        blnUserCredentialReadFromRegistryOrAskedFromUser = True
                        Call Err.Clear()
                        AuthenticateCredential("", False)
                    Else
                        Exit Do
                    End If
                End If
            End If
        Loop While True

        blnAuthenticated = False

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetListItems", strCurrentViewXML & vbCrLf & vbCrLf & context.Url)
    End Function

    '*******************************************************************************
    'Subroutine: UpdateFieldSchemaOfListBatch
    'Purpose: Handles changed to the Schema XML of a list (LookupList for WPPCList)
    '*******************************************************************************

    Public Function UpdateFieldSchemaOfListBatch(ByVal strList As String, ByVal dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean

        ' Loads a list's fields, applies each SPFieldUpdate to the field matching its internal
        ' name or title, and sends every change in one final ExecuteQuery; each field type gets
        ' its own kind of change. A missing list returns True. When a user name is set, a failed
        ' load clears the error and returns False without prompting.
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        UpdateFieldSchemaOfListBatch = False
        Dim objField As Microsoft.SharePoint.Client.Field = Nothing

        Do
            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If
            context.Load(objList.Fields)

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then
                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                UpdateFieldSchemaOfListBatch = True

                ' With no fields loaded nothing is queued, and the final ExecuteQuery sends an
                ' empty batch.
                If objList.Fields.Count > 0 Then
                    For Each objFieldSettings As SPFieldUpdate In dicFieldsToUpdate.Values
                        ' The lookup returns a client-side reference at once; the name is resolved
                        ' on the server when the batch is sent.
                        objField = objList.Fields.GetByInternalNameOrTitle(objFieldSettings.InternalName)

                        If Not objField Is Nothing Then
                            Select Case objFieldSettings.DataType
                                Case Microsoft.SharePoint.Client.FieldType.Choice
                                    Dim objChoice As Microsoft.SharePoint.Client.FieldChoice = Nothing
                                    ' CastTo gives a FieldChoice view of the same field object, so
                                    ' the property changes below apply to that field.
                                    objChoice = context.CastTo(Of Microsoft.SharePoint.Client.FieldChoice)(objField)
                                    If Not objChoice Is Nothing Then
                                        If objFieldSettings.FillInChoice = True Then
                                            CType(objChoice, Microsoft.SharePoint.Client.FieldMultiChoice).FillInChoice = True
                                        Else
                                            CType(objChoice, Microsoft.SharePoint.Client.FieldMultiChoice).FillInChoice = False
                                        End If

                                        ' Multi-select switches the field kind to MultiChoice with
                                        ' the radio-button edit format; single-select uses Choice
                                        ' with a dropdown. Required is cleared in both cases.
                                        If objFieldSettings.blnMultiSelect = True Then
                                            objChoice.EditFormat = Microsoft.SharePoint.Client.ChoiceFormatType.RadioButtons
                                            CType(objChoice, Microsoft.SharePoint.Client.Field).FieldTypeKind = Microsoft.SharePoint.Client.FieldType.MultiChoice
                                        Else
                                            objChoice.EditFormat = Microsoft.SharePoint.Client.ChoiceFormatType.Dropdown
                                            CType(objChoice, Microsoft.SharePoint.Client.Field).FieldTypeKind = Microsoft.SharePoint.Client.FieldType.Choice
                                        End If

                                        CType(objChoice, Microsoft.SharePoint.Client.Field).Required = False
                                        ' An empty choice list is replaced by a single LANG_NONE
                                        ' entry, so the field always keeps at least one choice.
                                        If objFieldSettings.ChoiceList.Count = 0 Then

                                            Dim tempListChoice As New List(Of String)
                                            tempListChoice.Add(LANG_NONE)
                                            CType(objChoice, Microsoft.SharePoint.Client.FieldMultiChoice).Choices = tempListChoice.ToArray

                                        Else
                                            CType(objChoice, Microsoft.SharePoint.Client.FieldMultiChoice).Choices = objFieldSettings.ChoiceList.ToArray
                                        End If
                                        CType(objChoice, Microsoft.SharePoint.Client.Field).Update()
                                    End If

                                Case Microsoft.SharePoint.Client.FieldType.Note
                                    Dim strUpdateXML As String = ""
                                    ' Note fields have their whole schema rewritten from a
                                    ' template in which '*' marks a double quote. FullHTML forces
                                    ' rich text in full HTML mode; otherwise RichText follows the
                                    ' setting. Every '*' is replaced, so one inside the internal
                                    ' or display name becomes a quote too.
                                    If objFieldSettings.FullHTML = True Then
                                        strUpdateXML = "<Field Name=*" & objFieldSettings.InternalName & "* DisplayName=*" & objFieldSettings.DisplayName & "* Type=*Note* RichText=*TRUE* RichTextMode=*FullHtml* RowOrdinal=*0* AppendOnly=*False* RestrictedMode=*TRUE* IsolateStyles=*TRUE* NumLines=*10* Required=*FALSE* />"
                                    Else
                                        Dim strRichText As String = ""
                                        If objFieldSettings.RichText = True Then
                                            strRichText = "RichText=*TRUE* "
                                        Else
                                            strRichText = "RichText=*FALSE* "
                                        End If
                                        strUpdateXML = "<Field Name=*" & objFieldSettings.InternalName & "* DisplayName=*" & objFieldSettings.DisplayName & "* Type=*Note* " & strRichText & " RowOrdinal=*0* AppendOnly=*False* NumLines=*10* Required=*FALSE* />"
                                    End If
                                    objField.SchemaXml = Replace(strUpdateXML, "*", Chr(34))
                                    objField.Update()

                                Case Microsoft.SharePoint.Client.FieldType.Lookup
                                    Dim objLookup As Microsoft.SharePoint.Client.FieldLookup = Nothing
                                    objLookup = context.CastTo(Of Microsoft.SharePoint.Client.FieldLookup)(objField)
                                    If Not objLookup Is Nothing Then
                                        ' Lookup fields are always set to allow multiple values,
                                        ' while user fields take the MultipleValues setting.
                                        DirectCast(objLookup, Microsoft.SharePoint.Client.FieldLookup).AllowMultipleValues = True
                                        DirectCast(objLookup, Microsoft.SharePoint.Client.Field).Update()
                                    End If

                                Case Microsoft.SharePoint.Client.FieldType.User
                                    Dim objUser As Microsoft.SharePoint.Client.FieldUser = Nothing
                                    objUser = context.CastTo(Of Microsoft.SharePoint.Client.FieldUser)(objField)
                                    If Not objUser Is Nothing Then
                                        CType(objUser, Microsoft.SharePoint.Client.FieldLookup).AllowMultipleValues = objFieldSettings.MultipleValues
                                        CType(objUser, Microsoft.SharePoint.Client.Field).Update()
                                    End If

                            End Select
                        End If
                    Next
                End If
                ' One request sends every queued field change, still under the Resume Next set
                ' before the load.
                context.ExecuteQuery()
                Exit Do
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (UpdateFieldSchemaOfListBatch = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        UpdateFieldSchemaOfListBatch = True
                        Exit Function
                    Else
                        blnValidContext = False

                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            UpdateFieldSchemaOfListBatch = False
                            Exit Do
                        End If
                    End If
                Else
                    ' With a user name set, the failed load is not retried: the error is cleared,
                    ' and the function returns False.
                    Call Err.Clear()
                    Exit Do
                End If
            End If
        Loop While True

        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateFieldSchemaOfListBatch", "")
        Exit Function
    End Function

    ''' <summary>
    ''' Adds every schema XML string in objFieldsCollection as a new field in one request, using the
    ''' internal-name hint option and not adding the fields to the default view. A retry pass queues
    ''' all the additions again on the rebuilt context. A missing list returns True.
    ''' </summary>
    Public Function UpdateList(ByVal strList As String, ByVal objFieldsCollection As Collection) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            UpdateList = False

            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            Dim objFieldXML As String
            For Each objFieldXML In objFieldsCollection
                objList.Fields.AddFieldAsXml(objFieldXML, False, AddFieldOptions.AddFieldInternalNameHint)
            Next
            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                UpdateList = True

                Exit Function
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (UpdateList = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        UpdateList = True
                        Exit Function
                    Else
                        blnValidContext = False

                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            UpdateList = False
                            Exit Function
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateList", "")

        UpdateList = False
        Err.Clear()
    End Function

    '*******************************************************************************
    'Subroutine: AddListItem
    'Purpose: Creates a new data item in any list by providing name-value pairs
    '*******************************************************************************
    Public Function AddListItem(ByVal strList As String, ByVal ListItemTitle As String) As Boolean

        ' Creates one item whose only value is Title, using the same retry scheme as GetList, and
        ' returns True on success or when the list is missing.
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do

            AddListItem = False

            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            Dim listItemCreateInfo As New Microsoft.SharePoint.Client.ListItemCreationInformation()
            Dim ListItem As Microsoft.SharePoint.Client.ListItem = objList.AddItem(listItemCreateInfo)

            ListItem("Title") = ListItemTitle

            ListItem.Update()

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                AddListItem = True
                Exit Function
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (AddListItem = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        AddListItem = True
                        Exit Function
                    Else
                        blnValidContext = False

                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            AddListItem = False
                            Exit Function
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddListItem", "")

        AddListItem = False
        Err.Clear()
    End Function


    ''' <summary>
    ''' Deletes one item by ID in a single request. An ID of 0 or below queues nothing, so the empty
    ''' request succeeds and True is returned; a missing list also returns True.
    ''' </summary>
    Public Function DeleteListItem(ByVal strList As String, ByVal ListItemID As Integer) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            DeleteListItem = False

            web = context.Web

            Dim objList As Microsoft.SharePoint.Client.List
            If Not IsGUID(strList) Then
                objList = web.Lists.GetByTitle(strList)
            Else
                Dim gStrList As New Guid(strList)
                objList = web.Lists.GetById(gStrList)
            End If

            If ListItemID > 0 Then
                Dim objListItem As Microsoft.SharePoint.Client.ListItem = objList.GetItemById(ListItemID)
                objListItem.DeleteObject()
            End If

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                DeleteListItem = True
                Exit Function
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (DeleteListItem = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        DeleteListItem = True
                        Exit Function
                    Else
                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            DeleteListItem = False
                            Exit Function
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DeleteListItem", "")

        DeleteListItem = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Queues a new item with every name-value pair set and its Id loaded, but sends nothing: the
    ''' caller's next ExecuteQuery creates the item, and only then can its Id be read. The context
    ''' parameter shadows the field, so the Id load goes to whichever context is passed in.
    ''' </summary>
    Private Function CreateNewListItem(ByRef context As Microsoft.SharePoint.Client.ClientContext, ByRef list As Microsoft.SharePoint.Client.List, ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Microsoft.SharePoint.Client.ListItem
        On Error GoTo PROC_ERR

        Dim newItem As Microsoft.SharePoint.Client.ListItem = Nothing
        Dim itemCreateInfo As New Microsoft.SharePoint.Client.ListItemCreationInformation()
        newItem = list.AddItem(itemCreateInfo)

        For Each objNVP As cNameValuePair In dicFields.Values
            On Error Resume Next
            newItem(objNVP.FieldName) = objNVP.FieldValue
            ' Error 5 from an assignment is retried once with the value passed through
            ' StripIllegalXMLChars; any other error jumps to the handler, and Nothing is returned.
            ' The Resume Next set inside the loop stays on after it.
            If Err.Number = 5 Then
                newItem(objNVP.FieldName) = StripIllegalXMLChars(objNVP.FieldValue)
            ElseIf Err.Number = 0 Then
            Else
                GoTo PROC_ERR
            End If
            Err.Clear()
        Next
        newItem.Update()


        context.Load(newItem, Function(lt) lt.Id)
        Return newItem

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewListItem", "")
    End Function


    '*******************************************************************************
    'Subroutine: AddNewListItem
    'Purpose: Creates a new data item in any list by providing name-value pairs
    '*******************************************************************************
    Public Function AddNewListItem(ByVal strList As String, ByVal dicFields As Dictionary(Of String, cNameValuePair), ByRef blnAuthenticated As Boolean, Optional ByRef ListRelativeServerPath As String = "") As Integer
        ' Creates an item from name-value pairs and returns its new ID, or 0 when nothing was
        ' created. ListRelativeServerPath receives the list's root folder path, for use by the
        ' attachment uploads. The retry scheme matches GetList.
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            Dim list As Microsoft.SharePoint.Client.List = Nothing
            AddNewListItem = 0
            web = context.Web

            Dim guid As System.Guid = Nothing
            ' A string that parses as a GUID selects the list by Id, and any other string selects
            ' it by title; this uses Guid.TryParse, unlike the IsGUID check in the older methods.
            If System.Guid.TryParse(strList, guid) Then
                list = web.Lists.GetById(guid)
            Else
                list = web.Lists.GetByTitle(strList)
            End If


            ' RootFolder, its ServerRelativeUrl and DefaultViewUrl are queued together with the
            ' new item, so one request creates the item and returns the paths reported back.
            context.Load(list, Function(l) l.RootFolder, Function(l) l.DefaultViewUrl)
            context.Load(list.RootFolder, Function(f) f.ServerRelativeUrl)
            Dim item As Microsoft.SharePoint.Client.ListItem = Nothing
            item = CreateNewListItem(context, list, dicFields)

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then
                blnAuthenticated = True

                'Save the Relative Server Path
                ListRelativeServerPath = list.RootFolder.ServerRelativeUrl

                ' The list's default view URL is passed to GetSiteURLAndListName together with the
                ' shared strActualInnerListName.
                Call GetSiteURLAndListName(list.DefaultViewUrl, strActualInnerListName)
                'End Of Save
                If Not item Is Nothing Then
                    ' The Id was queued for loading by CreateNewListItem; 0 stays the result if no
                    ' item was built.
                    AddNewListItem = item.Id
                End If

                blnValidContext = True
                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If


                Exit Function

            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (AddNewListItem = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        blnAuthenticated = True
                        Exit Function
                    Else
                        blnValidContext = False

                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call Err.Clear()
                            AuthenticateCredential("", False)
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True
        blnAuthenticated = False
        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddNewListItem", "")

        ' The handler returns blnAuthenticated as the Integer result: 0 when it is False, -1 when
        ' it is True.
        Return blnAuthenticated
    End Function

    ''' <summary>
    ''' Sends whatever is queued on the shared context and does nothing when no context exists;
    ''' errors go to the global handler.
    ''' </summary>
    Public Sub ExecuteQuery()
        On Error GoTo PROC_ERR
        If Not context Is Nothing Then
            context.ExecuteQuery()
        End If

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.ExecuteQuery", "")
    End Sub

    '*******************************************************************************
    'Subroutine: UpdateListItems
    'Purpose: Updates list item by providing name-value pairs
    '*******************************************************************************
    Public Function UpdateListItems(ByVal strList As String, ByVal ItemID As Integer, ByVal dicFields As Dictionary(Of String, cNameValuePair), Optional ByRef blnHasAttachments As Boolean = False, Optional ByRef ItemNewID As Integer = 0, Optional ByRef ListRelativeServerPath As String = "") As Boolean
        ' Updates an item by ID, or creates it when that ID no longer exists, in a single request
        ' where possible. When it creates one, the new ID comes back through ItemNewID. For an
        ' existing item, its attachment flag comes back through blnHasAttachments.
        ' ListRelativeServerPath receives the list's root folder path. An empty list name returns
        ' False.
        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            UpdateListItems = False

            Dim list As Microsoft.SharePoint.Client.List = Nothing
            Dim itemXX As Microsoft.SharePoint.Client.ListItem = Nothing
            Dim itemNew As Microsoft.SharePoint.Client.ListItem = Nothing
            Dim items As Microsoft.SharePoint.Client.ListItemCollection = Nothing

            If Not strList = "" Then

                Dim xxScope As Microsoft.SharePoint.Client.ExceptionHandlingScope = Nothing
                ' Two nested server-side exception scopes run in the same request. The outer one
                ' covers finding the list, and the inner one covers updating the item. If the
                ' inner try fails on the server, its catch runs a CAML query for that ID instead,
                ' so a missing item does not fail the whole batch.
                Dim xScope As Microsoft.SharePoint.Client.ExceptionHandlingScope = New Microsoft.SharePoint.Client.ExceptionHandlingScope(context)
                Using xScope.StartScope()
                    Using xScope.StartTry()
                        Dim guid As System.Guid = Nothing
                        If System.Guid.TryParse(strList, guid) Then
                            list = context.Web.Lists.GetById(guid)
                        Else
                            list = context.Web.Lists.GetByTitle(strList)
                        End If

                        context.Load(list, Function(l) l.RootFolder, Function(l) l.DefaultViewUrl)
                        context.Load(list.RootFolder, Function(f) f.ServerRelativeUrl)

                        xxScope = New Microsoft.SharePoint.Client.ExceptionHandlingScope(context)
                        Using xxScope.StartScope()
                            Using xxScope.StartTry()
                                itemXX = list.GetItemById(ItemID)
                                For Each objNVP As cNameValuePair In dicFields.Values
                                    itemXX(objNVP.FieldName) = objNVP.FieldValue
                                Next objNVP
                                itemXX.Update()
                                context.Load(itemXX, Function(lt) lt.Id, Function(lt) lt("Attachments"))
                            End Using

                            Using xxScope.StartCatch()
                                Dim camlQuery As New Microsoft.SharePoint.Client.CamlQuery()
                                Dim strQueryXML As String = ""
                                ' '*' stands for a double quote and is replaced below. The query
                                ' returns only the ID field of rows with that ID; ItemID 42 gives
                                ' an Eq on ID with Counter value 42.
                                strQueryXML = "<Query><Where><Eq><FieldRef Name=*ID* /><Value Type =*Counter*>" & ItemID & "</Value></Eq></Where></Query>"
                                Dim strCurrentViewXML As String = ""
                                strCurrentViewXML = "<View><ViewFields>"
                                strCurrentViewXML += "<FieldRef Name=*ID*/>"
                                strCurrentViewXML += "</ViewFields>"
                                strCurrentViewXML += strQueryXML
                                strCurrentViewXML += "</View>"
                                strCurrentViewXML = Replace(strCurrentViewXML, "*", Chr(34))
                                camlQuery.ViewXml = strCurrentViewXML
                                items = list.GetItems(camlQuery)
                                context.Load(items)
                            End Using
                        End Using
                    End Using

                    ' The empty outer catch absorbs a server failure to find the list, so the
                    ' request itself still succeeds; the details are read from xScope afterwards.
                    Using xScope.StartCatch()
                    End Using
                End Using


                If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                    ReadCredential(Url)
                End If

                'using RETURN method is not working and giving Casting In-Valid message
                'using LOADQUERY also giving casting INVALID message

                On Error Resume Next
                context.ExecuteQuery()

                Dim strExceptionDetailOutside As String = ""
                ' A server error caught by either scope is shown in a message box with its type,
                ' message, details, value, stack trace and code; an empty string means that scope
                ' caught nothing.
                strExceptionDetailOutside = GetExceptionDetailFromHandlingScope(xScope)

                If Not strExceptionDetailOutside = "" Then
                    MsgBox("Outside=" & strExceptionDetailOutside)
                End If

                Dim strExceptionDetailinside As String = ""
                strExceptionDetailinside = GetExceptionDetailFromHandlingScope(xxScope)

                If Not strExceptionDetailinside = "" Then
                    MsgBox("Inside=" & strExceptionDetailinside)
                End If


                If Err.Number = 0 Then
                    UpdateListItems = True

                    'Save the Relative Server Path
                    ListRelativeServerPath = list.RootFolder.ServerRelativeUrl

                    Call GetSiteURLAndListName(list.DefaultViewUrl, strActualInnerListName)
                    'End Of Save

                    Dim ItemOldID As Integer = GetIDFromListItem(itemXX)

                    ' ItemOldID is 0 when itemXX's Id could not be read, as after a failed inner
                    ' try. If the catch query then found no row with that ID, the item is created
                    ' from the same fields in a second request, and its ID returned through
                    ' ItemNewID. For example, when item 42 was deleted, the query finds nothing
                    ' and ItemNewID receives the new item's ID.
                    If ItemOldID <= 0 Then
                        If Not items Is Nothing Then
                            If items.Count = 0 Then
                                itemNew = CreateNewListItem(context, list, dicFields)
                                context.ExecuteQuery()
                                Dim ItemNewlyAddedID As Integer = GetIDFromListItem(itemNew)
                                ItemNewID = ItemNewlyAddedID
                            End If
                        End If
                    Else
                        ' For an existing item, the Attachments value loaded along with the update
                        ' is passed back through blnHasAttachments.
                        blnHasAttachments = itemXX("Attachments")
                    End If


                    blnValidContext = True
                    If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                        If RememberCredential Then SaveCredential(Url)
                    End If

                    Exit Do
                Else
                    If Trim(UserName) = "" Then
                        Dim ExceptionDetail As String = Err.Description & " (UpdateListItems = " & Erl() & ") "
                        Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                        If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                            Err.Clear()
                            UpdateListItems = True
                            Exit Function
                        Else
                            blnValidContext = False

                            If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                                blnUserCredentialReadFromRegistryOrAskedFromUser = True
                                Call Err.Clear()
                                AuthenticateCredential("", False)
                            Else
                                UpdateListItems = False
                                Exit Function
                            End If
                        End If
                    Else
                        GoTo PROC_ERR
                    End If
                End If
            Else
                ' An empty list name leaves the loop at once with False.
                Exit Do
            End If

        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateListItems", "")

        UpdateListItems = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Sets the same field values on every item ID in colItemsID and sends all the updates in one
    ''' request; itemToDelete holds each item being updated. A retry pass queues every update again
    ''' on the rebuilt context. An empty list name returns False and a missing list returns True.
    ''' </summary>
    Public Function UpdateMultipleItemsInList(ByVal strList As String, ByVal colItemsID As Collection, ByVal dicFields As Dictionary(Of String, cNameValuePair)) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            UpdateMultipleItemsInList = False

            Dim list As Microsoft.SharePoint.Client.List = Nothing
            Dim itemToDelete As Microsoft.SharePoint.Client.ListItem = Nothing

            If strList <> "" Then

                web = context.Web

                Dim guid As System.Guid = Nothing
                If System.Guid.TryParse(strList, guid) Then
                    list = web.Lists.GetById(guid)
                Else
                    list = web.Lists.GetByTitle(strList)
                End If

                Dim ItemIDTemp As Integer

                For Each ItemIDTemp In colItemsID

                    itemToDelete = list.GetItemById(ItemIDTemp)
                    For Each objNVP As cNameValuePair In dicFields.Values
                        itemToDelete(objNVP.FieldName) = objNVP.FieldValue
                    Next

                    itemToDelete.Update()
                Next

                If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                    ReadCredential(Url)
                End If

                'using RETURN method is not working and giving Casting In-Valid message
                'using LOADQUERY also giving casting INVALID message

                On Error Resume Next
                context.ExecuteQuery()

                If Err.Number = 0 Then
                    UpdateMultipleItemsInList = True
                    Exit Do
                Else
                    If Trim(UserName) = "" Then
                        Dim ExceptionDetail As String = Err.Description & " (UpdateMultipleItemsInList = " & Erl() & ") "
                        Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                        If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                            Err.Clear()
                            UpdateMultipleItemsInList = True
                            Exit Function
                        Else
                            blnValidContext = False

                            If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                                blnUserCredentialReadFromRegistryOrAskedFromUser = True
                                Call Err.Clear()
                                AuthenticateCredential("", False)
                            Else
                                UpdateMultipleItemsInList = False
                                Exit Function
                            End If
                        End If
                    Else
                        GoTo PROC_ERR
                    End If
                End If
            Else
                Exit Do
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.UpdateMultipleItemsInList", "")

        UpdateMultipleItemsInList = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Deletes every item ID in colItemsID in one request; an empty collection sends an empty
    ''' request and returns True. An empty list name returns False and a missing list returns True.
    ''' Each retry pass queues all the deletions again on the rebuilt context.
    ''' </summary>
    Public Function DeleteMultipleItemsInList(ByVal strList As String, ByVal colItemsID As Collection) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            DeleteMultipleItemsInList = False

            Dim list As Microsoft.SharePoint.Client.List = Nothing
            Dim itemToDelete As Microsoft.SharePoint.Client.ListItem = Nothing


            If strList <> "" Then

                web = context.Web

                Dim guid As System.Guid = Nothing
                If System.Guid.TryParse(strList, guid) Then
                    list = web.Lists.GetById(guid)
                Else
                    list = web.Lists.GetByTitle(strList)
                End If

                Dim ItemIDTemp As Integer

                For Each ItemIDTemp In colItemsID

                    itemToDelete = list.GetItemById(ItemIDTemp)
                    itemToDelete.DeleteObject()

                Next

                If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                    ReadCredential(Url)
                End If

                'using RETURN method is not working and giving Casting In-Valid message
                'using LOADQUERY also giving casting INVALID message

                On Error Resume Next
                context.ExecuteQuery()

                If Err.Number = 0 Then
                    DeleteMultipleItemsInList = True
                    Exit Do
                Else
                    If Trim(UserName) = "" Then
                        Dim ExceptionDetail As String = Err.Description & " (UpdateMultipleItemsInList = " & Erl() & ") "
                        Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                        If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                            Err.Clear()
                            DeleteMultipleItemsInList = True
                            Exit Function
                        Else
                            blnValidContext = False

                            If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                                blnUserCredentialReadFromRegistryOrAskedFromUser = True
                                Call Err.Clear()
                                AuthenticateCredential("", False)
                            Else
                                DeleteMultipleItemsInList = False
                                Exit Function
                            End If
                        End If
                    Else
                        GoTo PROC_ERR
                    End If
                End If
            Else
                Exit Do
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DeleteMultipleItemsInList", "")

        DeleteMultipleItemsInList = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Downloads a file by its server-relative URL into a new folder under the Windows temp folder
    ''' and returns the local path, or Nothing after an error.
    ''' </summary>
    Public Function DownloadAttachmentFromListItem(ByVal FileName As String, ByVal FileServerRelativeUrl As String) As String
        On Error GoTo PROC_ERR

        Dim tempFileDirectory As String = ""
        Dim LogFileName As String = ""

        ' Each call creates its own GUID-named folder, so two downloads with the same file name do
        ' not overwrite each other.
        tempFileDirectory = fncClearEndSlash(GetWindowsTempFolder()) & "\" & GenerateGUID()
        If My.Computer.FileSystem.DirectoryExists(tempFileDirectory) = False Then My.Computer.FileSystem.CreateDirectory(tempFileDirectory)

        ' OpenBinaryDirect fetches the file in a direct HTTP request using the shared context's
        ' credentials, outside the query batch.
        Dim fileResponse As Microsoft.SharePoint.Client.FileInformation = Microsoft.SharePoint.Client.File.OpenBinaryDirect(Me.context, FileServerRelativeUrl)

        LogFileName = System.IO.Path.Combine(tempFileDirectory, FileName)

        Using FileStreamResponse As System.IO.FileStream = System.IO.File.Create(LogFileName)
            Call fileResponse.Stream.CopyTo(FileStreamResponse)
        End Using
        Return LogFileName

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DownloadAttachmentFromListItem", "")
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the item's Id, or 0 when the item is Nothing or when reading Id raises, as it does
    ''' when Id was never loaded; Resume Next turns that error into 0.
    ''' </summary>
    Private Function GetIDFromListItem(ByVal listitem As Microsoft.SharePoint.Client.ListItem) As Integer
        On Error Resume Next

        Dim ItemID As Integer = 0

        If Not listitem Is Nothing Then
            On Error Resume Next
            If Not IsDBNull(listitem.Id) Then
                ItemID = listitem.Id
            End If
        End If

        Return ItemID
    End Function


    ''' <summary>
    ''' Formats a scope's server error as 'type: message; details; value; stack trace; code', or
    ''' returns an empty string when the scope is Nothing or caught nothing.
    ''' </summary>
    Private Function GetExceptionDetailFromHandlingScope(ByVal xScopeOutside As Microsoft.SharePoint.Client.ExceptionHandlingScope) As String
        Dim strExceptionDetail As String = ""

        If Not xScopeOutside Is Nothing Then
            If xScopeOutside.HasException Then
                With xScopeOutside
                    strExceptionDetail = String.Format("{0}: {1}; {2}; {3}; {4}; {5}", .ServerErrorTypeName, .ErrorMessage, .ServerErrorDetails, .ServerErrorValue, .ServerStackTrace, .ServerErrorCode)
                End With
            End If
        End If

        Return strExceptionDetail
    End Function

    ''' <summary>
    ''' Builds one expression per field name, each reading that field from an item; the array is
    ''' passed to Include, so only those fields are loaded for each item. An error goes to the
    ''' handler and returns Nothing.
    ''' </summary>
    Private Shared Function CreateListItemLoadExpressions(ByVal viewFields As List(Of String)) As System.Linq.Expressions.Expression(Of Func(Of Microsoft.SharePoint.Client.ListItem, Object))()
        On Error GoTo PROC_ERR

        Dim lookupExpressions As New List(Of System.Linq.Expressions.Expression(Of Func(Of Microsoft.SharePoint.Client.ListItem, Object)))

        For Each strField As String In viewFields
            ' The per-iteration copy gives each expression its own field name to capture.
            Dim sfield = strField
            Dim lookupex As System.Linq.Expressions.Expression(Of Func(Of Microsoft.SharePoint.Client.ListItem, Object)) = Nothing
            lookupex = Function(listItem) listItem(sfield)
            lookupExpressions.Add(lookupex)

        Next

        Return lookupExpressions.ToArray

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "Global.CreateListItemLoadExpressions", "")
    End Function

    ''' <summary>
    ''' Creates a list from a title, description and template in one request and returns True on
    ''' success. Unlike CreateNewList, it checks no permission and returns no Id. A retry pass
    ''' queues a second Add on the rebuilt context.
    ''' </summary>
    Public Function AddList(ByVal ListName As String, ByVal Description As String, ByVal ListType As Microsoft.SharePoint.Client.ListTemplateType) As Boolean

        On Error GoTo PROC_ERR

        Dim blnUserCredentialReadFromRegistryOrAskedFromUser As Boolean = False

        Do
            AddList = False

            web = context.Web

            Dim listCreationInformation = New Microsoft.SharePoint.Client.ListCreationInformation()
            listCreationInformation.Title = ListName
            listCreationInformation.TemplateType = ListType
            Dim objList = web.Lists.Add(listCreationInformation)
            objList.Description = Description
            objList.Update()

            If blnUserCredentialReadFromRegistryOrAskedFromUser = False Then
                ReadCredential(Url)
            End If

            'using RETURN method is not working and giving Casting In-Valid message
            'using LOADQUERY also giving casting INVALID message

            On Error Resume Next
            context.ExecuteQuery()
            If Err.Number = 0 Then

                If blnUserCredentialReadFromRegistryOrAskedFromUser Then
                    If RememberCredential Then SaveCredential(Url)
                End If

                AddList = True

                Exit Function
            Else
                If Trim(UserName) = "" Then
                    Dim ExceptionDetail As String = Err.Description & " (AddList = " & Erl() & ") "
                    Dim mpCSOMErrorType As CSOMErrorType = GetErrorType(Err)

                    If mpCSOMErrorType = CSOMErrorType.ListDontExist Then
                        Err.Clear()
                        AddList = True
                        Exit Function
                    Else
                        If ExecuteActionAgain(mpCSOMErrorType, ExceptionDetail) Then
                            blnUserCredentialReadFromRegistryOrAskedFromUser = True
                            Call AuthenticateCredential("", False)
                            Err.Clear()
                        Else
                            AddList = False
                            Exit Do
                        End If
                    End If
                Else
                    GoTo PROC_ERR
                End If
            End If
        Loop While True

        Exit Function

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddList", "")

        AddList = False
        Err.Clear()
    End Function

    ''' <summary>
    ''' Uploads each existing local file as an attachment through lists.asmx, using credentials
    ''' copied from the client context. Each pair holds the local path in FieldValue and the
    ''' attachment name in FieldName, which passes through getSharePointFriendlyFileName. The result
    ''' is True when at least one upload succeeded. Missing files are skipped, and a failed upload
    ''' does not stop the rest.
    ''' </summary>
    Public Function AddAttachmentThroughListService(ByVal ListName As String, ByVal itemID As Integer, ByVal FilesCollection As Dictionary(Of String, cNameValuePair)) As Boolean
        On Error GoTo PROC_ERR
        Dim blnStatus As Boolean = False
        Dim fname As String = ""
        Dim aname As String = ""
        Dim objListService As New ListService.Lists()

        GetListsServiceCredentialFromClientContext(objListService)

        For Each objNVP As cNameValuePair In FilesCollection.Values()
            fname = CStr(objNVP.FieldValue)
            aname = getSharePointFriendlyFileName(objNVP.FieldName)
            If My.Computer.FileSystem.FileExists(fname) Then
                On Error Resume Next
                ' The whole file is read into memory by FileToByte and sent in a single call.
                objListService.AddAttachment(ListName, itemID, aname, FileToByte(fname))
                If Err.Number = 0 Then
                    blnStatus = True
                End If
                Err.Clear()
            End If
        Next

        objListService = Nothing
        Return blnStatus

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddAttachmentThroughListService", "")
        Return blnStatus
    End Function

    ''' <summary>
    ''' Attaches a one-byte file, holding a single zero byte, under the SP_DUMMY_ATTACHMENT_FILE
    ''' name through lists.asmx; the result is False when the service call raises.
    ''' </summary>
    Public Function AddDummyAttachmentThroughListService(ByVal ListName As String, ByVal itemID As Integer) As Boolean

        On Error GoTo PROC_ERR

        Dim blnStatus As Boolean = False

        Dim objListService As New ListService.Lists

        GetListsServiceCredentialFromClientContext(objListService)

        On Error Resume Next
        objListService.AddAttachment(ListName, itemID, SP_DUMMY_ATTACHMENT_FILE, New Byte() {0})
        If Err.Number = 0 Then
            blnStatus = True
        Else
            Err.Clear()
        End If

        objListService = Nothing
        Return blnStatus

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.AddDummyAttachmentThroughListService", "")

        Return blnStatus
    End Function

    ''' <summary>
    ''' Reads the list's root folder path in a first request, then deletes the dummy attachment at
    ''' '&lt;root&gt;/Attachments/&lt;itemID&gt;/&lt;dummy name&gt;' in a second. Errors in the
    ''' second request are ignored, so an item without the dummy file does not fail. For example,
    ''' root '/sites/a/Lists/Tasks' and item 7 give
    ''' '/sites/a/Lists/Tasks/Attachments/7/TicketInfo.txt'.
    ''' </summary>
    Public Sub DeleteDummyAttachmentFromListItem(ByVal strlist As String, ByVal itemID As Integer)

        On Error GoTo PROC_ERR

        Dim list As Microsoft.SharePoint.Client.List = Nothing
        Dim guid As System.Guid = Nothing
        If System.Guid.TryParse(strlist, guid) Then
            list = context.Web.Lists.GetById(guid)
        Else
            list = context.Web.Lists.GetByTitle(strlist)
        End If

        context.Load(list, Function(l) l.RootFolder.ServerRelativeUrl)
        context.Load(context.Site, Function(s) s.Url)
        context.ExecuteQuery()

        Dim file As Microsoft.SharePoint.Client.File = context.Web.GetFileByServerRelativeUrl(list.RootFolder.ServerRelativeUrl & "/Attachments/" & itemID & "/" & SP_DUMMY_ATTACHMENT_FILE)
        file.DeleteObject()
        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()

        Exit Sub
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.DeleteDummyAttachmentFromListItem", "")

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Uploads local files as attachments by writing straight to the attachments folder with
    ''' SaveBinaryDirect, overwriting any file with the same name. With NTLM and an STS the shared
    ''' context, which holds the SAML login, is used. Otherwise a separate context for Url gets
    ''' credentials from SetClientContext and a timeout of 1000 * 60 * 60 ms, one hour.
    ''' </summary>
    Public Function AddAttachmentThroughCSOM(ByVal ListRelativeServerPath As String, ByVal itemID As Integer, ByVal FilesCollection As Dictionary(Of String, cNameValuePair)) As Boolean
        ' Resume Next covers the whole method: a failed file moves on to the next one, and the
        ' method still reaches the end and returns True.
        On Error Resume Next
        Dim objStatus As Boolean = False
        Dim fname As String = ""
        Dim target As String = ""
        Dim aname As String = ""
        Dim objNVP As cNameValuePair = Nothing

        If AuthenticationMode = SPAuthenticationMode.NTLM And STS <> "" Then
            For Each objNVP In FilesCollection.Values()
                fname = CStr(objNVP.FieldValue)
                aname = getSharePointFriendlyFileName(objNVP.FieldName)
                ' String.Format fills in {0} and {1}, while itemID is joined into the format text
                ' itself; path '/sites/a/Lists/Tasks', item 7 and name 'a.pdf' give
                ' '/sites/a/Lists/Tasks/Attachments/7/a.pdf'.
                target = String.Format("{0}/Attachments/" & itemID & "/{1}", ListRelativeServerPath, aname)

                If My.Computer.FileSystem.FileExists(fname) Then
                    Using fs As New System.IO.FileStream(fname, System.IO.FileMode.Open)
                        Call Microsoft.SharePoint.Client.File.SaveBinaryDirect(Me.context, target, fs, True)
                    End Using
                End If
            Next
        Else
            Using context As New Microsoft.SharePoint.Client.ClientContext(Me.Url)
                SetClientContext(context)
                context.RequestTimeout = (1000 * 60 * 60)

                For Each objNVP In FilesCollection.Values()
                    fname = CStr(objNVP.FieldValue)
                    aname = getSharePointFriendlyFileName(objNVP.FieldName)

                    If My.Computer.FileSystem.FileExists(fname) Then
                        target = String.Format("{0}/Attachments/" & itemID & "/{1}", ListRelativeServerPath, aname)
                        Using fs As New System.IO.FileStream(fname, System.IO.FileMode.Open)
                            Call Microsoft.SharePoint.Client.File.SaveBinaryDirect(context, target, fs, True)
                        End Using
                    End If
                Next
            End Using
        End If

        objStatus = True

        Return objStatus

    End Function

    ''' <summary>
    ''' Reads a whole file into a byte array sized from its length. ReadBytes takes an Integer
    ''' count, so a file larger than Integer.MaxValue bytes raises on the conversion, and the
    ''' handler returns Nothing.
    ''' </summary>
    Public Function FileToByte(ByVal fname As String) As Byte()
        On Error GoTo PROC_ERR
        Dim objFileInfo As New System.IO.FileInfo(fname)
        Dim fSize As Long = objFileInfo.Length
        Dim fStream As New System.IO.FileStream(fname, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim reader As New System.IO.BinaryReader(fStream)
        FileToByte = reader.ReadBytes(fSize)

        reader.Close()
        fStream.Close()

        Exit Function
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.FileToByte", "")
    End Function


    ''' <summary>
    ''' Resolves a user principal from the given text across all principal sources in one request;
    ''' request errors are cleared and whatever Value holds afterwards is returned.
    ''' </summary>
    Public Function GetSharePointUserFromEmail(ByVal UserEmail As String) As Microsoft.SharePoint.Client.Utilities.PrincipalInfo
        On Error GoTo PROC_ERR

        Dim objSPPrincipalUser As Microsoft.SharePoint.Client.Utilities.PrincipalInfo = Nothing
        Dim pResult = Microsoft.SharePoint.Client.Utilities.Utility.ResolvePrincipal(context, context.Web, UserEmail, Microsoft.SharePoint.Client.Utilities.PrincipalType.User, Microsoft.SharePoint.Client.Utilities.PrincipalSource.All, Nothing, True)

        On Error Resume Next
        context.ExecuteQuery()
        objSPPrincipalUser = pResult.Value
        Err.Clear()
        Return objSPPrincipalUser

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromEmail", "")

        Err.Clear()
    End Function
    ''' <summary>
    ''' EnsureUser gives the site user for the login name and adds the user to the site when absent;
    ''' request errors are cleared and the user object is returned either way.
    ''' </summary>
    Public Function GetSharePointUserFromLogin(ByVal LoginName As String) As Microsoft.SharePoint.Client.User
        On Error GoTo PROC_ERR

        Dim objSPUser As Microsoft.SharePoint.Client.User = Nothing

        objSPUser = context.Web.EnsureUser(LoginName)
        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()

        Return objSPUser

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromLogin", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' The Id arrives as text and is converted with Convert.ToInt32. Non-numeric text raises before
    ''' any request, and the handler returns Nothing.
    ''' </summary>
    Public Function GetSharePointUserFromId(ByVal Id As String) As Microsoft.SharePoint.Client.User
        On Error GoTo PROC_ERR

        Dim objSPUser As Microsoft.SharePoint.Client.User = Nothing

        objSPUser = context.Web.GetUserById(Convert.ToInt32(Id))
        On Error Resume Next
        context.ExecuteQuery()
        Err.Clear()

        Return objSPUser

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserFromId", "")

        Err.Clear()
    End Function


    ''' <summary>
    ''' Loads the site user information list item for a user Id; request errors are skipped, and the
    ''' item is returned either way.
    ''' </summary>
    Public Function GetSharePointUserProfileFromSharePointUserId(ByVal Id As Integer) As Microsoft.SharePoint.Client.ListItem
        On Error GoTo PROC_ERR

        Dim objUserInfoListItem As Microsoft.SharePoint.Client.ListItem = Nothing

        objUserInfoListItem = context.Web.SiteUserInfoList.GetItemById(Id)
        context.Load(objUserInfoListItem)

        On Error Resume Next
        context.ExecuteQuery()

        Return objUserInfoListItem

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointUserProfileFromSharePointUserId", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' ServerVersion is filled only after the context has completed a request, so this must follow
    ''' one; the major number is returned as text.
    ''' </summary>
    Public Function GetSharePointVersion() As String
        On Error GoTo PROC_ERR

        Return context.ServerVersion.Major

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointVersion", "")

        Err.Clear()
    End Function


    ''' <summary>
    ''' Integer form of the same major version, used by CreateNewSite to choose how the new site's
    ''' URL is read.
    ''' </summary>
    Public Function GetSharePointVersionInteger() As Integer
        On Error GoTo PROC_ERR

        Return context.ServerVersion.Major

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetSharePointVersion", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' Fetches every entry of the site user information list with ID, Name, EMail and Title in one
    ''' request. There is no filter or row limit, so entries without an e-mail are included.
    ''' </summary>
    Public Function GetAllSharePointUsers() As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)
        On Error GoTo PROC_ERR

        Dim userInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList
        Dim query As New Microsoft.SharePoint.Client.CamlQuery()
        Dim strCurrentViewXML As String = ""

        strCurrentViewXML = "<View><ViewFields>"
        strCurrentViewXML += "<FieldRef Name=*ID*/>"
        strCurrentViewXML += "<FieldRef Name=*Name*/>"
        strCurrentViewXML += "<FieldRef Name=*EMail*/>"
        strCurrentViewXML += "<FieldRef Name=*Title*/>"
        strCurrentViewXML += "</ViewFields></View>"

        strCurrentViewXML = Replace(strCurrentViewXML, "*", Chr(34))
        query.ViewXml = strCurrentViewXML
        Dim result As Microsoft.SharePoint.Client.ListItemCollection = userInfoList.GetItems(query)
        Dim strField As New List(Of String)()
        strField.Add("ID")
        strField.Add("Name")
        strField.Add("EMail")
        strField.Add("Title")
        Dim lookupExpressions = CreateListItemLoadExpressions(strField)


        Dim listItem As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        listItem = context.LoadQuery(result.Include(lookupExpressions))
        context.ExecuteQuery()

        Return listItem

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetAllSharePointUsers", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' Reads from the same list as GetAllSharePointUsers, but keeps only entries whose EMail is not
    ''' null, and also loads department, phone, job title, time zone and site-admin fields. Here
    ''' strCurrentViewXML holds the filter, and strCurrentWhereXML the full View that wraps it.
    ''' </summary>
    Public Function ImportUsersFromSharePoint() As System.Collections.Generic.IEnumerable(Of Microsoft.SharePoint.Client.ListItem)

        On Error GoTo PROC_ERR

        Dim userInfoList As Microsoft.SharePoint.Client.List = context.Web.SiteUserInfoList
        Dim query As New Microsoft.SharePoint.Client.CamlQuery()
        Dim strCurrentViewXML As String = ""

        strCurrentViewXML = "<Query><Where><IsNotNull><FieldRef Name=*EMail* /></IsNotNull></Where></Query>"

        Dim strCurrentWhereXML As String = ""
        strCurrentWhereXML = "<View><ViewFields>"
        strCurrentWhereXML += "<FieldRef Name=*ID*/>"
        strCurrentWhereXML += "<FieldRef Name=*Name*/>"
        strCurrentWhereXML += "<FieldRef Name=*EMail*/>"
        strCurrentWhereXML += "<FieldRef Name=*Title*/>"
        strCurrentWhereXML += "<FieldRef Name=*Department*/>"
        strCurrentWhereXML += "<FieldRef Name=*MobilePhone*/>"
        strCurrentWhereXML += "<FieldRef Name=*JobTitle*/>"
        strCurrentWhereXML += "<FieldRef Name=*TimeZone*/>"
        strCurrentWhereXML += "<FieldRef Name=*IsSiteAdmin*/>"
        strCurrentWhereXML += "</ViewFields>"
        strCurrentWhereXML += strCurrentViewXML
        strCurrentWhereXML += "</View>"
        strCurrentWhereXML = Replace(strCurrentWhereXML, "*", Chr(34))

        query.ViewXml = strCurrentWhereXML

        Dim result As Microsoft.SharePoint.Client.ListItemCollection = userInfoList.GetItems(query)

        Dim strField As New List(Of String)()
        strField.Add("ID")
        strField.Add("Name")
        strField.Add("EMail")
        strField.Add("Title")
        strField.Add("Department")
        strField.Add("MobilePhone")
        strField.Add("JobTitle")
        strField.Add("TimeZone")
        strField.Add("IsSiteAdmin")

        Dim lookupExpressions = CreateListItemLoadExpressions(strField)

        Dim listItem As IEnumerable(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        listItem = context.LoadQuery(result.Include(lookupExpressions))
        context.ExecuteQuery()

        Return listItem

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.ImportUsersFromSharePoint", "")

        Err.Clear()
    End Function


    '*******************************************************************************
    'Subroutine: CreateNewSite
    'Purpose: Creates a SubSite for the provided SiteDefinition
    '*******************************************************************************
    Public Function CreateNewSite(ByVal Title As String, ByVal Description As String, ByVal SiteName As String, Optional ByVal SiteType As SharePointSiteType = SharePointSiteType.BlankSite, Optional ByVal blnSamePermission As Boolean = True, Optional ByRef newUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean

        ' Checks ManageSubwebs on the current web first; without it nothing is created and
        ' ErrorMessasge explains. Otherwise it creates a child web from the URL segment, title,
        ' description, mapped template and LocaleId 1033, and reads back its URL. A failed create
        ' request is reported as a possible name clash with the error text appended, and the
        ' result is False.
        On Error GoTo PROC_ERR

        Dim objSite As Microsoft.SharePoint.Client.Web
        Dim blnSiteCreated As Boolean = False

        Dim basePermissions As New Microsoft.SharePoint.Client.BasePermissions()
        basePermissions.Set(Microsoft.SharePoint.Client.PermissionKind.ManageSubwebs)

        Dim spV As Integer = 0
        Dim user As Microsoft.SharePoint.Client.ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(basePermissions)
        context.ExecuteQuery()
        If user.Value Then
            ' The permission request that just ran means ServerVersion is set by now.
            spV = GetSharePointVersionInteger()

            Dim LocaleId As Integer = 1033

            Dim objWebCreation As New Microsoft.SharePoint.Client.WebCreationInformation
            With objWebCreation
                .Url = SiteName
                .Title = Title
                .Description = Description
                .WebTemplate = GetWebTemplateNameFromEnumType(SiteType)
                .Language = LocaleId
                .UseSamePermissionsAsParentSite = blnSamePermission
            End With
            objSite = context.Web.Webs.Add(objWebCreation)

            If spV > 14 Then
                context.Load(objSite, Function(w) w.Url)
            Else
                context.Load(objSite, Function(w) w.ServerRelativeUrl)
                context.Load(context.Site, Function(s) s.Url)
            End If

            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then
                blnSiteCreated = True
                If spV > 14 Then
                    newUrl = objSite.Url
                Else
                    newUrl = context.Site.Url & objSite.ServerRelativeUrl
                End If
            Else
                ErrorMessasge = "The site '" & SiteName & "' might have already existed!" & vbCrLf & "Try with another Site Name" & vbCrLf & vbCrLf & "Error:" & Err.Description
                Err.Clear()
            End If
        Else
            ErrorMessasge = "You don't appear to have adequate permission on the'" & context.Url & "' site to perform this action!" & vbCrLf & "Review your permission options with your administrator (CreateNewSite)"
        End If
        basePermissions = Nothing
        Return blnSiteCreated

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewSite", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' Maps the site type to a web template name; any value not listed gets the same name as
    ''' BlankSite.
    ''' </summary>
    Private Function GetWebTemplateNameFromEnumType(ByVal SiteType As SharePointSiteType) As String
        On Error GoTo PROC_ERR

        Dim strWebTemplate As String = ""
        Select Case SiteType
            Case SharePointSiteType.BlankSite
                strWebTemplate = "STS#1"
            Case SharePointSiteType.TeamSite
                strWebTemplate = "STS#0"
            Case SharePointSiteType.DocumentWorkspace
                strWebTemplate = "STS#2"
            Case SharePointSiteType.BasicMeetingWorkspace
                strWebTemplate = "MPS#0"
            Case SharePointSiteType.BlankMeetingWorkspace
                strWebTemplate = "MPS#1"
            Case SharePointSiteType.DecisionMeetingWorkspace
                strWebTemplate = "MPS#2"
            Case SharePointSiteType.SocialMeetingWorkspace
                strWebTemplate = "MPS#3"
            Case SharePointSiteType.MultipageMeetingWorkspace
                strWebTemplate = "MPS#4"
            Case SharePointSiteType.Blog
                strWebTemplate = "BLOG#0"
            Case SharePointSiteType.GroupWorkSite
                strWebTemplate = "SGS#0"
            Case Else
                strWebTemplate = "STS#1"
        End Select
        Return strWebTemplate
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.GetWebTemplateNameFromEnumType", "")

        Err.Clear()
    End Function

    ''' <summary>
    ''' Checks ManageLists first, then creates the list and returns its Id in braces format along
    ''' with its default view URL. A failed create is reported as a possible existing list, with the
    ''' error text added. Without the permission nothing is created, and the message says so.
    ''' blnListCreated starts False, so both of these paths return False.
    ''' </summary>
    Public Function CreateNewList(ByVal ListName As String, ByVal Description As String, ByVal template As Microsoft.SharePoint.Client.ListTemplateType, Optional ByRef ListGUID As String = "", Optional ByRef DefaultViewUrl As String = "", Optional ByRef ErrorMessasge As String = "") As Boolean

        On Error GoTo PROC_ERR

        Dim blnListCreated As Boolean

        Dim basePermissions As New Microsoft.SharePoint.Client.BasePermissions()
        basePermissions.Set(Microsoft.SharePoint.Client.PermissionKind.ManageLists)
        Dim user As Microsoft.SharePoint.Client.ClientResult(Of Boolean) = context.Web.DoesUserHavePermissions(basePermissions)

        context.ExecuteQuery()
        If user.Value Then

            Dim objList As Microsoft.SharePoint.Client.List = Nothing

            Dim oCreationInfo As New Microsoft.SharePoint.Client.ListCreationInformation()
            oCreationInfo.Title = ListName
            oCreationInfo.TemplateType = template
            objList = context.Web.Lists.Add(oCreationInfo)
            objList.Description = Description
            objList.Update()

            context.Load(objList, Function(l) l.Id, Function(l) l.DefaultViewUrl)

            On Error Resume Next
            context.ExecuteQuery()

            If Err.Number = 0 Then
                ListGUID = objList.Id.ToString("B")
                DefaultViewUrl = objList.DefaultViewUrl
                blnListCreated = True
            Else
                ErrorMessasge = "The list '" & ListName & "' might have already existed!" & vbCrLf & "Try with another List Name" & vbCrLf & vbCrLf & "Error:" & Err.Description
                Err.Clear()
            End If
        Else
            ErrorMessasge = "You don't appear to have adequate permission on the'" & context.Url & "' site to perform this action!" & vbCrLf & "Review your permission options with your administrator (CreateNewList)"
        End If

        Return blnListCreated

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "cCSOM.CreateNewList", "")

        Err.Clear()
    End Function

End Class
