' A user control for picking, testing, exporting, saving or clearing the SharePoint site that
' holds the TeamTimeSheetSettings list. It works on a pending site URL and list GUID kept in two
' private fields. Load and GetSettings fill these from objMySettings, the browse dialog replaces
' them, and Reset empties them. Test and export read only the pending values. SaveGlobalSettings
' writes them back to objMySettings only when the URL has changed, and treats an empty URL as a
' request to delete the root key.
Imports PeldeNor.TeamTimeSheetCommonSP
Imports PeldeNor.TeamTimeSheetCommonSP.mCommonCodes
Imports PeldeNor.TeamTimeSheetCommonSP.mGlobalVariables
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.mLanguages

Public Class ucSettingsData

    ''' <summary>
    ''' Pending site URL, which may differ from objMySettings until SaveGlobalSettings runs; an
    ''' empty value marks a reset.
    ''' </summary>
    Private SettingsURL As String
    Private SettingsListGUID As String

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        On Error GoTo ErrorHandler

        ' Reloading from objMySettings drops any unsaved earlier pick, so the dialog always opens
        ' at the stored site.
        GetSettings()

        ' Clearing TopMost keeps the modal dialog from being hidden behind the parent form.
        ParentForm.TopMost = False

        Dim ChooseSharePointList As fChooseSharePointList
        ChooseSharePointList = New fChooseSharePointList

        ChooseSharePointList.blnSelectSettingsList = True
        ChooseSharePointList.blnManagerMode = True
        ChooseSharePointList.SelectedListName = "TeamTimeSheetSettings"
        ChooseSharePointList.SelectedSiteURL = SettingsURL

        If ChooseSharePointList.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim strSharePointURL As String = ""
            Dim strSharePointListGUID As String = ""
            ' From here on, errors while reading the dialog's results are skipped instead of
            ' reaching ErrorHandler.
            On Error Resume Next
            If (Not ChooseSharePointList Is Nothing) Then
                strSharePointURL = fncClearEndSlash(ChooseSharePointList.SelectedSiteURL)
                strSharePointListGUID = ChooseSharePointList.SelectedListGUID

                ' Only a non-empty URL replaces the pending values, so an empty selection keeps
                ' the previous pick.
                If (strSharePointURL <> "") Then
                    SettingsURL = strSharePointURL
                    SettingsListGUID = strSharePointListGUID
                    DisplayFriendlySettingsURL()
                    Me.lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE & vbNewLine & LANG_ADMIN_NOTE_SETTINGS_LIST_CREATED
                    Me.cmdTest.Enabled = True
                    Me.cmdExportURLToFile.Enabled = True

                End If
            End If
        End If
        ' This cleanup runs whether or not the dialog returned OK, and any errors in it are
        ' ignored.
        On Error Resume Next
        ChooseSharePointList.Close()
        ChooseSharePointList.Dispose()
        ChooseSharePointList = Nothing

        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub
    Sub DisplayFriendlySettingsURL()
        ' When the URL is blank, the text box keeps whatever it showed before rather than being
        ' cleared.
        If Trim(SettingsURL) <> "" Then Me.txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamTimeSheetSettings"
    End Sub
    Sub GetSettings()
        On Error Resume Next
        ParentForm.TopMost = False

        SettingsURL = objMySettings.SharePointSettingsSiteURL
        SettingsListGUID = objMySettings.SettingsListGUID

        DisplayFriendlySettingsURL()
        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub

    Function SaveGlobalSettings() As Boolean
        On Error GoTo ErrorHandler
        SaveGlobalSettings = False

        ' The comparison is trimmed and case-insensitive, so a URL that differs only in letter
        ' case or outer spaces counts as unchanged. In that case nothing is saved, including a new
        ' GUID.
        If Trim(UCase(SettingsURL)) <> Trim(UCase(objMySettings.SharePointSettingsSiteURL)) And SettingsURL <> "" Then
            objMySettings.SharePointSettingsSiteURL = SettingsURL
            objMySettings.SettingsListGUID = SettingsListGUID
            If (objGlobalSettings Is Nothing) Then
                objGlobalSettings = New cDBSettings
            End If
            objMySettings.SaveSettings()
            subSendMessage(CStr(3), False)
            SaveGlobalSettings = True
        Else
            ' An empty URL after Reset asks for confirmation only if a site is stored. Otherwise
            ' Response stays Yes and DeleteRootKey runs without asking.
            If SettingsURL = "" Then
                Dim Response As MsgBoxResult
                Response = vbYes
                If objMySettings.SharePointSettingsSiteURL <> "" Then
                    Response = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamTimeSheetSettings"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team TimeSheet Manager Process (SP)")
                End If
                If Response = vbYes Then
                    DeleteRootKey()
                End If
            End If
            ' True is returned for an unchanged URL and for the reset path, whether the user
            ' answered Yes or No. An error leaves the False set at the start.
            SaveGlobalSettings = True
        End If

        Exit Function


ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SettingsData.SaveGlobalSettings", "")
    End Function

    Private Sub ucSettingsData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetSettings()
    End Sub

    Private Sub cmdExportURLToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExportURLToFile.Click
        On Error GoTo ErrorHandler

        SaveFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"
        If (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Dim strFilePath As String = SaveFileDialog1.FileName
            If strFilePath <> "" Then
                ' Deleting the existing file runs under Resume Next, so a failed delete leaves Err
                ' set and skips the write below.
                If My.Computer.FileSystem.FileExists(strFilePath) Then
                    On Error Resume Next
                    My.Computer.FileSystem.DeleteFile(strFilePath)
                End If
                If Err.Number = 0 Then
                    ' Only the URL is written; the list GUID is not exported.
                    My.Computer.FileSystem.WriteAllText(strFilePath, SettingsURL, False)
                End If
            End If
        End If
        Exit Sub


ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SettingsData.cmdExportURLToFile_Click", "")
    End Sub

    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        On Error GoTo ErrorHandler
        ' The new connection replaces whatever objSettingsDataSharePoint held before, and it tests
        ' the pending URL, even one that has not been saved.
        objSettingsDataSharePoint = New cSharePointConnection
        objSettingsDataSharePoint.ServerPath = SettingsURL
        objSettingsDataSharePoint.ListName = "TeamTimeSheetSettings"

        If objSettingsDataSharePoint.SettingsListExists() Then
            Me.lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
        Else
            ' The failure message depends on whether the text box shows a source, so an empty one
            ' prompts for a URL instead.
            If txtSharePointListSource.Text <> "" Then
                Me.lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
            Else
                Me.lblWarning.Text = LANG_ADMIN_ENTER_SETTING_LIST_URL
            End If

        End If
        Exit Sub


ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        On Error Resume Next
        ' Reset changes only the pending values. Saving afterwards takes the empty-URL branch of
        ' SaveGlobalSettings.
        Me.txtSharePointListSource.Text = ""
        SettingsURL = ""
        SettingsListGUID = ""
        Err.Clear()
    End Sub
End Class
