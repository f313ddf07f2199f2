' Lets an administrator choose, check, export, reset and save the site that holds the Team Issue
' Tracker settings list. A pending site URL and list GUID live in two fields: GetSettings loads
' them from objMySettings, Browse and Reset change them, and only SaveGlobalSettings writes them
' back. After a save, the team settings are synced from the list and a settings-changed message is
' sent. An empty URL at save time instead offers to delete the root key. Errors go to
' subGlobalErrorHandler with the failing label from Erl.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class ucSettingsData
    Dim SettingsURL As String
    Dim SettingsListGUID As String

    ''' <summary>
    ''' Shows the list location as the site URL from fncClearEndSlash followed by
    ''' "/Lists/TeamIssueTrackerSettings". A blank or all-space URL leaves the textbox as it was.
    ''' </summary>
    Public Sub DisplayFriendlySettingsURL()
        On Error GoTo 22
1:      If Trim(SettingsURL) <> "" Then
2:          txtSharePointListSource.Text = mCommonCodes.fncClearEndSlash(SettingsURL) & "/Lists/TeamIssueTrackerSettings"
3:      End If
21:     Exit Sub
22:     subGlobalErrorHandler(Err, Erl, "Addin.DisplayFriendlySettingsURL", "")
    End Sub

    ''' <summary>
    ''' Applies the language strings, then reloads both fields from objMySettings. This discards any
    ''' pick that has not been saved.
    ''' </summary>
    Public Sub GetSettings()
1:      On Error GoTo 5

        'Display Language
        lblSettingsDataSourceHeading.Text = mLanguages.LANG_ADMIN_SETTINGS_DATA_SOURCE
        lblSPSettingsListLocation.Text = mLanguages.LANG_lblSPSettingsListLocation
        cmdExportURLToFile.Text = mLanguages.LANG_cmdExportURLToFile
        cmdTest.Text = mLanguages.LANG_cmdTest
        lblImportantInfoAdminDesc.Text = mLanguages.LANG_lblImportantInfoAdminDesc
        cmdReset.Text = mLanguages.LANG_RESET
        cmdBrowse.Text = mLanguages.LANG_BROWSE
        'Get settings
2:      SettingsURL = objMySettings.SharePointSettingsSiteURL
        SettingsListGUID = objMySettings.SettingsListGUID
3:      DisplayFriendlySettingsURL()

4:      Exit Sub
5:      subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Compares URLs after trimming and ignoring case, so "Site " and "SITE" count as unchanged and
    ''' nothing is saved. Both branches return True. If an error reaches the handler, the result
    ''' stays the Boolean default, False. With an empty URL and no stored URL, objres stays Yes, so
    ''' DeleteRootKey runs without asking. Settings are saved before the sync and the message run.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:       On Error GoTo 230
20:       If Trim(UCase(SettingsURL)) <> Trim(UCase(objMySettings.SharePointSettingsSiteURL)) And SettingsURL <> "" Then
30:           objMySettings.SharePointSettingsSiteURL = SettingsURL
40:           objMySettings.SettingsListGUID = SettingsListGUID
50:           If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings

60:           objMySettings.SaveSettings()
70:           SyncTeamSettingsFromSharePointList()
80:           subSendMessage(mEnum.eventMessage.HelpdeskSettingsChanged)

90:           SaveGlobalSettings = True
100:      Else
110:          If SettingsURL = "" Then
120:              Dim objres As MsgBoxResult = MsgBoxResult.Yes
130:              If objMySettings.SharePointSettingsSiteURL <> "" Then
140:                  objres = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", mCommonCodes.fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamIssueTrackerSettings"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Admin Process")
150:              End If
160:              If objres = MsgBoxResult.Yes Then
170:                  mCommonCodes.DeleteRootKey()
180:              End If
190:          End If
200:          SaveGlobalSettings = True
210:      End If

220:      Exit Function
230:      subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")
    End Function

    Private Sub ucSettingsData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fills the labels and fields each time the control loads.
        GetSettings()
    End Sub

    ''' <summary>
    ''' Writes the pending URL as plain text to a .settingURL file. An existing file is deleted
    ''' first and rewritten only if the delete raised no error. From that point on, Resume Next
    ''' hides later errors from the handler.
    ''' </summary>
    Private Sub cmdExportURLToFile_Click(sender As Object, e As EventArgs) Handles cmdExportURLToFile.Click
10:       On Error GoTo 170

20:       Dim SettingsFile As String
30:       SaveFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
40:       If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
50:           SettingsFile = SaveFileDialog1.FileName
60:           If SettingsFile <> "" Then
70:               If My.Computer.FileSystem.FileExists(SettingsFile) Then
80:                   On Error Resume Next
90:                   My.Computer.FileSystem.DeleteFile(SettingsFile)
100:                  If Err.Number = 0 Then
110:                      My.Computer.FileSystem.WriteAllText(SettingsFile, SettingsURL, False)
120:                  End If
                  Else
                      ' No delete has run on this path, so Resume Next is not active. An error
                      ' here still reaches the global handler.
                      My.Computer.FileSystem.WriteAllText(SettingsFile, SettingsURL, False)
130:              End If
140:          End If
150:      End If

160:      Exit Sub
170:      subGlobalErrorHandler(Err, Erl, "SettingsData.cmdExportURLToFile_Click", "")
    End Sub

    ''' <summary>
    ''' Replaces the shared objSettingsDataSharePoint with a new connection to the pending URL. It
    ''' then checks that the settings list exists there. On failure, an empty textbox (for example
    ''' after Reset) shows the enter-URL prompt instead of the failure text.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click

10:       On Error GoTo 150


        '******************************************************************
        'Set value to application data source connection object
        '******************************************************************
20:       objSettingsDataSharePoint = New cSharePointConnection
30:       objSettingsDataSharePoint.ServerPath = SettingsURL
40:       objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:       If objSettingsDataSharePoint.SettingsListExists = True Then
60:           lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
70:       Else
80:           If txtSharePointListSource.Text <> "" Then
90:               lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
100:          Else

110:              lblWarning.Text = LANG_ADMIN_ENTER_SETTING_LIST_URL
120:          End If
130:      End If

140:      Exit Sub
150:      subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
          ' Clears only the in-memory values and the textbox. Nothing is stored until
          ' SaveGlobalSettings, which then takes its empty-URL branch.
          On Error Resume Next
1:        txtSharePointListSource.Text = ""
2:        SettingsURL = ""
          SettingsListGUID = ""
          Err.Clear()

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

        On Error GoTo 22
1:      System.Diagnostics.Process.Start("https://www.helpdesk-vendor.example/IssueTrackerSP/Requirements.asp")
21:     Exit Sub
22:     subGlobalErrorHandler(Err, Erl, "Addin.LinkLabel1_LinkClicked", "")
    End Sub

    ''' <summary>
    ''' Reloads the stored values first, so the picker opens at the saved site. The parent form is
    ''' taken off TopMost, which lets the modal picker appear above it. The dialog is closed and
    ''' disposed whatever the result.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:       On Error GoTo 320
          ' Both start empty, so a failed read under Resume Next leaves the fields unchanged. Only
          ' a non-empty URL replaces them and enables Test and Export.
          Dim strSelectedURL As String
          Dim strSelectedListGUID As String

20:       GetSettings()
30:       ParentForm.TopMost = False

40:       Dim objPick As New fChooseSharePointList

50:       objPick.blnSelectSettingsList = True
60:       objPick.blnManagerMode = True
70:       objPick.SelectedListName = "TeamIssueTrackerSettings"
80:       objPick.SelectedSiteURL = SettingsURL
90:       If objPick.ShowDialog = DialogResult.OK Then
100:          strSelectedURL = ""
110:          strSelectedListGUID = ""
120:          On Error Resume Next
130:          If Not objPick Is Nothing Then
140:              strSelectedURL = mCommonCodes.fncClearEndSlash(objPick.SelectedSiteURL)
150:              strSelectedListGUID = objPick.SelectedListGUID
160:              If strSelectedURL <> "" Then
170:                  SettingsURL = strSelectedURL
180:                  SettingsListGUID = strSelectedListGUID
190:                  DisplayFriendlySettingsURL()
200:                  lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE & vbNewLine & LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED
210:                  cmdTest.Enabled = True
220:                  cmdExportURLToFile.Enabled = True
230:              End If
240:          End If
250:      End If
260:      On Error Resume Next
270:      objPick.Close()
280:      objPick.Dispose()
290:      objPick = Nothing
300:      Err.Clear()

310:      Exit Sub
320:      subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub
End Class
