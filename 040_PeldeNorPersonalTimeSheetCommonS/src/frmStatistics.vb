' Asks whether statistics cover appointments or tasks. Each button sets blnProceedStatistics and
' blnAppointmentMode globally, then closes. The caller must read these flags after the form
' closes; closing any other way leaves them unchanged.
Partial Public Class frmStatistics

    Private Sub cmdAppointments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAppointments.Click
        mGlobalVariables.blnProceedStatistics = True
        mGlobalVariables.blnAppointmentMode = True
        Me.Close()
    End Sub

    Private Sub cmdTask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTask.Click
        mGlobalVariables.blnProceedStatistics = True
        mGlobalVariables.blnAppointmentMode = False
        Me.Close()
    End Sub

    Private Sub frmStatistics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub
End Class
