' Fetches a URL with HttpWebRequest and returns the body as UTF-8 text. It also reports whether a
' network connection is present. ExecuteUrl returns a body only for status 200. Redirects,
' not-found and other statuses, and web failures, are raised as exceptions under "Unable to
' execute URL.", so callers must catch Exception. The response is closed in Finally on every path.
Imports System.IO
Imports System.Net
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Public Module mHTTPRequest


    Public Function ExecuteUrl(ByVal fullUrl As String, Optional ByVal bAllowAutoRedirect As Boolean = True, Optional ByVal iTimeout As Integer = -1) As String
        Dim stepNum As Integer = 1

        Dim httpWebResponse As HttpWebResponse = Nothing

        stepNum = 2
        stepNum = 3

        Try

            Dim request As HttpWebRequest = CType(HttpWebRequest.Create(fullUrl), HttpWebRequest)

            stepNum = 4
            request.AllowAutoRedirect = bAllowAutoRedirect
            stepNum = 5
            ' Timeout is in milliseconds; the default -1 means no time limit.
            request.Timeout = iTimeout

            Try

                stepNum = 6
                ' GetResponse raises WebException for error statuses. The Select below sees
                ' statuses returned without an exception, such as 301 or 302 when
                ' bAllowAutoRedirect is False.
                httpWebResponse = CType(request.GetResponse(), HttpWebResponse)

                stepNum = 7
                Select Case httpWebResponse.StatusCode
                    Case HttpStatusCode.OK
                        ' The resource request was successful and has been obtained.
                        stepNum = 8

                        Dim responseStream As Stream = httpWebResponse.GetResponseStream()

                        stepNum = 9
                        Dim encoding As Encoding = Encoding.UTF8

                        Dim sr As StreamReader = New StreamReader(responseStream, encoding)

                        stepNum = 10
                        Dim data As String = sr.ReadToEnd()

                        stepNum = 11
                        Return data

                    Case HttpStatusCode.MovedPermanently, HttpStatusCode.Found
                        stepNum = 13
                        Throw New Exception(String.Format("Unable to read response content.  URL has moved. StatusCode={0}.", httpWebResponse.StatusCode))

                    Case HttpStatusCode.NotFound
                        stepNum = 15
                        Throw New Exception(String.Format("Unable to read response content. URL not found. StatusCode={0}.", httpWebResponse.StatusCode))

                    Case Else
                        stepNum = 17
                        Throw New Exception(String.Format("Unable to read response content. StatusCode={0}.", httpWebResponse.StatusCode))

                End Select


            Catch ex As WebException
                stepNum = 19
                Throw New Exception("Unable to execute URL.", ex)
            Finally
                stepNum = 21
                If Not IsNothing(httpWebResponse) Then
                    stepNum = 22
                    httpWebResponse.Close()
                    stepNum = 23
                End If
                stepNum = 24

            End Try

        Catch ex As Exception
            stepNum = 26
            ' Everything is wrapped again here, so a WebException ends up two InnerException
            ' levels down, and a status exception ends up one level down.
            Throw New Exception("Unable to execute URL.", ex)

        End Try


    End Function

    Public Function IsOutsideNetworkAvailable() As Boolean

        Dim rtn As Boolean = False
        ' Only a local connection is checked; no outside host is contacted.
        If My.Computer.Network.IsAvailable = True Then
            rtn = True
        Else
            rtn = False
        End If

        Return rtn

    End Function

End Module
