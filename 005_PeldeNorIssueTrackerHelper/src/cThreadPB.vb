''' <summary>
''' Start launches a new thread whose only work is setting pb visible, so pb must be assigned before
''' calling Start.
''' </summary>
Public Class cThreadPB
    Private m_Thread As System.Threading.Thread
    Public pb As AMTWebEditNET.ProgBarPlus
    Public Sub Start()
        m_Thread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf Me.ThreadStart))
        m_Thread.Start()
    End Sub
    Private Sub ThreadStart()
        pb.Visible = True
    End Sub
End Class
