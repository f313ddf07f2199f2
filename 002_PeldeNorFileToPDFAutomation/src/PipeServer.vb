Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' The service's end of the named pipe that the converter (069) writes to: each connection brings
''' one message line ending in "|" (UPDATE_SETTINGS, SHUTDOWN or a text to show), handed to
''' InterProcessMessagesAgent on the owner form's thread.
''' </summary>
Public Class PipeServer

    Public Shared pipeName As String = "PeldeNor.FPW"
    Public Shared owner As Form

    ''' <summary>Serves the pipe until the process ends (it runs on a background thread).</summary>
    Public Shared Sub createPipeServer()
        Do
            Try
                Using objServer As New NamedPipeServerStream(pipeName, PipeDirection.In, 1)
                    objServer.WaitForConnection()
                    Dim strMessage As String
                    Using objReader As New StreamReader(objServer)
                        strMessage = objReader.ReadToEnd()
                    End Using
                    strMessage = Trim(Replace(Replace(strMessage, vbCr, ""), vbLf, ""))
                    If strMessage.EndsWith("|") Then strMessage = strMessage.Substring(0, strMessage.Length - 1)
                    If strMessage <> "" Then Deliver(strMessage)
                End Using
            Catch ex As IOException
                ' A broken connection is dropped; the next one is served.
            End Try
        Loop
    End Sub

    Private Shared Sub Deliver(ByVal strMessage As String)
        If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
            owner.BeginInvoke(New Action(Of String)(AddressOf InterProcessMessagesAgent), strMessage)
        Else
            InterProcessMessagesAgent(strMessage)
        End If
    End Sub

End Class
