Imports FarPoint.Win.Spread

''' <summary>
''' Section 15 of the admin: the callers' companies (company, rate, technicians, SLA, mail domain)
''' in a grid; Save writes them to the team settings (strTPS12).
''' </summary>
Public Class frmCompanies
    Inherits Form

    Friend WithEvents fps As FpSpread
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button

    Public Sub New()
        fps = New FpSpread With {.Name = "fps", .Dock = DockStyle.Fill}
        fps.ActiveSheet.ColumnCount = 5
        fps.ActiveSheet.RowCount = 100
        cmdSave = New Button With {.Name = "cmdSave", .Text = "Save"}
        cmdExit = New Button With {.Name = "cmdExit", .Text = "Exit"}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {cmdExit, cmdSave})
        Me.Controls.Add(fps)
        Me.Controls.Add(pnlButtons)
        Me.Text = "Companies"
        Me.Size = New Size(640, 400)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>Rows in the order FromArray reads them: company, rate, technicians, SLA, domain.</summary>
    Private Sub frmCompanies_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrHandler
        Dim intRow As Integer = 0
20:     For Each objCompany As cCompany In objTeamSettings.dicCompanies.dicList.Values
30:         fps.ActiveSheet.SetText(intRow, 0, objCompany.Company)
40:         fps.ActiveSheet.SetText(intRow, 1, CStr(objCompany.Rate))
50:         fps.ActiveSheet.SetText(intRow, 2, objCompany.Technicians)
60:         fps.ActiveSheet.SetText(intRow, 3, objCompany.SLA)
70:         fps.ActiveSheet.SetText(intRow, 4, objCompany.Domain)
80:         intRow += 1
90:     Next
        Exit Sub
ErrHandler:
100:    Call subGlobalErrorHandler(Err, Erl(), "frmCompanies.Load", "")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
10:     On Error GoTo ErrHandler
        Dim intRows As Integer = Math.Max(fps.ActiveSheet.NonEmptyRowCount, 1)
        Dim varArray(intRows - 1, 4) As Object
20:     For r As Integer = 0 To intRows - 1
30:         For c As Integer = 0 To 4
40:             varArray(r, c) = fps.ActiveSheet.GetText(r, c)
50:         Next
60:     Next
70:     objTeamSettings.dicCompanies.FromArray(varArray)
80:     objTeamSettings.SaveGlobalSettings(enGlobalSettings.Companies)
90:     Me.Close()
        Exit Sub
ErrHandler:
100:    Call subGlobalErrorHandler(Err, Erl(), "frmCompanies.cmdSave_Click", "")
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
End Class
