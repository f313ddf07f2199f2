''' <summary>
''' Asks for the name under which a report is saved; strReportName is "" when cancelled.
''' </summary>
Public Class frmReportName
    Inherits System.Windows.Forms.Form

    Public strReportName As String = ""
    Friend WithEvents lblName As New Label With {.Location = New Point(12, 14), .AutoSize = True, .Text = "Report name:"}
    Friend WithEvents txtReport As New TextBox With {.Location = New Point(96, 11), .Size = New Size(250, 20)}
    Friend WithEvents cmdSave As New Button With {.Location = New Point(190, 42), .Size = New Size(75, 25), .Text = "Save"}
    Friend WithEvents cmdCancel As New Button With {.Location = New Point(271, 42), .Size = New Size(75, 25), .Text = "Cancel"}

    Public Sub New()
        Text = "Report Name"
        ClientSize = New Size(360, 78)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange(New Control() {lblName, txtReport, cmdSave, cmdCancel})
        AcceptButton = cmdSave : CancelButton = cmdCancel
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        strReportName = ""
        Me.Hide()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        strReportName = txtReport.Text
        If strReportName = "" Then
            MsgBox("Please enter a valid name", MsgBoxStyle.Information, "OLAP Statistics for Outlook")
        Else
            Me.Hide()
        End If
    End Sub
End Class
