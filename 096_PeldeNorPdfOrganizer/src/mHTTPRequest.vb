' Fetches a URL and returns its body as text, and reports whether any network connection is up.
' ExecuteUrl switches the whole process to TLS 1.0–1.2 and creates the request with the caller's
' redirect and timeout choices. It returns the UTF-8 decoded body only for status 200. Any other
' status, and any failure creating or sending the request, comes out as an Exception with message
' "Unable to execute URL." wrapping the cause.
Imports System.Net
Imports System.Text

Public Module mHTTPRequest

    ''' <summary>
    ''' A timeout of -1 equals Timeout.Infinite, so by default the call waits indefinitely.
    ''' </summary>
    Public Function ExecuteUrl(fullUrl As String, Optional bAllowAutoRedirect As Boolean = True, Optional iTimeout As Integer = -1) As String
        Dim iLineCount As Integer = 10
        Dim request As HttpWebRequest = Nothing

        iLineCount = 20
        Dim response As HttpWebResponse = Nothing

        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
        iLineCount = 30
        Try
            iLineCount = 40
            ' Create returns a WebRequest that is cast to HttpWebRequest here, so a non-HTTP
            ' scheme fails at this point and reaches the outer Catch.
            request = System.Net.WebRequest.Create(fullUrl)
            iLineCount = 50
            request.AllowAutoRedirect = bAllowAutoRedirect
            iLineCount = 60
            request.Timeout = iTimeout
            iLineCount = 70
            Try
                iLineCount = 80
                response = request.GetResponse()
                iLineCount = 90
                Select Case response.StatusCode
                    Case HttpStatusCode.OK
                        iLineCount = 100
                        Dim responseStream As IO.Stream = response.GetResponseStream()
                        iLineCount = 110
                        Dim encode As Encoding = System.Text.Encoding.UTF8
                        iLineCount = 120
                        Dim readStream As New IO.StreamReader(responseStream, encode)
                        iLineCount = 130
                        Dim strContent As String = readStream.ReadToEnd()
                        iLineCount = 140

                        ' Returning inside the Try still runs the Finally, which closes the
                        ' response.
                        Return strContent
                    ' Reached when bAllowAutoRedirect is False, since the redirect response is
                    ' then returned instead of followed.
                    Case HttpStatusCode.MovedPermanently, HttpStatusCode.Redirect
                        iLineCount = 160
                        Throw New Exception($"Unable to read response content.  URL has moved. StatusCode={response.StatusCode}.")
                    Case HttpStatusCode.NotFound
                        iLineCount = 180
                        Throw New Exception($"Unable to read response content. URL not found. StatusCode={response.StatusCode}.")
                    Case Else
                        iLineCount = 200
                        Throw New Exception($"Unable to read response content. StatusCode={response.StatusCode}.")
                End Select
            Catch exWeb As WebException
                ' A WebException is wrapped here and again by the outer Catch, so it sits two
                ' InnerException levels down. Status-code exceptions are wrapped only once.
                iLineCount = 220
                Throw New Exception("Unable to execute URL.", exWeb)
            Finally
                iLineCount = 240
                If Not IsNothing(response) Then
                    iLineCount = 250
                    response.Close()
                    iLineCount = 260
                End If
                iLineCount = 270
            End Try
        Catch ex As Exception
            iLineCount = 290
            Throw New Exception("Unable to execute URL.", ex)
        End Try
    End Function

    'RETURN TRUE IF OUTSIDE NETWROK CONNTIVITY IS AVAILABLE
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim isConnectionAvailable As Boolean = False
        ' IsAvailable only tells whether some network connection is up; no outside host is
        ' contacted.
        If My.Computer.Network.IsAvailable = True Then isConnectionAvailable = True Else isConnectionAvailable = False
        Return isConnectionAvailable
    End Function

End Module
