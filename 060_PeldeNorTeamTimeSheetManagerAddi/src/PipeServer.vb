' Copied from the Personal line's add-in (038): the Manager add-in's pipe listener.
Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' The add-in's listener on its named pipe (PeldeNor.TTOM): each line the Manager or the Client
''' writes (subSendMessage) is handed to mMain.InterProcessMessages on the thread of the owner form.
''' </summary>
Public Class PipeServer
    Public Shared pipeName As String = "PeldeNor.TTOM"
    Public Shared owner As Form

    ''' <summary>Serves one client after another until the process ends (a background thread).</summary>
    Public Shared Sub createPipeServer()
        Do
            Try
                Using pipe As New NamedPipeServerStream(pipeName, PipeDirection.In, 1, PipeTransmissionMode.Byte)
                    pipe.WaitForConnection()
                    Using sr As New StreamReader(pipe)
                        Dim strLine As String = sr.ReadLine()
                        While strLine IsNot Nothing
                            DeliverMessage(strLine)
                            strLine = sr.ReadLine()
                        End While
                    End Using
                End Using
            Catch ex As Exception
                ' a pipe this platform cannot serve ends the listener; the add-in runs without it
                If TypeOf ex Is PlatformNotSupportedException OrElse TypeOf ex Is NotImplementedException Then Exit Do
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    ''' <summary>Runs the message on the owner form's thread, or here when there is none.</summary>
    Public Shared Sub DeliverMessage(ByVal strMessage As String)
        If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
            owner.Invoke(New Action(Of String)(AddressOf mMain.InterProcessMessages), strMessage)
        Else
            mMain.InterProcessMessages(strMessage)
        End If
    End Sub
End Class
