Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' Listens on the named pipe the export process writes to (mFileHandling.subSendMessage): each
''' line is "message|"; the message is handed to mPipes.InterProcessMessages on the owner form's
''' thread. Runs on a background thread until the add-in ends.
''' </summary>
Public Module PipeServer

    Public pipeName As String = "PeldeNor.OSO"
    Public owner As Form

    Public Sub createPipeServer()
        Do
            Try
                Using server As New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances)
                    server.WaitForConnection()
                    Using sr As New StreamReader(server)
                        Dim strLine As String = sr.ReadLine()
                        Do While strLine IsNot Nothing
                            Dim strMessage As String = strLine
                            If strMessage.EndsWith("|") Then strMessage = strMessage.Substring(0, strMessage.Length - 1)
                            If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
                                owner.BeginInvoke(New Action(Of String)(AddressOf InterProcessMessages), strMessage)
                            Else
                                InterProcessMessages(strMessage)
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
