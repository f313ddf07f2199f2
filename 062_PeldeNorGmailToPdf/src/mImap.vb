''' <summary>
''' Gmail sign-in (OAuth 2.0 for installed applications) and IMAP folder-name helpers.
''' </summary>
Public Module mImap

    ''' <summary>The product's Google OAuth client id (a placeholder, like every key in the code).</summary>
    Private Const OAUTH_CLIENT_ID As String = "YOUR-GOOGLE-OAUTH-CLIENT-ID"
    Private Const OAUTH_AUTH_URL As String = "https://accounts.google.com/o/oauth2/v2/auth"
    Private Const OAUTH_TOKEN_URL As String = "https://oauth2.googleapis.com/token"
    Private Const OAUTH_SCOPE As String = "https://mail.google.com/"

    ''' <summary>
    ''' Signs the user in through Google's page in the browser (authorization code with PKCE and a
    ''' loopback redirect to 127.0.0.1) and returns the access token for XOAUTH2. The user has five
    ''' minutes; any failure raises an error, which the connector reports.
    ''' </summary>
    Public Function GetOAuthToken() As String
        Dim intPort As Integer
        Dim objProbe As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        objProbe.Start()
        intPort = CType(objProbe.LocalEndpoint, System.Net.IPEndPoint).Port
        objProbe.Stop()

        Dim strRedirect As String = "http://127.0.0.1:" & intPort & "/"
        Dim strVerifier As String = GenerateRandomString(64)
        Dim strChallenge As String
        Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
            strChallenge = Convert.ToBase64String(sha.ComputeHash(System.Text.Encoding.ASCII.GetBytes(strVerifier))).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
        End Using
        Dim strState As String = GenerateRandomString(16)

        Using objListener As New System.Net.HttpListener()
            objListener.Prefixes.Add(strRedirect)
            objListener.Start()
            ExecuteShell(OAUTH_AUTH_URL & "?response_type=code&client_id=" & Uri.EscapeDataString(OAUTH_CLIENT_ID) &
                         "&redirect_uri=" & Uri.EscapeDataString(strRedirect) & "&scope=" & Uri.EscapeDataString(OAUTH_SCOPE) &
                         "&code_challenge=" & strChallenge & "&code_challenge_method=S256&state=" & strState)

            Dim tskContext = objListener.GetContextAsync()
            If Not tskContext.Wait(TimeSpan.FromMinutes(5)) Then Throw New TimeoutException("The Google sign-in was not completed.")
            Dim objContext As System.Net.HttpListenerContext = tskContext.Result
            Dim strCode As String = objContext.Request.QueryString("code")
            Dim strError As String = objContext.Request.QueryString("error")
            Dim arrPage() As Byte = System.Text.Encoding.UTF8.GetBytes("<html><body>You can close this window and return to " & APP_TITLE & ".</body></html>")
            objContext.Response.OutputStream.Write(arrPage, 0, arrPage.Length)
            objContext.Response.Close()

            If strError <> "" Or strCode = "" Or objContext.Request.QueryString("state") <> strState Then
                Throw New UnauthorizedAccessException("Google sign-in failed: " & strError)
            End If

            Using objHttp As New System.Net.Http.HttpClient()
                Dim dicForm As New Dictionary(Of String, String) From {
                    {"code", strCode}, {"client_id", OAUTH_CLIENT_ID}, {"redirect_uri", strRedirect},
                    {"grant_type", "authorization_code"}, {"code_verifier", strVerifier}}
                Dim objResponse = objHttp.PostAsync(OAUTH_TOKEN_URL, New System.Net.Http.FormUrlEncodedContent(dicForm)).Result
                Dim strJson As String = objResponse.Content.ReadAsStringAsync().Result
                Dim objToken As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(strJson)
                If objToken("access_token") Is Nothing Then Throw New UnauthorizedAccessException("Google refused the token: " & strJson)
                Return CStr(objToken("access_token"))
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The last part of an IMAP folder path: "[Gmail]/Sent Mail" gives "Sent Mail", "INBOX" stays.
    ''' </summary>
    Public Function GetImapDisplayFolderNameOnly(ByVal strImapFolderPath As String) As String
10:     On Error GoTo Err_Handler
20:     Dim intPlace As Integer = InStrRev(strImapFolderPath, "/")
30:     If intPlace = 0 Then Return strImapFolderPath
40:     Return Mid(strImapFolderPath, intPlace + 1)
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mImap.GetImapDisplayFolderNameOnly")
    End Function

    ''' <summary>
    ''' The parent path of an IMAP folder: "Work/2020/Q1" gives "Work/2020"; a top folder gives "".
    ''' </summary>
    Public Function getImapParentFolderPath(ByVal strImapFolderPath As String) As String
10:     On Error GoTo Err_Handler
20:     Dim intPlace As Integer = InStrRev(strImapFolderPath, "/")
30:     If intPlace = 0 Then Return ""
40:     Return Left(strImapFolderPath, intPlace - 1)
Err_Handler:
50:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mImap.getImapParentFolderPath")
    End Function

End Module
