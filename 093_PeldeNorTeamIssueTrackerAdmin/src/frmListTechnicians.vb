Imports FarPoint.Win.Spread

''' <summary>
''' Section 10 of the admin: the team's technicians (name, e-mail, rate, mobile, supervisors,
''' SharePoint login and ID) in a grid; Save writes them to the team settings (strTPS7).
''' </summary>
Public Class frmListTechnicians
    Inherits Form

    Friend WithEvents fps As FpSpread
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button

    Public Sub New()
        fps = New FpSpread With {.Name = "fps", .Dock = DockStyle.Fill}
        fps.ActiveSheet.ColumnCount = 8
        fps.ActiveSheet.RowCount = 100
        cmdSave = New Button With {.Name = "cmdSave", .Text = "Save"}
        cmdExit = New Button With {.Name = "cmdExit", .Text = "Exit"}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {cmdExit, cmdSave})
        Me.Controls.Add(fps)
        Me.Controls.Add(pnlButtons)
        Me.Text = "Technicians"
        Me.Size = New Size(760, 420)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmListTechnicians_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrHandler
20:     If objTeamSettings.dicTechnicians.dicList.Count > 0 Then fps.ActiveSheet.SetArray(0, 0, objTeamSettings.dicTechnicians.ToArray())
        Exit Sub
ErrHandler:
30:     Call subGlobalErrorHandler(Err, Erl(), "frmListTechnicians.Load", "")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo ErrHandler
20:     objTeamSettings.dicTechnicians.ToObject(fps)
30:     objTeamSettings.SaveGlobalSettings(enGlobalSettings.Technicians)
40:     Me.Close()
        Exit Sub
ErrHandler:
50:     Call subGlobalErrorHandler(Err, Erl(), "frmListTechnicians.cmdSave_Click", "")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
