' Copied from the SharePoint line's manager forms (021) and joined to the database line's library (010).
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommon.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommon.mCommonCodes

Public Class ucAutomaticUpgrade
    ''' <summary>
    ''' Loads the upgrade choice, notification flag and folder path from the general settings. If
    ''' the stored choice matches no option, no option is checked and the path controls stay
    ''' disabled.
    ''' </summary>
    Public Sub subGetSettings()
10:
        On Error GoTo ErrorHandler

20:
        Dim objGeneralSettings As cGeneralSettings = objGlobalSettings.GeneralSettings

30:
        ' This key string must stay identical to the one used in SaveGlobalSettings, or the saved
        ' choice is never read back.
        Dim intUpgradeChoice As Integer = objGeneralSettings.GetValue("tpoUpgradeChoice""", vbInteger)

40:
        ' Disable first so that only the network share choice turns the path controls back on.
        Call EnableAll(False)

50:
        If intUpgradeChoice = eUpgradeChoices.Upgrade_None Then
60:
            optNone.Checked = True
70:
        ElseIf (intUpgradeChoice = eUpgradeChoices.Upgrade_Site) Then
80:
            optAMTSite.Checked = True
90:
        ElseIf (intUpgradeChoice = eUpgradeChoices.Upgrade_Share) Then
100:
            optNetworkShare.Checked = True

            'Enable UNC path controls.
110:
            Call EnableAll(True)
120:
        End If

130:
        ' The stored integer becomes a Boolean here, so any nonzero value checks the box.
        chkDisplayMessageToMemberOnNewVersionAvailiability.Checked = objGeneralSettings.GetValue("tpoDisplayMessageToMemberOnNewVersionAvailiability", vbInteger)

140:
        txtUNCPath.Text = objGeneralSettings.GetValue("tpoUpgradeFoderPath", vbString)

150:
        objGeneralSettings = Nothing

160:
        Exit Sub
ErrorHandler:
170:
        Call subGlobalErrorHandler(Err, Erl(), "AutomaticUpgrade.subGetSettings", "")
    End Sub

    ''' <summary>
    ''' The notification checkbox is toggled here too, so it can only be edited while network share
    ''' is chosen.
    ''' </summary>
    Public Sub EnableAll(ByVal blnEnable As Boolean)
10:
        On Error GoTo ErrorHandler

20:
        txtUNCPath.Enabled = blnEnable
30:
        cmdBrowseUNCPath.Enabled = blnEnable
40:
        chkDisplayMessageToMemberOnNewVersionAvailiability.Enabled = blnEnable

50:
        Exit Sub
ErrorHandler:
60:
        Call subGlobalErrorHandler(Err, Erl(), "Upgrade.EnableAll", "")
    End Sub

    ''' <summary>
    ''' Returns False and saves nothing when network share is chosen with a blank or whitespace-only
    ''' path.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:
        On Error GoTo ErrorHandler

20:
        Dim intChoice As Integer

30:
        If optNone.Checked Then
40:
            intChoice = eUpgradeChoices.Upgrade_None
50:
        ElseIf optAMTSite.Checked Then
60:
            intChoice = eUpgradeChoices.Upgrade_Site
70:
        ElseIf optNetworkShare.Checked Then
80:
            intChoice = eUpgradeChoices.Upgrade_Share
90:
        End If

100:
        If intChoice = eUpgradeChoices.Upgrade_Share Then
110:
            If Trim(txtUNCPath.Text) = "" Then
120:
                Call subSendMessage("Please specify a network folder path where the Team TimeSheet Client setup is located", False)
130:
                SaveGlobalSettings = False
140:
                Exit Function
            End If
160:
        End If

170:
        Dim objGeneralSettings As cGeneralSettings = objGlobalSettings.GeneralSettings

180:
        objGeneralSettings.SetValue("tpoUpgradeChoice""", intChoice)

190:
        ' CInt(True) is -1 in VB, so this stores -1 or 0.
        objGeneralSettings.SetValue("tpoDisplayMessageToMemberOnNewVersionAvailiability", CInt(chkDisplayMessageToMemberOnNewVersionAvailiability.Checked))

200:
        objGeneralSettings.SetValue("tpoUpgradeFoderPath", txtUNCPath.Text)

210:
        objGeneralSettings = Nothing
        ' Only the Upgrade section is written, after all three values are set.
        objGlobalSettings.SaveGlobalSettings(eAdminSections.Upgrade)

220:
        SaveGlobalSettings = True

230:
        Exit Function
ErrorHandler:
240:
        Call subGlobalErrorHandler(Err, Erl(), "AutomaticUpgrade.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Returns "" on cancel, which the click handler treats as no change.
    ''' </summary>
    Public Function BrowseForFolderPath() As String
        BrowseForFolderPath = ""

        With BrowseFolderDialog
            .ShowNewFolderButton = True

            Dim strResult As DialogResult
            strResult = .ShowDialog()
            If (strResult = DialogResult.OK Or strResult = DialogResult.Yes) Then
                BrowseForFolderPath = .SelectedPath
            End If
        End With
    End Function

    Private Sub cmdBrowseUNCPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseUNCPath.Click
10:

20:
        On Error GoTo ErrorHandler

30:
        Dim strFilePath As String = BrowseForFolderPath()

40:
        If (strFilePath <> "") Then
50:
            txtUNCPath.Text = strFilePath
60:
        End If

70:
        Exit Sub
ErrorHandler:
80:
        Call subGlobalErrorHandler(Err, Erl(), "AutomaticUpgrade.cmdBrowseUNCPath.Click", "")
    End Sub

    Private Sub ucAutomaticUpgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:
        ' Errors are cleared here so the panel still opens with whatever settings did load.
        On Error Resume Next

20:
        Call subGetSettings()
30:
        Call Err.Clear()
    End Sub

    Private Sub optNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNone.CheckedChanged
        If optNone.Checked Then
            Call EnableAll(False)
        End If
    End Sub

    Private Sub optAMTSite_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAMTSite.CheckedChanged
        If optAMTSite.Checked Then
            Call EnableAll(False)
        End If
    End Sub

    Private Sub optNetworkShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNetworkShare.CheckedChanged
        ' This runs on uncheck as well as check. The other two handlers disable the controls when
        ' their option becomes checked.
        Call EnableAll(True)
    End Sub

End Class
