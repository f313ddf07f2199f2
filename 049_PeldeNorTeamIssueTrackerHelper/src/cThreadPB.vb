' Makes the assigned progress bar visible on a new background thread; pb must be set before Start.
Imports System.Threading
Imports AMTWebEditNET
Public Class cThreadPB
    Private m_Thread As Thread
    Public pb As ProgBarPlus


    Public Sub Start()
        m_Thread = New Thread(New ThreadStart(AddressOf ThreadStart))
        m_Thread.Start()
    End Sub

    Private Sub ThreadStart()
        pb.Visible = True
    End Sub
End Class
