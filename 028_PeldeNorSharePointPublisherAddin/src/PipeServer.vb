Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' Listens on the named pipe the publisher programs write to (mCommonCodes.subSendMessage): each
''' line "message|" is handed to mPipes.InterProcessMessages on the owner form's thread. Runs on a
''' background thread until the add-in ends.
''' </summary>
Public Module PipeServer

    Public pipeName As String = PIPE_NAME
    Public owner As Form

    Public Sub createPipeServer()
        Do
            Try
                Using server As New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances)
                    server.WaitForConnection()
                    Using sr As New StreamReader(server)
                        Dim strLine As String = sr.ReadLine()
                        Do While strLine IsNot Nothing
                            If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
                                owner.BeginInvoke(New Action(Of String)(AddressOf InterProcessMessages), strLine)
                            Else
                                InterProcessMessages(strLine)
                            End If
                            strLine = sr.ReadLine()
                        Loop
                    End Using
                End Using
            Catch ex As Exception
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

End Module
