' Fetches a URL with HttpWebRequest and returns the body decoded as UTF-8, and reports whether any
' network connection is up. ExecuteUrl returns text only for status 200; every other outcome
' reaches the caller as an exception with the message "Unable to execute URL.". The response is
' closed in a Finally block whether or not content was read.
Imports System.Net
Imports System.Net.Sockets
Imports System.IO
Imports System.Text

Public Module mHTTPRequest

    ''' <summary>
    ''' iTimeout is in milliseconds, and the default -1 is HttpWebRequest's infinite timeout. With
    ''' bAllowAutoRedirect True the request follows redirects and the final response is examined;
    ''' with False, a 301 or 302 response becomes an error instead.
    ''' </summary>
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String

        Dim response As HttpWebResponse
        Dim request As HttpWebRequest
        Dim step_no As Integer = 10
        Dim resStream As Stream

        ' Prepare web request...
        request = Nothing
        step_no = 20
        response = Nothing

        ' This assignment changes ServicePointManager for the whole process, so every later
        ' request in the application may negotiate TLS 1.0, 1.1 or 1.2.
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or _
                                           SecurityProtocolType.Tls11 Or _
                                           SecurityProtocolType.Tls12
        step_no = 30

        Try
            step_no = 40
            request = CType(WebRequest.Create(fullUrl), HttpWebRequest)
            ' Set whether the request follows redirects.
            step_no = 50
            request.AllowAutoRedirect = bAllowAutoRedirect

            ' Allow a timout set?
            step_no = 60
            request.Timeout = iTimeout

            step_no = 70
            Try
                ' Get the response...
                step_no = 80
                response = CType(request.GetResponse(), HttpWebResponse)

                step_no = 90
                ' Only status 200 returns content, and the body is decoded as UTF-8 whatever
                ' charset the server declares.
                Select Case response.StatusCode
                    ' Redirect error...
                    Case HttpStatusCode.MovedPermanently, HttpStatusCode.Redirect
                        ' Request moved
                        step_no = 160
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", response.StatusCode))

                        ' Not Found...
                    Case HttpStatusCode.NotFound
                        step_no = 180
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", response.StatusCode))

                    Case HttpStatusCode.OK
                        ' Read the stream...
                        step_no = 100
                        resStream = response.GetResponseStream()
                        ' Read the response...
                        step_no = 110
                        Dim encode As Encoding = Encoding.UTF8
                        step_no = 120
                        Dim readStream As New StreamReader(resStream, encode)

                        step_no = 130
                        Dim strContent As String = readStream.ReadToEnd()

                        step_no = 140
                        Return strContent
                End Select

                step_no = 200
                ' Any status not matched above, for example 204 No Content, ends here as an error.
                Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", response.StatusCode))

            Catch webExc As WebException
                step_no = 220
                Throw New Exception("Unable to execute URL.", webExc)

            Finally
                ' Make sure we close the response.
                step_no = 240
                ' Finally also runs after the Return in the 200 branch, once ReadToEnd has
                ' finished, so closing here does not cut the content short.
                If Not (IsNothing(response)) Then
                    step_no = 250
                    response.Close()
                    step_no = 260
                End If
                step_no = 270
            End Try

        Catch exc As Exception
            step_no = 290
            Throw New Exception("Unable to execute URL.", exc)
        End Try
    End Function 'HttpGet
    ''' <summary>
    ''' True when any network connection is up; it does not check that a remote host can be reached.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        ' Return value indicating whether the network is available.

        Dim bNetworAvailable As Boolean = False

        If My.Computer.Network.IsAvailable Then
            bNetworAvailable = True
        Else
            bNetworAvailable = False
        End If
        Return bNetworAvailable

    End Function

End Module
