' Fetches a URL's body as a UTF-8 string and reports whether a network connection is up.
' ExecuteUrl returns only on HTTP 200. Every other outcome surfaces as an Exception with the
' message "Unable to execute URL.", whose InnerException holds the detail.
Imports System.IO
Imports System.Net

Public Module mHTTPRequest
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional bAllowAutoRedirect As Boolean = True, Optional iTimeout As Integer = -1) As String
        Dim s As Integer = 10

        Dim request As HttpWebRequest = Nothing
        s = 20

        Dim response As HttpWebResponse = Nothing

        ' This sets the allowed TLS versions for the whole process, not just this request, and it
        ' does so on every call.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls
        s = 30
        Try
            s = 40

            request = DirectCast(WebRequest.Create(fullUrl), HttpWebRequest)

            s = 50
            request.AllowAutoRedirect = bAllowAutoRedirect

            s = 60
            ' The default of -1 means no timeout, so without an explicit value the call can wait
            ' indefinitely.
            request.Timeout = iTimeout

            s = 70
            Try
                s = 80

                response = DirectCast(request.GetResponse(), HttpWebResponse)

                s = 90
                Select Case response.StatusCode
                    Case HttpStatusCode.OK
                        s = 100

                        Dim receiveStream As Stream = response.GetResponseStream()
                        s = 110

                        Dim encode As System.Text.Encoding = System.Text.Encoding.UTF8
                        s = 120

                        Dim readStream As New StreamReader(receiveStream, encode)
                        s = 130

                        Dim strResponse As String = readStream.ReadToEnd
                        s = 140

                        Return strResponse

                    ' Redirect codes reach this case only when bAllowAutoRedirect is False;
                    ' otherwise HttpWebRequest follows them itself.
                    Case HttpStatusCode.Moved,
                    HttpStatusCode.Redirect
                        s = 160
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", response.StatusCode))

                    Case HttpStatusCode.NotFound
                        s = 180
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", response.StatusCode))

                    Case Else
                        s = 200
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", response.StatusCode))

                End Select

            Catch ex As WebException
                s = 220
                Throw New Exception("Unable to execute URL.", ex)

            Finally
                ' Closes the response on every path, including after the body has been read and
                ' returned in the OK case.
                s = 240
                If Not IsNothing(response) Then
                    s = 250
                    response.Close()
                    s = 260
                End If
                s = 270

            End Try

        Catch ex As Exception
            ' The status errors thrown above are not WebExceptions, so they pass the inner Catch
            ' and are wrapped here once. A WebException ends up wrapped twice.
            s = 290
            Throw New Exception("Unable to execute URL.", ex)

        End Try
    End Function

    ''' <summary>
    ''' True whenever a network connection is reported up. No host is contacted, so this does not
    ''' show that an outside site is reachable.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim blnRtn As Boolean = False

        If My.Computer.Network.IsAvailable Then
            blnRtn = True
        Else
            blnRtn = False
        End If

        Return blnRtn
    End Function

End Module
