' Fetches a URL over HTTP(S) and returns the body as UTF-8 text, and reports whether any network
' connection is up. ExecuteUrl turns every failure into an Exception whose message is "Unable to
' execute URL.", with the underlying cause kept in InnerException. Only a 200 OK response produces
' a result.
Imports System.Net
Imports System.Net.Security
Imports System.Text
Public Module mHTTPRequest

    ''' <summary>
    ''' Executes the URL described by fullUrl and returns the result. 
    ''' </summary>
    ''' <param name="fullUrl"></param>
    ''' <param name="bAllowAutoRedirect">Set to true to allow automatic redirect to new URL.</param>
    ''' <param name="iTimeout">Timeout in milliseconds. -1 means an infinite timeout.  Maximum timeout is int.MaxValue (or 2147483647).</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String

10:
        Dim httpRequest As HttpWebRequest = Nothing
20:
        Dim httpResponse As HttpWebResponse = Nothing

        ' ServicePointManager settings are process-wide, so this TLS choice also applies to every
        ' later web request in the application, not just this one.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12
30:
        Try
40:
            httpRequest = CType(WebRequest.Create(fullUrl), HttpWebRequest)
50:
            httpRequest.AllowAutoRedirect = bAllowAutoRedirect
60:
            ' The default -1 equals Timeout.Infinite, so the call waits for the server with no
            ' time limit.
            httpRequest.Timeout = iTimeout
70:
            Try
80:
                ' Error statuses such as 404 usually surface here as a WebException caught below,
                ' rather than reaching the status cases; Moved and Redirect come back only when
                ' automatic redirect is off.
                httpResponse = CType(httpRequest.GetResponse(), HttpWebResponse)
90:
                Select Case httpResponse.StatusCode
                    Case HttpStatusCode.OK
100:
                        Dim responseStream As System.IO.Stream = Nothing
                        responseStream = httpResponse.GetResponseStream()
110:
                        Dim streamEncoding As Encoding = Encoding.UTF8
120:
                        Dim readStream As IO.StreamReader = New IO.StreamReader(responseStream, streamEncoding)
130:
                        Dim strResponse As String = readStream.ReadToEnd()
140:
                        ' Returning inside the Try still runs the Finally block, so the response
                        ' is closed after the body is read.
                        Return strResponse
                    Case HttpStatusCode.Moved, HttpStatusCode.Redirect 'URL Moved
160:
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", httpResponse.StatusCode))
                    Case HttpStatusCode.NotFound
180:
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", httpResponse.StatusCode))
                    Case Else
200:
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", httpResponse.StatusCode))
                End Select
            Catch ex As WebException
220:
                ' A WebException is wrapped here and then wrapped again by the outer Catch, giving
                ' two "Unable to execute URL." layers above it; an exception thrown for a status
                ' code is wrapped only once.
                Throw New Exception("Unable to execute URL.", ex)
            Finally
240:
                If Not IsNothing(httpResponse) Then
250:
                    httpResponse.Close()
260:
                End If
270:
            End Try
        Catch ex As Exception
290:
            Throw New Exception("Unable to execute URL.", ex)
        End Try
    End Function


    Public Function IsOutsideNetworkAvailable() As Boolean

        ' Create variable and set to false (i.e. network not available).
        Dim bolOutsideNetworkAvailable As Boolean = False

        ' Reports only whether a network connection is up; no outside host is contacted, so a
        ' local network without internet access still returns True.
        If My.Computer.Network.IsAvailable Then
            ' Network appears to be available.
            bolOutsideNetworkAvailable = True

        Else
            bolOutsideNetworkAvailable = False

        End If
        Return bolOutsideNetworkAvailable
    End Function
End Module
