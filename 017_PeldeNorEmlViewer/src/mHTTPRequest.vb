' Fetches a URL with HttpWebRequest and returns the response body decoded as UTF-8, but only when
' the status is 200 OK. Any other status, and any network failure, reaches the caller as an
' Exception whose InnerException holds the cause. intErl is set before each step.
Imports System.IO
Imports System.Net
Public Module mHTTPRequest

    Public Function ExecuteUrl(ByVal fullUrl As String, Optional bAllowAutoRedirect As Boolean = True, Optional iTimeout As Integer = -1) As String
        Dim intErl As Integer = 10
        Dim WebReq As HttpWebRequest = Nothing
        intErl = 20
        Dim WebResp As HttpWebResponse = Nothing
        ' This changes ServicePointManager for the whole process, so every later web request also
        ' allows TLS 1.0, 1.1 and 1.2.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        intErl = 30
        Try
            intErl = 40
            WebReq = WebRequest.Create(fullUrl)
            intErl = 50
            WebReq.AllowAutoRedirect = bAllowAutoRedirect
            intErl = 60
            ' The default of -1 equals Timeout.Infinite, which means the call waits for a response
            ' with no time limit.
            WebReq.Timeout = iTimeout
            intErl = 70
            Try
                intErl = 80
                WebResp = WebReq.GetResponse()
                intErl = 90
                Select Case WebResp.StatusCode
                    Case HttpStatusCode.OK
                        intErl = 100
                        Dim responseStream As Stream = WebResp.GetResponseStream()
                        intErl = 110
                        Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
                        intErl = 120
                        Dim sr As StreamReader = New StreamReader(responseStream, encoding)
                        intErl = 130
                        Dim strResponse As String = sr.ReadToEnd()
                        intErl = 140
                        Return strResponse
                    ' These redirect statuses arrive here only when bAllowAutoRedirect is False,
                    ' because otherwise HttpWebRequest follows the redirect itself.
                    Case HttpStatusCode.Moved, HttpStatusCode.MovedPermanently, HttpStatusCode.Redirect
                        intErl = 160
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", WebResp.StatusCode))
                    Case HttpStatusCode.NotFound
                        intErl = 180
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", WebResp.StatusCode))
                    Case Else
                        intErl = 200
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", WebResp.StatusCode))
                End Select
            Catch e As WebException
                intErl = 220
                ' The outer Catch wraps this again, so for a WebException the caller gets two
                ' "Unable to execute URL." layers before the original error, while a status-code
                ' Exception thrown above is wrapped only once.
                Throw New Exception("Unable to execute URL.", e)
            Finally
                ' This also runs after the Return above, which is safe because the whole body has
                ' already been read into a string.
                intErl = 240
                If Not IsNothing(WebResp) Then
                    intErl = 250
                    WebResp.Close()
                    intErl = 260
                End If
                intErl = 270
            End Try
        Catch ex As Exception
            intErl = 290
            Throw New Exception("Unable to execute URL.", ex)
        End Try
    End Function
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim bInNetworkAvailable As Boolean = False
        ' This only checks for a local network connection and sends nothing to any outside host.
        If My.Computer.Network.IsAvailable Then
            bInNetworkAvailable = True
        Else
            bInNetworkAvailable = False
        End If
        Return bInNetworkAvailable
    End Function
End Module
