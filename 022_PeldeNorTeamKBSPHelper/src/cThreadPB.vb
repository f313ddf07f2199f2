' Starts a background thread that makes the ProgBarPlus in pb visible.
Imports System.Threading
Imports ELREVANWebEditNET

Public Class cThreadPB
    Private m_Thread As Thread
    ''' <summary>
    ''' Must be assigned before Start, because the new thread reads it.
    ''' </summary>
    Public pb As ProgBarPlus

    Public Sub Start()

        ' Start a new thread.
        m_Thread = New Thread(AddressOf ThreadStart)
        m_Thread.Start()
    End Sub
    Private Sub ThreadStart()
        pb.Visible = True
    End Sub

End Class
