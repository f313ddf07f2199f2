' Keeps the checkboxes and option buttons of this settings control in step with the shared
' settings object in mGlobalVariables.objMySettings. Loading copies each setting into its control
' and builds some captions from the configured activity and project titles. Saving copies the
' controls back, updates project codes, then persists. Errors in either routine go to
' modErrorHandling.subGlobalErrorHandler along with Erl, the numbered line that failed.
Imports PeldeNor.TeamTimeSheetCommon

Public Class ucMySettings
    ''' <summary>
    ''' Any ribbon placement other than 0 selects the "Last" option. The dedicated ribbon tab values
    ''' are assigned directly to Checked, so they are converted to Boolean.
    ''' </summary>
    Private Sub subGetSettings()
10:     On Error GoTo L0
20:     Dim objMySettings As cMySettings = mGlobalVariables.objMySettings
30:     chkAutoSyncToDB.Checked = objMySettings.AutoSyncToDB
40:     chkTagTaskToCategories.Checked = objMySettings.TagTaskToCategories
50:     chkTagProjectToCategories.Checked = objMySettings.TagProjectToCategories
60:     chkAddProjectColorCodes.Checked = objMySettings.AddProjectColorCodes
70:     chkTagTaskToCategories.Text = "Add " & mGlobalVariables.objMySettings.ActivityTitle & " to the categories field of the item when tagged"
80:     chkTagProjectToCategories.Text = "Add " & mGlobalVariables.objMySettings.ProjectTitle & " to the categories field of the item when tagged"
90:     chkAddProjectColorCodes.Text = "Add " & mGlobalVariables.objMySettings.ProjectTitle & " Color Codes to Master Category List (Only applicable to Outlook 2007 and above)"
100:    chkShowConfirmationWhenSyncSuccess.Checked = objMySettings.ShowConfirmationWhenSyncSuccess
110:    If objMySettings.InspectorRibbonPlacement = 0 Then
120:        optInspectorRibbonFirst.Checked = True
130:    Else
140:        optInspectorRibbonLast.Checked = True
150:    End If
160:    If objMySettings.ExplorerRibbonPlacement = 0 Then
170:        optExplorerRibbonFirst.Checked = True
180:    Else
190:        optExplorerRibbonLast.Checked = True
200:    End If
210:    chkDedicatedRibbonTabExplorer.Checked = objMySettings.intUseDedicatedRibbonTabExplorer
220:    chkDedicatedRibbonTabInspector.Checked = objMySettings.intUseDedicatedRibbonTabInspector
290:    objMySettings = Nothing
300:    Exit Sub
' The handler receives Erl, so every statement above carries a line number to pinpoint the
' failure.
L0:
310:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucPersonalSettings.subGetSettings", "")
    End Sub
    ''' <summary>
    ''' Order matters here. The controls are written into the settings object first, then
    ''' MyProjectsTasks is passed to UpdateProjectCodesToLocalSettings, and only then does
    ''' SaveSettings persist both changes. "First" maps to placement 0 and anything else to 1.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     Dim objMySettings As cMySettings = mGlobalVariables.objMySettings
30:     objMySettings.AutoSyncToDB = chkAutoSyncToDB.Checked
50:     objMySettings.TagTaskToCategories = chkTagTaskToCategories.Checked
60:     objMySettings.TagProjectToCategories = chkTagProjectToCategories.Checked
70:     objMySettings.AddProjectColorCodes = chkAddProjectColorCodes.Checked
80:     objMySettings.ShowConfirmationWhenSyncSuccess = chkShowConfirmationWhenSyncSuccess.Checked
90:     If optInspectorRibbonFirst.Checked Then
100:        objMySettings.InspectorRibbonPlacement = 0
110:    Else
120:        objMySettings.InspectorRibbonPlacement = 1
130:    End If
140:    If optExplorerRibbonFirst.Checked Then
150:        objMySettings.ExplorerRibbonPlacement = 0
160:    Else
170:        objMySettings.ExplorerRibbonPlacement = 1
180:    End If
190:    objMySettings.intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
200:    objMySettings.intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked
240:    objMySettings = Nothing
250:    UpdateProjectCodesToLocalSettings(mGlobalVariables.objMySettings.MyProjectsTasks)
260:    mGlobalVariables.objMySettings.SaveSettings()
        ' This line is reached only when no error occurred. After a jump to L0 the function
        ' returns its default value, False.
        SaveGlobalSettings = True
270:    Exit Function
L0:
280:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "ucPersonalSettings.SaveGlobalSettings", "")
    End Function

    Private Sub ucMySettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The controls are filled once, when the control loads, from whatever the shared settings
        ' hold at that moment.
        subGetSettings()
    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub
End Class
