''' <summary>
''' Dialog that sets 0 for task, 1 for appointment or -1 on cancel. It then hides rather than
''' closes, so the caller can read intSelectedOption.
''' </summary>
Public Class frmChooseStatistics
    Public intSelectedOption As Integer

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        intSelectedOption = -1
        Me.Hide()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If optTask.Checked = True Then
            intSelectedOption = 0
        ElseIf optAppointment.Checked = True Then
            intSelectedOption = 1
        End If
        Me.Hide()
    End Sub
End Class
