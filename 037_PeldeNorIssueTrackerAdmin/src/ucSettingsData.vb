''' <summary>
''' A user control for choosing the SharePoint site whose TeamIssueTrackerSettings list supplies
''' team settings. The chosen site URL and list GUID are held in two fields. GetSettings fills them
''' from objMySettings when the control loads. Browse and Reset change them, Test and Export read
''' them, and SaveGlobalSettings writes them back and triggers a sync. Each handler sends its
''' errors, with the numbered label from Erl, to subGlobalErrorHandler.
''' </summary>
Public Class ucSettingsData
    ''' <summary>
    ''' This is the pending site URL, which can differ from the stored one until SaveGlobalSettings
    ''' runs. An empty value after Reset means the data source should be cleared.
    ''' </summary>
    Dim SettingsURL As String
    ''' <summary>
    ''' The list GUID is picked together with the URL. It is written only when the URL itself
    ''' changed.
    ''' </summary>
    Dim SettingsListGUID As String

    ''' <summary>
    ''' Shows the site URL, passed through fncClearEndSlash, followed by
    ''' "/Lists/TeamIssueTrackerSettings". A blank or whitespace URL leaves the textbox untouched,
    ''' so Reset clears the textbox itself.
    ''' </summary>
    Sub DisplayFriendlySettingsURL()
10:     On Error GoTo L0
20:     If Trim(SettingsURL) <> "" Then
30:         txtSharePointListSource.Text = IssueTrackerHelper.mCommonCodes.fncClearEndSlash(SettingsURL) & "/Lists/TeamIssueTrackerSettings"
40:     End If
50:     Exit Sub
L0:
60:     IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "Addin.DisplayFriendlySettingsURL", "")
    End Sub

    ''' <summary>
    ''' Sets captions from the language strings, then reloads both fields from stored settings. Any
    ''' unpicked or unsaved choice is discarded, and Browse relies on this before opening the
    ''' picker.
    ''' </summary>
    Public Sub GetSettings()
10:     On Error GoTo L0
20:     lblSettingsDataSourceHeading.Text = IssueTrackerHelper.mLanguages.LANG_ADMIN_SETTINGS_DATA_SOURCE
30:     lblSPSettingsListLocation.Text = IssueTrackerHelper.mLanguages.LANG_lblSPSettingsListLocation
40:     Me.cmdExportURLToFile.Text = IssueTrackerHelper.mLanguages.LANG_cmdExportURLToFile
50:     Me.cmdTest.Text = IssueTrackerHelper.mLanguages.LANG_cmdTest
60:     lblImportantInfoAdminDesc.Text = IssueTrackerHelper.mLanguages.LANG_lblImportantInfoAdminDesc
70:     Me.cmdReset.Text = IssueTrackerHelper.mLanguages.LANG_RESET
80:     Me.cmdBrowse.Text = IssueTrackerHelper.mLanguages.LANG_BROWSE
90:     SettingsURL = IssueTrackerHelper.mVariables.objMySettings.SharePointSettingsSiteURL
100:    SettingsListGUID = IssueTrackerHelper.mVariables.objMySettings.SettingsListGUID
110:    Call DisplayFriendlySettingsURL()
120:    Exit Sub
' The Erl value lets the handler report which numbered step failed.
L0:
130:    Call IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")

    End Sub
    ''' <summary>
    ''' Compares trimmed, upper-cased URLs, so "Site/A" and " site/a" count as equal and nothing is
    ''' saved. A stored value with a trailing slash still differs from one without. When the URL is
    ''' changed and non-empty, the method stores the URL and GUID and makes sure objTeamSettings
    ''' exists before saving and syncing. It then broadcasts message "1". When the URL is empty, it
    ''' deletes the root key: directly if nothing was stored, otherwise only after a Yes. Every path
    ''' without an error returns True, including a No answer.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     If Trim(UCase(SettingsURL)) <> Trim(UCase(IssueTrackerHelper.mVariables.objMySettings.SharePointSettingsSiteURL)) And SettingsURL <> "" Then
30:         IssueTrackerHelper.mVariables.objMySettings.SharePointSettingsSiteURL = SettingsURL
40:         IssueTrackerHelper.mVariables.objMySettings.SettingsListGUID = SettingsListGUID
50:         If IssueTrackerHelper.mVariables.objTeamSettings Is Nothing Then IssueTrackerHelper.mVariables.objTeamSettings = New IssueTrackerHelper.cTeamSettings
60:         IssueTrackerHelper.mVariables.objMySettings.SaveSettings()
70:         IssueTrackerHelper.mCommonCodes.SyncTeamSettingsFromSharePointList()
80:         IssueTrackerHelper.mCommonCodes.subSendMessage(CStr(1))
90:         SaveGlobalSettings = True
100:    Else
110:        If SettingsURL = "" Then
120:            Dim actionResult As Microsoft.VisualBasic.MsgBoxResult = MsgBoxResult.Yes
130:            If IssueTrackerHelper.mVariables.objMySettings.SharePointSettingsSiteURL <> "" Then
140:                actionResult = MsgBox(Replace(IssueTrackerHelper.mLanguages.LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", IssueTrackerHelper.mCommonCodes.fncClearEndSlash(IssueTrackerHelper.mVariables.objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamIssueTrackerSettings"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "PeldeNor Issue Tracker Admin Process")
150:            End If
160:            If actionResult = MsgBoxResult.Yes Then
170:                IssueTrackerHelper.mCommonCodes.DeleteRootKey()
180:            End If
190:        End If
200:        SaveGlobalSettings = True
210:    End If
220:    Exit Function
' Reaching this handler leaves the return value at its default False.
L0:
230:    Call IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")
    End Function

    ''' <summary>
    ''' Loading the control shows the stored data source straight away.
    ''' </summary>
    Private Sub ucSettingsData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSettings()
    End Sub

    ''' <summary>
    ''' Writes the pending site URL, without the list path, to a .settingURL file. An existing file
    ''' is deleted first under Resume Next. If that deletion raises an error, nothing is written and
    ''' no message appears.
    ''' </summary>
    Private Sub cmdExportURLToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportURLToFile.Click
10:     On Error GoTo L0
20:     Dim myFilename As String
30:     SaveFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
40:     If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
50:         myFilename = SaveFileDialog1.FileName
60:         If myFilename <> "" Then
70:             If My.Computer.FileSystem.FileExists(myFilename) Then
80:                 On Error Resume Next
90:                 My.Computer.FileSystem.DeleteFile(myFilename)
100:                If Err.Number = 0 Then
110:                    My.Computer.FileSystem.WriteAllText(myFilename, SettingsURL, False)
120:                End If
                Else
                    ' A new file is written under the L0 handler, because Resume Next was set only
                    ' in the other branch.
                    My.Computer.FileSystem.WriteAllText(myFilename, SettingsURL, False)
130:            End If
140:        End If
150:    End If
160:    Exit Sub
L0:
170:    IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "SettingsData.cmdExportURLToFile_Click", "")
    End Sub

    ''' <summary>
    ''' Builds a new connection into the shared objSettingsDataSharePoint, replacing any earlier
    ''' one. It uses the pending URL, so a site can be tested before saving. On failure, an empty
    ''' textbox selects the "enter a URL" prompt instead of the failure message.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
10:     On Error GoTo L0
20:     IssueTrackerHelper.mVariables.objSettingsDataSharePoint = New IssueTrackerHelper.cSharePointConnection(SettingsURL, "TeamIssueTrackerSettings", "")
40:     IssueTrackerHelper.mVariables.objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     If IssueTrackerHelper.mVariables.objSettingsDataSharePoint.SettingsListExists() Then
60:         lblWarning.Text = Replace(IssueTrackerHelper.mLanguages.LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
70:     Else
80:         If txtSharePointListSource.Text <> "" Then
90:             lblWarning.Text = Replace(IssueTrackerHelper.mLanguages.LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
100:        Else
110:            lblWarning.Text = IssueTrackerHelper.mLanguages.LANG_ADMIN_ENTER_SETTING_LIST_URL
120:        End If
130:    End If
140:    Exit Sub
L0:
150:    Call IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    ''' <summary>
    ''' Clears the selection in memory only. Nothing is persisted until SaveGlobalSettings, which
    ''' treats the empty URL as a request to remove the root key.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error Resume Next
20:     txtSharePointListSource.Text = ""
30:     SettingsURL = ""
40:     SettingsListGUID = ""
50:     Err.Clear()

    End Sub

    ''' <summary>
    ''' Reloads the stored settings so the picker starts from the saved site. It drops the parent
    ''' form's TopMost so the modal dialog is not hidden. After OK, reads run under Resume Next.
    ''' Only a non-empty site URL replaces the fields and enables Test and Export. The form is
    ''' closed and disposed whatever the result.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0
20:     GetSettings()
30:     Me.ParentForm.TopMost = False
40:     Dim newConnectionform As IssueTrackerHelper.fChooseSharePointList = New IssueTrackerHelper.fChooseSharePointList
50:     newConnectionform.blnSelectSettingsList = True
60:     newConnectionform.blnManagerMode = True
70:     newConnectionform.SelectedListName = "TeamIssueTrackerSettings"
80:     newConnectionform.SelectedSiteURL = SettingsURL
90:     If newConnectionform.ShowDialog = Windows.Forms.DialogResult.OK Then
100:        Dim mySiteURL As String = ""
110:        Dim myListGUID As String = ""
120:        On Error Resume Next
130:        If newConnectionform IsNot Nothing Then
140:            mySiteURL = IssueTrackerHelper.mCommonCodes.fncClearEndSlash(newConnectionform.SelectedSiteURL)
150:            myListGUID = newConnectionform.SelectedListGUID
160:            If mySiteURL <> "" Then
170:                SettingsURL = mySiteURL
180:                SettingsListGUID = myListGUID
190:                DisplayFriendlySettingsURL()
200:                Me.lblWarning.Text = IssueTrackerHelper.mLanguages.LANG_CLICK_SAVE_TO_CONTINUE & vbCrLf & IssueTrackerHelper.mLanguages.LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED
210:                cmdTest.Enabled = True
220:                cmdExportURLToFile.Enabled = True
230:            End If
240:        End If
250:    End If
260:    On Error Resume Next
270:    newConnectionform.Close()
280:    newConnectionform.Dispose()
290:    newConnectionform = Nothing
300:    Err.Clear()
310:    Exit Sub
' This is only reached by errors raised before the dialog result is processed, since later steps
' run under Resume Next.
L0:
320:    Call IssueTrackerHelper.modErrorHandling.subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")

    End Sub
End Class
