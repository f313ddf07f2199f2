Public Class frmReportName
    ''' <summary>
    ''' An empty string means cancelled or not yet saved.
    ''' </summary>
    Public strReportName As String = ""

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strReportName = ""
        Me.DialogResult = DialogResult.Cancel ' ends ShowDialog (Mono keeps a hidden modal form's loop running)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        strReportName = txtReport.Text
        ' No trimming is done, so a name of only spaces passes.
        If strReportName = "" Then
            ' The dialog stays open for another try.
            MsgBox("Please enter a valid name", MsgBoxStyle.Information, "Helpdesk Statistics")
        Else
            Me.DialogResult = DialogResult.OK ' ends ShowDialog (Mono keeps a hidden modal form's loop running)
        End If
    End Sub

    Private Sub frmReportName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub
End Class
