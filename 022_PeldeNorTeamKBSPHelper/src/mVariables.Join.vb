''' <summary>
''' The team KB keeps its own copies of the session state (settings site, team settings, UI state,
''' list in use) that the team tracker's dialogs (049: mapping, list chooser, admin forms) read from
''' their own module; the programs hand theirs over before opening such a dialog.
''' </summary>
Partial Public Module mVariables

    Public Sub ShareSettingsWithTeamHelper()
        On Error GoTo L0
10:     PeldeNor.TeamIssueTrackerHelper.mVariables.objTeamSettings = objTeamSettings
20:     PeldeNor.TeamIssueTrackerHelper.mVariables.objUISettings = objUISettings
30:     PeldeNor.TeamIssueTrackerHelper.mVariables.objSelectedConfigureList = objSelectedConfigureList
40:     PeldeNor.TeamIssueTrackerHelper.mVariables.objSharePoint = objSharePoint
50:     PeldeNor.TeamIssueTrackerHelper.mVariables.blnAddinMode = blnAddinMode
60:     PeldeNor.TeamIssueTrackerHelper.mVariables.blnValidSession = blnValidSession
70:     PeldeNor.TeamIssueTrackerHelper.mVariables.SelectedKey = SelectedKey
80:     If objMySettings IsNot Nothing Then
90:         If PeldeNor.TeamIssueTrackerHelper.mVariables.objMySettings Is Nothing Then PeldeNor.TeamIssueTrackerHelper.mVariables.objMySettings = New PeldeNor.TeamIssueTrackerHelper.cMySettings
100:        With PeldeNor.TeamIssueTrackerHelper.mVariables.objMySettings
110:            .SharePointSettingsSiteURL = objMySettings.SharePointSettingsSiteURL
120:            .SettingsListGUID = objMySettings.SettingsListGUID
130:            .SettingsItemID = objMySettings.SettingsItemID
140:        End With
150:    End If
        Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "mVariables.ShareSettingsWithTeamHelper", "")
    End Sub

End Module
