' Copied from the Personal line's add-in (038): the client add-in's pipe listener.
Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' The add-in's listener on its named pipe (PeldeNor.TTOC): each line the Manager or the Client
''' writes (subSendMessage) is handed to mMain.InterProcessMessages on the thread of the owner form.
''' </summary>
Public Class PipeServer
    Public Shared pipeName As String = "PeldeNor.TTOC"
    Public Shared owner As Form

    ''' <summary>
    ''' Serves one client after another until the process ends (a background thread). The next
    ''' instance listens before a client's lines are handled, so a client that writes meanwhile
    ''' (the Client's second line, another program's reply) is served next instead of dropped.
    ''' </summary>
    Public Shared Sub createPipeServer()
        Dim pipe As NamedPipeServerStream = Nothing
        Do
            Try
                If pipe Is Nothing Then pipe = New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte)
                pipe.WaitForConnection()
                Dim pipeNext As New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte)
                Using sr As New StreamReader(pipe)
                    pipe = pipeNext
                    Dim strLine As String = sr.ReadLine()
                    While strLine IsNot Nothing
                        DeliverMessage(strLine)
                        strLine = sr.ReadLine()
                    End While
                End Using
            Catch ex As Exception
                ' a pipe this platform cannot serve ends the listener; the add-in runs without it
                If TypeOf ex Is PlatformNotSupportedException OrElse TypeOf ex Is NotImplementedException Then Exit Do
                If pipe IsNot Nothing Then pipe.Dispose()
                pipe = Nothing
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
