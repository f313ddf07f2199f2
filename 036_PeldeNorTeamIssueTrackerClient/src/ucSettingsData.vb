' A user control that lets the user choose, test, save or clear the SharePoint list that holds the
' shared settings. The chosen site URL and list GUID live in two private fields. They are loaded
' from objMySettings on load and changed by the Browse, Import and Reset buttons, and the text box
' only shows a path built from the URL. SaveGlobalSettings writes the fields back to objMySettings
' only when a cSharePointConnection finds the list; an empty URL leads to DeleteRootKey instead.
' Routines with numbered lines send errors to subGlobalErrorHandler, and Erl gives the number of
' the line that failed.
Imports PeldeNor.TeamIssueTrackerHelper
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports PeldeNor.TeamIssueTrackerHelper.mVariables
Imports PeldeNor.TeamIssueTrackerHelper.mLanguages

Public Class ucSettingsData

#Region "Variables"
    ''' <summary>
    ''' Working site URL. It stays unsaved until SaveGlobalSettings succeeds.
    ''' </summary>
    Dim SettingsURL As String
    ''' <summary>
    ''' GUID of the settings list, kept paired with SettingsURL.
    ''' </summary>
    Dim SettingsListGUID As String
#End Region

    Public Sub DisplayFriendlySettingsURL()
        ' A blank or whitespace-only URL leaves the text box as it is, so after Reset the cleared
        ' box stays empty.
        If Trim(SettingsURL) <> "" Then
            ' The list name is fixed, so the box shows the expected list path rather than one read
            ' from the server.
            txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamIssueTrackerSettings"
        End If
    End Sub

    ''' <summary>
    ''' Replaces the fields with the stored values, which discards any unsaved choice from Browse,
    ''' Import or Reset.
    ''' </summary>
    Public Sub GetSettings()
10:     On Error GoTo L0
20:     lblSettingsDataSourceHeading.Text = LANG_ADMIN_SETTINGS_DATA_SOURCE
30:     lblSPSettingsListLocation.Text = LANG_lblSPSettingsListLocation
40:     cmdImportURLFromFile.Text = LANG_cmdImportURLFromFile
50:     cmdTest.Text = LANG_cmdTest
60:     lblImportantInfo.Text = LANG_lblImportantInfo
70:     lblImportantInfoDesc.Text = LANG_lblImportantInfoDesc
80:     cmdReset.Text = LANG_RESET
90:     cmdBrowse.Text = LANG_BROWSE
100:     SettingsURL = objMySettings.SharePointSettingsSiteURL
110:    SettingsListGUID = objMySettings.SettingsListGUID
120:    DisplayFriendlySettingsURL()
130:    Exit Sub
L0:
140:    subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Has three outcomes: the list is found, so it is stored, synced and True is returned; the URL
    ''' is empty, so the reset path runs and True is returned; otherwise a warning is shown and
    ''' False is returned.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = fncClearEndSlash(SettingsURL)
40:     objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID

60:     If objSettingsDataSharePoint.SettingsListExists = True Then
70:       objMySettings.SharePointSettingsSiteURL = fncClearEndSlash(SettingsURL)
80:       objMySettings.SettingsListGUID = SettingsListGUID
90:       objMySettings.SaveSettings()
100:      SyncTeamSettingsFromSharePointList()
110:      subSendMessage(1)
120:      SaveGlobalSettings = True
130:   ElseIf SettingsURL = "" Then
140:     Dim resp As MsgBoxResult = MsgBoxResult.Yes
150:     If objMySettings.SharePointSettingsSiteURL <> "" Then
160:         resp = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamIssueTrackerSettings?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Issue Tracker Helper")
170:     End If
180:     If resp = MsgBoxResult.Yes Then
190:         DeleteRootKey()
200:     End If
210:     SaveGlobalSettings = True
220:   Else
230:     lblWarning.Text = Replace(LANG_NO_DATA_SOURCE_FOUND, "[SITE_URL]", fncClearEndSlash(SettingsURL))
240:     SaveGlobalSettings = False
250:   End If
260:   Exit Function
' If an error occurs before the result is set, the function returns the default False.
L0:
270:    subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")
    End Function

    Private Sub ucSettingsData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fills the captions and the working fields when the control first loads.
        GetSettings()
    End Sub


    ''' <summary>
    ''' Checks the working URL and GUID without saving them. When the list is not found, the message
    ''' depends on whether the text box is empty.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
10:     On Error GoTo L0
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = SettingsURL
40:     objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID
60:     If objSettingsDataSharePoint.SettingsListExists = True Then
70:         lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
80:     Else
90:         If txtSharePointListSource.Text <> "" Then
100:            lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
110:        Else
120:          lblWarning.Text = LANG_DATA_SOURCE_SPECIFY
130:        End If
140:    End If
150:    Exit Sub
L0:
160:    subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    ''' <summary>
    ''' The whole text of the chosen file becomes the URL. SettingsListGUID keeps its previous
    ''' value.
    ''' </summary>
    Private Sub cmdImportURLFromFile_Click(sender As Object, e As EventArgs) Handles cmdImportURLFromFile.Click
         OpenFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim FileName As String = OpenFileDialog1.FileName
                If FileName <> "" Then
                    If My.Computer.FileSystem.FileExists(FileName) Then
                        Dim lineOfText As String = My.Computer.FileSystem.ReadAllText(FileName)
                        SettingsURL = lineOfText
                        DisplayFriendlySettingsURL()
                    End If
                End If
            End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.vendor.example/IssueTrackerSP/Requirements.asp")
    End Sub

    ''' <summary>
    ''' Only the working fields are cleared. The stored settings change when Save runs, and an empty
    ''' URL there takes the reset-and-delete path.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        txtSharePointListSource.Text = ""
        SettingsURL = ""
        SettingsListGUID = ""
    End Sub

    ''' <summary>
    ''' Reloads the stored settings first, so the picker opens at the saved site. TopMost is turned
    ''' off so the modal picker is not held behind the parent form.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0
20:     GetSettings()
30:     Me.ParentForm.TopMost = False
40:     Dim objTmpList As fChooseSharePointList = New fChooseSharePointList
50:     objTmpList.blnSelectSettingsList = True
60:     objTmpList.SelectedListName = "TeamIssueTrackerSettings"
70:     objTmpList.SelectedSiteURL = SettingsURL
80:     If objTmpList.ShowDialog() = DialogResult.OK Then
90:         Dim TmpIssueListURL As String = ""
100:        Dim TmpIssueListGUID As String = ""
110:        On Error Resume Next
120:        If Not objTmpList Is Nothing Then
130:            TmpIssueListURL = fncClearEndSlash(objTmpList.SelectedSiteURL)
140:            TmpIssueListGUID = objTmpList.SelectedListGUID
150:            If TmpIssueListURL <> "" Then
160:                SettingsURL = TmpIssueListURL
170:                SettingsListGUID = TmpIssueListGUID
180:                DisplayFriendlySettingsURL()
190:                lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE
200:                cmdTest.Enabled = True
210:                cmdImportURLFromFile.Enabled = True
220:            End If
230:        End If
240:    End If
250:    On Error Resume Next
260:    objTmpList.Close()
270:    objTmpList.Dispose()
280:    objTmpList = Nothing
290:    Err.Clear()
300:    Exit Sub
' The Resume Next before cleanup means errors from Close or Dispose never reach this handler.
L0:
310:    subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub
End Class
