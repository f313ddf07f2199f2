''' <summary>
''' The client's settings data source dialog (as the admin's section 0): the settings data source (the site of the team settings list), edited
''' in ucSettingsData; Save keeps it (objMySettings) and syncs the team settings, Exit leaves it.
''' </summary>
Public Class frmManagerSettings
    Inherits Form

    Public objControl As ucSettingsData
    Public IsSaved As Boolean
    Friend WithEvents cmdSave As Button
    Friend WithEvents cmdExit As Button

    Public Sub New()
        objControl = New ucSettingsData With {.Name = "DataSettings", .Dock = DockStyle.Fill}
        cmdSave = New Button With {.Name = "cmdSave", .Width = 90}
        cmdExit = New Button With {.Name = "cmdExit", .Width = 90}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 36}
        pnlButtons.Controls.AddRange(New Control() {cmdExit, cmdSave})
        Me.Controls.Add(objControl)
        Me.Controls.Add(pnlButtons)
        Me.Width = 630
        Me.Height = 496
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub frmManagerSettings_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
10:     On Error GoTo ErrHandler
20:     cmdSave.Text = mLanguages.LANG_SAVE
30:     cmdExit.Text = mLanguages.LANG_EXIT
40:     Me.Text = mLanguages.LANG_TEAM_SETTINGS & " : " & mLanguages.LANG_GLOBAL_SETTINGS_REPOSITORY
        Exit Sub
ErrHandler:
50:     Call subGlobalErrorHandler(Err, Erl(), "fManagerSettings.Load", "")
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        If objControl.SaveGlobalSettings() = True Then
            IsSaved = True
            Me.Hide()
        End If
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdExit.Click
        IsSaved = False
        Me.Hide()
    End Sub
End Class
