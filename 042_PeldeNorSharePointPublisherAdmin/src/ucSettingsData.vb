' Edits where a SharePoint settings list is found and lets a user pick, test, export, reset and
' save it. The pending site URL and list GUID are held in two fields that GetSettings loads from
' objMySettings. Browse, Reset and SaveGlobalSettings each change these fields, and Test and
' Export read them. Nothing is written back to objMySettings until SaveGlobalSettings runs.
' SaveGlobalSettings commits only a changed, non-blank URL, or deletes the root key after the user
' confirms a blank one.
Imports PeldeNor.SharePointPublisherHelper

Public Class ucSettingsData
    ''' <summary>
    ''' Pending site URL. It can differ from objMySettings until SaveGlobalSettings commits it.
    ''' </summary>
    Dim SettingsURL As String
    ''' <summary>
    ''' GUID of the chosen list. It is saved together with SettingsURL and is never compared on its
    ''' own.
    ''' </summary>
    Dim SettingsListGUID As String

    ''' <summary>
    ''' Shows the URL with the fixed list path added. A blank or whitespace URL leaves the textbox
    ''' as it was, which is why Reset clears the textbox itself.
    ''' </summary>
    Public Sub DisplayFriendlySettingsURL()
        'PURPOSE: Display User Friendly share point Setting URL 

        On Error GoTo ErrorHandler

1:      If Trim(SettingsURL) <> "" Then
2:          txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamPublisherSettings"

3:      End If

21:     Exit Sub
' The numbered labels let Erl report which step failed.
ErrorHandler:
22:     Call modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Addin.DisplayFriendlySettingsURL", "")

    End Sub

    ''' <summary>
    ''' Sets the captions and then overwrites both pending fields with the stored values, so any
    ''' unsaved Browse or Reset choice is thrown away.
    ''' </summary>
    Public Sub GetSettings()
10:     On Error GoTo ErrorHandler

        'PURPOSE: Get sharePoint Setting Data

20:     lblSettingsDataSourceHeading.Text = LANG_ADMIN_SETTINGS_DATA_SOURCE
30:     lblSPSettingsListLocation.Text = LANG_lblSPSettingsListLocation
40:     cmdExportURLToFile.Text = LANG_cmdExportURLToFile
50:     cmdTest.Text = LANG_cmdTest
60:     lblImportantInfoAdminDesc.Text = LANG_lblImportantInfoAdminDesc
70:     cmdReset.Text = LANG_RESET
80:     cmdBrowse.Text = LANG_BROWSE
90:     SettingsURL = objMySettings.SharePointSettingsSiteURL
100:    SettingsListGUID = objMySettings.SettingsListGUID
110:    DisplayFriendlySettingsURL()

120:    Exit Sub
ErrorHandler:
130:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo ErrorHandler

        'PURPOSE: Save User Data if data gets changed

20:     If (Trim(UCase(SettingsURL)) <> Trim(UCase(objMySettings.SharePointSettingsSiteURL))) And SettingsURL <> "" Then
30:         objMySettings.SharePointSettingsSiteURL = SettingsURL
40:         objMySettings.SettingsListGUID = SettingsListGUID
50:         If objTeamSettings Is Nothing Then objTeamSettings = New cTeamSettings
60:         objMySettings.SaveSettings()
70:         Call SyncTeamSettingsFromSharePointList()

80:         subSendMessage(CStr(1))
90:         SaveGlobalSettings = True
100:    Else
110:        If SettingsURL = "" Then
120:            Dim UserConfirmationResponse As MsgBoxResult = MsgBoxResult.Yes
130:            If objMySettings.SharePointSettingsSiteURL <> "" Then
140:                UserConfirmationResponse = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamPublisherSettings"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Publisher Admin Process")
150:            End If
160:            If UserConfirmationResponse = MsgBoxResult.Yes Then
170:                DeleteRootKey()
180:            End If
190:        End If
200:        SaveGlobalSettings = True
210:    End If
220:    Exit Function
' The error is reported under a name that differs from this method's own name.
ErrorHandler:
230:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")

        Exit Function
    End Function

    Private Sub ucSettingsData_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Loading the control fills the captions and pending fields before any button can read
        ' them.
        GetSettings()

    End Sub

    ''' <summary>
    ''' Resume Next is set before the delete, so a failed delete leaves Err.Number nonzero and skips
    ''' the write. It stays in force for WriteAllText too, so write errors do not reach the handler.
    ''' The exported file holds only the raw site URL, not the friendly list path.
    ''' </summary>
    Private Sub cmdExportURLToFile_Click(sender As Object, e As EventArgs) Handles cmdExportURLToFile.Click
10:     On Error GoTo ErrorHandler

20:     'PURPOSE: Export user friendly SharePoint list URL from Global Settings

30:     SaveFileDialog1.Filter = ("Settings URL files (*.settingURL)|*.settingURL")
40:     If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
50:         Dim strFileName As String = SaveFileDialog1.FileName
60:         If strFileName <> "" Then
70:             If My.Computer.FileSystem.FileExists(strFileName) Then
80:                 On Error Resume Next
90:                 My.Computer.FileSystem.DeleteFile(strFileName)
100:            End If
110:            If Err.Number = 0 Then
120:                My.Computer.FileSystem.WriteAllText(strFileName, SettingsURL, False)
130:            End If
140:        End If
150:    End If

160:    Exit Sub
ErrorHandler:
170:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "SettingsData.cmdExportURLToFile_Click", "")

    End Sub

    ''' <summary>
    ''' Which failure message appears depends on the textbox, not SettingsURL. After Reset both are
    ''' blank, so the user is asked to enter a URL.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As EventArgs) Handles cmdTest.Click
10:     On Error GoTo ErrorHandler

        'PURPOSE: Test SharePoint Connection Before

20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = SettingsURL

40:     objSettingsDataSharePoint.ListName = "TeamPublisherSettings"

50:     If objSettingsDataSharePoint.SettingsListExists Then
60:         Me.lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
70:     Else
80:         If txtSharePointListSource.Text <> "" Then
90:             Me.lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
100:        Else
110:            Me.lblWarning.Text = LANG_ADMIN_ENTER_SETTING_LIST_URL
120:        End If
130:    End If

140:    Exit Sub
ErrorHandler:
150:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")

    End Sub

    ''' <summary>
    ''' Clears only the pending values. The stored settings change only when SaveGlobalSettings
    ''' later sees the blank URL.
    ''' </summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        'PURPOSE: Helps reset SharePoint Data Source selection
        '
        'SKIP ERROR IF ANY ERROR

        On Error Resume Next

1:      txtSharePointListSource.Text = ""
2:      SettingsURL = ""
        SettingsListGUID = ""
        Err.Clear()

    End Sub

    ''' <summary>
    ''' GetSettings runs first, so the chooser is preselected with the stored URL rather than any
    ''' unsaved choice. The parent stops being TopMost so the modal chooser is not kept beneath it.
    ''' </summary>
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click
10:     On Error GoTo ErrorHandler

        'PURPOSE: Trigger to open ChooseSharePointList form

20:     GetSettings()
        ' Declared as Form, so each use of the chooser's own properties needs a CType.
        Dim frmSharePointList As Windows.Forms.Form
30:     Me.ParentForm.TopMost = False
40:     frmSharePointList = New fChooseSharePointList
50:     CType(frmSharePointList, fChooseSharePointList).blnSelectSettingsList = True

60:     CType(frmSharePointList, fChooseSharePointList).blnManagerMode = True
70:     CType(frmSharePointList, fChooseSharePointList).SelectedListName = "TeamPublisherSettings"
80:     CType(frmSharePointList, fChooseSharePointList).SelectedSiteURL = Me.SettingsURL

90:     If frmSharePointList.ShowDialog = Windows.Forms.DialogResult.OK Then

            'UPDATE SETTINGS URL
100:        Dim SelectedURL As String = ""
110:        Dim SelectedListGUID As String = ""

120:        On Error Resume Next

            'user click ok and form list project tasks form exists - try saving settings

130:        If Not frmSharePointList Is Nothing Then
140:            SelectedURL = fncClearEndSlash(CType(frmSharePointList, fChooseSharePointList).SelectedSiteURL)
150:            SelectedListGUID = CType(frmSharePointList, fChooseSharePointList).SelectedListGUID

160:            If SelectedURL <> "" Then
170:                SettingsURL = SelectedURL
180:                SettingsListGUID = SelectedListGUID

190:                Call DisplayFriendlySettingsURL()
200:                lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE & vbCrLf & LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED

210:                cmdTest.Enabled = True
220:                cmdExportURLToFile.Enabled = True

230:            End If
240:        End If

250:    End If

260:    On Error Resume Next

270:    frmSharePointList.Close()
280:    frmSharePointList.Dispose()
290:    frmSharePointList = Nothing
300:    Err.Clear()

310:    Exit Sub
' Cleanup errors never reach this handler, because Resume Next is already in force by then.
ErrorHandler:
320:    Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub


End Class
