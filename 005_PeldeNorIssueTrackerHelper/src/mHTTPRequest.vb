' Fetches a URL over HTTP or HTTPS and returns the body as UTF-8 text, and reports whether a
' network connection is present. ExecuteUrl turns each non-OK status and any WebException into an
' Exception, and the outer catch wraps that under "Unable to execute URL.", so callers find the
' cause through InnerException.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.VisualBasic

Public Module mHTTPRequest

    ''' <summary>
    ''' The default iTimeout of -1 makes the request wait without limit. With bAllowAutoRedirect
    ''' False, 301 and 302 responses reach the Select below instead of being followed.
    ''' </summary>
    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Int32 = -1) As String
10:     Dim objWebRequest As HttpWebRequest = Nothing
20:     Dim objWebResponse As HttpWebResponse = Nothing

        ' Sets the process-wide protocol set before each call so servers using TLS 1.0, 1.1 or 1.2
        ' can be reached; this also affects other requests in the process.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls12

30:     Try
40:         objWebRequest = WebRequest.Create(fullUrl)
50:         objWebRequest.AllowAutoRedirect = bAllowAutoRedirect
60:         objWebRequest.Timeout = iTimeout
70:         Try
80:             objWebResponse = objWebRequest.GetResponse
90:             Select Case objWebResponse.StatusCode
                    Case HttpStatusCode.OK
100:                    Dim responseStream As Stream = objWebResponse.GetResponseStream()
110:                    Dim textEncoding As Encoding = Encoding.UTF8
120:                    Dim reader As StreamReader = New StreamReader(responseStream, textEncoding)

130:                    Dim strResponse As String = reader.ReadToEnd
140:                    Return strResponse
                    ' Only reached when automatic redirects are turned off.
                    Case HttpStatusCode.MovedPermanently, HttpStatusCode.Found
160:                    Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", _
                                                          objWebResponse.StatusCode))

                    Case HttpStatusCode.NotFound
180:                    Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", _
                                                          objWebResponse.StatusCode))
                    Case Else
200:                    Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", _
                                                          objWebResponse.StatusCode))
                End Select

            Catch objWebException As WebException
220:            Throw New Exception("Unable to execute URL.", objWebException)
            Finally
240:            If Not IsNothing(objWebResponse) Then
250:                objWebResponse.Close()
260:            End If
270:        End Try

        Catch objException As Exception
290:        Throw New Exception("Unable to execute URL.", objException)
        End Try
    End Function


    ''' <summary>
    ''' Relies only on My.Computer.Network.IsAvailable, so it reports whether a network connection
    ''' is up and never contacts an outside host.
    ''' </summary>
    Public Function IsOutsideNetworkAvailable() As Boolean
        Dim bolReturnValue As Boolean = False

        If My.Computer.Network.IsAvailable Then
            bolReturnValue = True
        Else
            bolReturnValue = False
        End If
        Return bolReturnValue
    End Function
End Module
