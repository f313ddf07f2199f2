' Fetches the body of a URL as UTF-8 text and reports whether the machine has a network
' connection. ExecuteUrl builds the request and reads the body only on a 200 response. Every other
' outcome becomes an exception, and the response is closed in all cases.
' ServicePointManager.SecurityProtocol is set process-wide on every call, so it also governs any
' other request the process makes.
Imports System
Imports System.Net
Imports System.IO
Imports System.Text

Public Module mHTTPRequest

    ''' <summary>
    ''' An iTimeout of -1 equals Timeout.Infinite, so by default the call waits without limit.
    ''' </summary>
    Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String
        Dim intStep As Integer = 10
        Dim req As HttpWebRequest = Nothing
        intStep = 20
        Dim response As HttpWebResponse = Nothing
        '*** Establish the request
        'https://docs.microsoft.com/en-us/security-updates/securityadvisories/2018/4072698
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        intStep = 30
        Try
            intStep = 40
            ' WebRequest.Create chooses the request type from the URL scheme. A non-HTTP scheme
            ' gives an object that cannot be held as HttpWebRequest, and the resulting cast error
            ' ends up wrapped by the outer Catch.
            req = WebRequest.Create(fullUrl)
            intStep = 50
            req.AllowAutoRedirect = bAllowAutoRedirect
            intStep = 60
            req.Timeout = iTimeout
            '*** Send the request and get a response
            intStep = 70
            Try
                intStep = 80
                ' GetResponse throws WebException for error statuses such as 404 or 500, so those
                ' go to the WebException handler. With redirects disabled, a 301 or 302 comes back
                ' as a response and reaches the moved case.
                response = req.GetResponse()
                intStep = 90
                Select Case response.StatusCode
                    Case HttpStatusCode.OK
                        '*** Everything is good - now read the response stream
                        intStep = 100
                        Dim receiveStream As Stream = response.GetResponseStream()
                        intStep = 110
                        Dim encode As Encoding = System.Text.Encoding.UTF8
                        intStep = 120
                        Dim readStream As New StreamReader(receiveStream, encode)
                        intStep = 130
                        Dim content As String = readStream.ReadToEnd()
                        intStep = 140
                        ' Return runs the Finally first, so the response, and with it the stream,
                        ' is closed only after the body has been read.
                        Return content
                    Case HttpStatusCode.MovedPermanently, HttpStatusCode.Found
                        intStep = 160
                        ' Exceptions thrown in this Select are not WebException, so they skip the
                        ' inner Catch and are wrapped once by the outer one. Callers see "Unable
                        ' to execute URL." with the status message as InnerException.
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", response.StatusCode))
                    Case HttpStatusCode.NotFound
                        intStep = 180
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", response.StatusCode))
                    Case Else
                        intStep = 200
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", response.StatusCode))
                End Select
            Catch wex As WebException
                intStep = 220
                ' Web errors are wrapped twice, here and again by the outer Catch, so the original
                ' WebException sits two InnerException levels down.
                Throw New Exception("Unable to execute URL.", wex)
            Finally
                intStep = 240
                If (Not IsNothing(response)) Then
                    intStep = 250
                    response.Close()
                    intStep = 260
                End If
                intStep = 270
            End Try
        Catch ex As Exception
            intStep = 290
            Throw New Exception("Unable to execute URL.", ex)
        End Try
    End Function

    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim bAns As Boolean = False

        ' IsAvailable reports only whether some network connection is up, not whether a particular
        ' host can be reached.
        If My.Computer.Network.IsAvailable Then
            bAns = True
        Else
            bAns = False
        End If

        Return bAns
    End Function

End Module
