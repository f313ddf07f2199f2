' Starts a separate thread whose only work is making the assigned progress bar visible.
Imports System.Threading

Public Class cThreadPB
Private m_Thread As Thread
Public pb As AMTWebEditNET.ProgBarPlus

Public Sub Start()
    m_Thread = New Thread(AddressOf ThreadStart)
    m_Thread.Start()
End Sub

Private Sub ThreadStart()
    pb.Visible = True
End Sub
End Class
