' Copied from the SharePoint line's statistics (039).
''' <summary>
''' An empty strReportName after hiding means Cancel was pressed.
''' </summary>
Public Class frmReportName
    Public strReportName As String = ""
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        strReportName = ""
        Me.Hide()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        strReportName = txtReport.Text
        ' Only an empty name is refused.
        If strReportName = "" Then
            MsgBox("Please enter a valid name", vbInformation, "Team TimeSheet Statistics")
            Exit Sub
        End If
        Me.Hide()
    End Sub
End Class
