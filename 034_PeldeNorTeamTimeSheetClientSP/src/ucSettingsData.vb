' A settings panel where the user chooses the address of the SharePoint site and the list GUID of
' its TeamTimeSheetSettings list, then tests and saves them. Two fields hold the pending choice.
' GetSettings fills them from objMySettings on load and before browsing. Browse, file import and
' reset change them. SaveGlobalSettings commits them to objMySettings only after the shared
' connection object confirms the list exists. If the URL is empty instead, it can clear the stored
' settings through DeleteRootKey.
Imports PeldeNor.TeamTimeSheetCommonSP

Public Class ucSettingsData

    ''' <summary>
    ''' Pending site URL; it can differ from objMySettings until SaveGlobalSettings copies it back.
    ''' </summary>
    Dim SettingsURL As String
    ''' <summary>
    ''' Pending list GUID paired with SettingsURL; browse and reset change both, file import changes
    ''' only the URL.
    ''' </summary>
    Dim SettingsListGUID As String

    ''' <summary>
    ''' Reloads stored values first so the chooser opens on the saved site. TopMost is dropped so
    ''' the dialog can appear above the parent form. On OK, the pending pair is replaced only when
    ''' the cleaned URL is non-empty. Errors after OK are skipped by Resume Next.
    ''' </summary>
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Dim strURLEndSlash As String
        Dim strGUID As String

10:     On Error GoTo ErrorHandler
20:     Call GetSettings()
30:     ParentForm.TopMost = False
40:     Dim vFrm As New fChooseSharePointList
50:     vFrm.blnSelectSettingsList = True
60:     vFrm.SelectedListName = "TeamTimeSheetSettings"
70:     vFrm.SelectedSiteURL = SettingsURL
80:     If vFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
90:         strURLEndSlash = ""
100:        strGUID = ""
110:        On Error Resume Next
120:        If vFrm Is Nothing = False Then
130:            strURLEndSlash = fncClearEndSlash(vFrm.SelectedSiteURL)
140:            strGUID = vFrm.SelectedListGUID
150:            If strURLEndSlash <> "" Then
160:                SettingsURL = strURLEndSlash
170:                SettingsListGUID = strGUID
180:                Call DisplayFriendlySettingsURL()
190:                lblWarning.Text = LANG_CLICK_SAVE_TO_CONTINUE
200:                cmdTest.Enabled = True
210:                cmdImportURLFromFile.Enabled = True
220:            End If
230:        End If
240:    End If
250:    On Error Resume Next
260:    vFrm.Close()
270:    vFrm.Dispose()
280:    vFrm = Nothing
290:    Err.Clear()
300:    Exit Sub
' The numeric labels let Erl tell the shared handler which step failed.
ErrorHandler:
310:    Call subGlobalErrorHandler(Err, Erl, "cmdBrowse.Click", "")
    End Sub

    ''' <summary>
    ''' A blank or whitespace-only URL leaves the textbox showing its previous text.
    ''' </summary>
    Public Sub DisplayFriendlySettingsURL()
        If Trim(SettingsURL) <> "" Then
            txtSharePointListSource.Text = fncClearEndSlash(SettingsURL) & "/Lists/TeamTimeSheetSettings"
        End If
    End Sub

    ''' <summary>
    ''' When objMySettings is Nothing, the fields keep their current values, but the display is
    ''' still refreshed.
    ''' </summary>
    Public Sub GetSettings()
10:     On Error GoTo ErrorHandler
20:     If objMySettings Is Nothing = False Then
30:         SettingsURL = objMySettings.SharePointSettingsSiteURL
40:         SettingsListGUID = objMySettings.SettingsListGUID
50:     End If
60:     Call DisplayFriendlySettingsURL()
70:     Exit Sub
ErrorHandler:
80:     Call subGlobalErrorHandler(Err, Erl, "SettingsData.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True when the settings are committed or the empty-URL branch runs, and False when
    ''' the list check fails. It also returns False when objMySettings is Nothing. The list check
    ''' comes first, so the reset branch runs only when the list check fails and the URL is empty.
    ''' Confirmation is asked only if a URL was stored before. Declining keeps the stored settings
    ''' but still returns True.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
        Dim bFl As Boolean
        Dim vMessage2 As Microsoft.VisualBasic.MsgBoxResult

10:     On Error GoTo ErrorHandler
        If objMySettings Is Nothing = True Then
            Exit Function
        End If
        bFl = False
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = fncClearEndSlash(SettingsURL)
40:     objSettingsDataSharePoint.ListName = "TeamTimeSheetSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID
60:     If objSettingsDataSharePoint.SettingsListExists() = True Then
70:         objMySettings.SharePointSettingsSiteURL = fncClearEndSlash(SettingsURL)
80:         objMySettings.SettingsListGUID = SettingsListGUID
90:         Call objMySettings.SaveSettings()
120:        bFl = True
130:    ElseIf SettingsURL = "" Then
140:        vMessage2 = vbYes
150:        If objMySettings.SharePointSettingsSiteURL <> "" Then
160:            vMessage2 = MsgBox(Replace(LANG_CONFIRMATION_RESET_DATA_SOURCE, "[SITE_URL]", fncClearEndSlash(objMySettings.SharePointSettingsSiteURL) & "/Lists/TeamTimeSheetSettings?"), vbQuestion + vbYesNo, "Team TimeSheet Client Process (SP)")
170:        End If
180:        If vMessage2 = vbYes Then
190:            DeleteRootKey()
200:        End If
210:        bFl = True
220:    Else
230:        lblWarning.Text = Replace(LANG_NO_DATA_SOURCE_FOUND, "[SITE_URL]", fncClearEndSlash(SettingsURL))
240:        bFl = False
250:    End If
        ' Reached only on the normal path; after an error the handler runs and the function ends
        ' with its default False.
        Return bFl
ErrorHandler:
270:    Call subGlobalErrorHandler(Err, Erl, "SharePointMapping.SaveSettings", "")
    End Function

    ''' <summary>
    ''' Filling the fields on load makes the textbox show the stored list address.
    ''' </summary>
    Private Sub ucSettingsData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GetSettings()
    End Sub

    ''' <summary>
    ''' The whole file text becomes the site URL without trimming, and the GUID is left as it was.
    ''' Cancelling, or picking a file that doesn't exist, changes nothing.
    ''' </summary>
    Private Sub cmdImportURLFromFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportURLFromFile.Click

        OpenFileDialog1.Filter = "Settings URL files (*.settingURL)|*.settingURL"

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sFile As String = OpenFileDialog1.FileName
            If sFile <> "" Then
                If My.Computer.FileSystem.FileExists(sFile) Then
                    Dim sURL As String = My.Computer.FileSystem.ReadAllText(sFile)
                    SettingsURL = sURL
                    Call DisplayFriendlySettingsURL()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh shared connection from the pending pair and only reports the result in
    ''' lblWarning; nothing is saved. On failure, an empty textbox means no source was chosen or it
    ''' was reset, so the user is asked to specify one.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
10:     On Error GoTo ErrorHandler
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = SettingsURL
40:     objSettingsDataSharePoint.ListName = "TeamTimeSheetSettings"
50:     objSettingsDataSharePoint.ListGUID = SettingsListGUID
60:     If objSettingsDataSharePoint.SettingsListExists() = True Then
70:         lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_SUCCEED, "[SITE_URL]", SettingsURL)
80:     Else
90:         If txtSharePointListSource.Text <> "" Then
100:            lblWarning.Text = Replace(LANG_DATA_SOURCE_CONNECTION_FAILED, "[SITE_URL]", SettingsURL)
110:        Else
120:            lblWarning.Text = LANG_DATA_SOURCE_SPECIFY
130:        End If
140:    End If
150:    Exit Sub
ErrorHandler:
160:    Call subGlobalErrorHandler(Err, Erl, "SharePointMapping.cmdTest_Click", "")
    End Sub

    ''' <summary>
    ''' Clears only the pending values; the stored settings stay until SaveGlobalSettings reaches
    ''' its empty-URL branch.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        txtSharePointListSource.Text = ""
        SettingsURL = ""
        SettingsListGUID = ""
    End Sub
End Class
