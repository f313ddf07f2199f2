' Edits, tests, saves and resets the location of the shared SharePoint settings list, which is a
' site URL plus a list GUID. The two private fields hold the pending choice. GetSettings fills
' them from objMySettings, and the browse, import and reset handlers change them.
' DisplayFriendlySettingsURL shows them in the text box. SaveGlobalSettings copies them back to
' objMySettings only after a new connection confirms the list exists. The numbered routines send
' errors to subGlobalErrorHandler along with Erl.
Imports PeldeNor.IssueTrackerHelper.mVariables
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper
Public Class ucSettingsData
    ''' <summary>
    ''' Pending site URL, kept apart from objMySettings until SaveGlobalSettings succeeds, so
    ''' browsing, importing or resetting changes nothing stored on its own.
    ''' </summary>
    Private SettingsURL As String
    Private SettingsListGUID As String

    ''' <summary>
    ''' A blank or whitespace-only URL leaves the text box untouched, so cmdReset_Click clears the
    ''' box itself.
    ''' </summary>
    Public Sub DisplayFriendlySettingsURL()
        If Trim(SettingsURL) <> "" Then
            txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamIssueTrackerSettings"
        End If
    End Sub


    ''' <summary>
    ''' Called on Load and again at the start of cmdBrowse_Click. Each call replaces the pending URL
    ''' and GUID with the stored ones, so an imported but unsaved URL is dropped before browsing.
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

100:    SettingsURL = objMySettings.SharePointSettingsSiteURL
110:    SettingsListGUID = objMySettings.SettingsListGUID
120:    DisplayFriendlySettingsURL()

130:    Exit Sub
' Erl reports the numbered line that failed, which is why the statements carry line labels.
L0:
140:    Call subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True after a save or on the reset path, and False when a non-empty URL has no list.
    ''' If an error goes to the handler, the Boolean result keeps its default of False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0

        'Connect to Settings List
20:     objSettingsDataSharePoint = New cSharePointConnection(SettingsURL, "TeamIssueTrackerSettings", SettingsListGUID)

40:     objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID
        'Check if list exists
60:     If objSettingsDataSharePoint.SettingsListExists Then
70:         objMySettings.SharePointSettingsSiteURL = SettingsURL
80:         objMySettings.SettingsListGUID = SettingsListGUID
90:         objMySettings.SaveSettings()
100:        SyncTeamSettingsFromSharePointList()
110:        subSendMessage(enumEventCode.eveSettingsSaved)
120:        SaveGlobalSettings = True
130:    Else
            ' An empty URL here means Reset was pressed. If no URL was ever stored, objResponse
            ' stays vbYes, so DeleteRootKey runs without asking.
            If SettingsURL = "" Then
140:            Dim objResponse As MsgBoxResult = vbYes
150:            If objMySettings.SharePointSettingsSiteURL <> "" Then
160:                objResponse = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamIssueTrackerSettings?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "PeldeNor Issue Tracker Helper")
170:            End If
180:            If objResponse = vbYes Then
190:                DeleteRootKey()
200:            End If
210:            SaveGlobalSettings = True 'Reset has been clicked
220:        Else
230:            lblWarning.Text = Replace(LANG_NO_DATA_SOURCE_FOUND, "[SITE_URL]", fncClearEndSlash(SettingsURL))
240:            SaveGlobalSettings = False
250:        End If
        End If
260:    Exit Function
L0:
270:    Call subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")
    End Function

    ''' <summary>
    ''' Labels and field values are loaded whenever the control is shown.
    ''' </summary>
    Private Sub ucSettingsData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GetSettings()
    End Sub

    ''' <summary>
    ''' Uses the same existence check as SaveGlobalSettings but only reports the result. The failure
    ''' message depends on the text box being empty, not on SettingsURL.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
10:     On Error GoTo L0
        'Connect to Settings List
20:     objSettingsDataSharePoint = New cSharePointConnection(SettingsURL, "TeamIssueTrackerSettings", SettingsListGUID)

40:     objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID
        'Check if list exists
60:     If objSettingsDataSharePoint.SettingsListExists Then
70:         lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
80:     Else
90:         If txtSharePointListSource.Text <> "" Then
100:            lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
110:        Else
120:            lblWarning.Text = LANG_DATA_SOURCE_SPECIFY

130:        End If
140:    End If

150:    Exit Sub
L0:
160:    Call subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    ''' <summary>
    ''' The whole file text becomes the URL as read, with no trimming, and the list GUID keeps its
    ''' previous value.
    ''' </summary>
    Private Sub cmdImportURLFromFile_Click(sender As Object, e As EventArgs) Handles cmdImportURLFromFile.Click
        OpenFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
        If OpenFileDialog1.ShowDialog = DialogResult.OK Then
            Dim strFilePath As String = OpenFileDialog1.FileName
            If strFilePath <> "" Then
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    Dim mContent As String = My.Computer.FileSystem.ReadAllText(strFilePath)
                    SettingsURL = mContent
                    DisplayFriendlySettingsURL()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clearing both fields makes the next SaveGlobalSettings take the reset path.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        txtSharePointListSource.Text = ""
        SettingsURL = ""
        SettingsListGUID = ""
    End Sub

    ''' <summary>
    ''' The parent form stops being topmost so the list dialog can appear above it. After OK, Resume
    ''' Next keeps a failed read of the dialog from reaching the handler, and an empty chosen URL
    ''' leaves the fields unchanged. Cleanup also runs under Resume Next, and Err.Clear keeps its
    ''' errors from surviving.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo L0

20:     GetSettings()

30:     Me.ParentForm.TopMost = False
40:     Dim objListSelection As New fChooseSharePointList()
50:     objListSelection.blnSelectSettingsList = True
60:     objListSelection.SelectedListName = "TeamIssueTrackerSettings"
70:     objListSelection.SelectedSiteURL = SettingsURL
80:     If objListSelection.ShowDialog = Windows.Forms.DialogResult.OK Then
90:         Dim mySiteURL As String = ""
100:        Dim mySiteListGUID As String = ""
110:        On Error Resume Next
120:        If Not objListSelection Is Nothing Then
130:            mySiteURL = fncClearEndSlash(objListSelection.SelectedSiteURL)
140:            mySiteListGUID = objListSelection.SelectedListGUID
150:            If mySiteURL <> "" Then
160:                SettingsURL = mySiteURL
170:                SettingsListGUID = mySiteListGUID
180:                DisplayFriendlySettingsURL()
190:                lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE
200:                cmdTest.Enabled = True
210:                cmdImportURLFromFile.Enabled = True
220:            End If
230:        End If
240:    End If

250:    On Error Resume Next
260:    objListSelection.Close()
270:    objListSelection.Dispose()
280:    objListSelection = Nothing
290:    Err.Clear()
300:    Exit Sub
' Reached only from errors before the switch to Resume Next.
L0:
310:    Call subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub
End Class
