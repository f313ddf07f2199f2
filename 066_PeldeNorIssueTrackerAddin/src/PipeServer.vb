' Taken from the suite's add-ins (060/038 PipeServer.vb): this add-in's listener on its named pipe.
Imports System.IO
Imports System.IO.Pipes

''' <summary>
''' The add-in's listener on its named pipe (PeldeNor.TIT): each line the client, the admin, the
''' OLAP manager or the process writes (subSendMessage) is handed to mPipes.InterProcessMessages on
''' the thread of the owner form.
''' </summary>
Public Class PipeServer
    Public Shared pipeName As String = "PeldeNor.TIT"
    Public Shared owner As Form

    ''' <summary>
    ''' Accepts the programs one after another until the process ends (a background thread); each
    ''' connection is read on a thread of its own, so a program that keeps its end open holds no other.
    ''' </summary>
    Public Shared Sub createPipeServer()
        Do
            Try
                Dim pipe As New NamedPipeServerStream(pipeName, PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte)
                pipe.WaitForConnection()
                Dim objReader As New Threading.Thread(Sub() ReadMessages(pipe))
                objReader.IsBackground = True
                objReader.Start()
            Catch ex As Exception
                ' a pipe this platform cannot serve ends the listener; the add-in runs without it
                If TypeOf ex Is PlatformNotSupportedException OrElse TypeOf ex Is NotImplementedException Then Exit Do
                Threading.Thread.Sleep(500)
            End Try
        Loop
    End Sub

    ''' <summary>Hands each line of one connection on, until the program closes its end.</summary>
    Private Shared Sub ReadMessages(ByVal pipe As NamedPipeServerStream)
        Try
            Using sr As New StreamReader(pipe)
                Dim strLine As String = sr.ReadLine()
                While strLine IsNot Nothing
                    DeliverMessage(strLine)
                    strLine = sr.ReadLine()
                End While
            End Using
        Catch ex As Exception
            ' a broken connection ends only this reader
        Finally
            pipe.Dispose()
        End Try
    End Sub

    ''' <summary>Runs the message on the owner form's thread, or here when there is none.</summary>
    Public Shared Sub DeliverMessage(ByVal strMessage As String)
        If owner IsNot Nothing AndAlso owner.IsHandleCreated Then
            owner.Invoke(New Action(Of String)(AddressOf mPipes.InterProcessMessages), strMessage)
        Else
            mPipes.InterProcessMessages(strMessage)
        End If
    End Sub
End Class
