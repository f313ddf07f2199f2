' Shows the user's personal settings in a user control and writes them back. On load, it copies
' values from the shared objMySettings object into checkboxes and option buttons.
' SaveGlobalSettings copies the control states back onto the same object, updates project colour
' codes from MyProjectsTasks, and then persists the settings. Both routines send errors to
' subGlobalErrorHandler, and Erl reports the numeric label where the failure happened.
#Region "Option Statements"

Option Explicit On

#End Region

#Region "Imports"

Imports PeldeNor.TeamTimeSheetCommonSP

#End Region

Public Class ucMySettings

    ''' <summary>
    ''' Copies stored values into the controls and builds the category checkbox captions from the
    ''' configured activity and project titles. A placement of 0 selects "First"; any other value
    ''' selects "Last".
    ''' </summary>
    Private Sub subGetSettings()
        Const cstrFunctionName As String = "ucPersonalSettings.subGetSettings"

10:     On Error GoTo ErrHandler

20:     With objMySettings

30:         chkAutoSyncToDB.Checked = .AutoSyncToDB
50:         chkTagTaskToCategories.Checked = .TagTaskToCategories
60:         chkTagProjectToCategories.Checked = .TagProjectToCategories
70:         chkAddProjectColorCodes.Checked = .AddProjectColorCodes

80:         chkTagTaskToCategories.Text = "Add " & objMySettings.ActivityTitle & " to the categories field of the item when tagged"
90:         chkTagProjectToCategories.Text = "Add " & objMySettings.ProjectTitle & " to the categories field of the item when tagged"
100:        chkAddProjectColorCodes.Text = "Add " & objMySettings.ProjectTitle & " Color Codes to Master Category List (Only applicable to Outlook 2007 and above)"

120:        chkShowConfirmationWhenSyncSuccess.Checked = .ShowConfirmationWhenSyncSuccess

130:        If .InspectorRibbonPlacement = 0 Then
140:            optInspectorRibbonFirst.Checked = True
150:        Else
160:            optInspectorRibbonLast.Checked = True
170:        End If

180:        If .ExplorerRibbonPlacement = 0 Then
190:            optExplorerRibbonFirst.Checked = True
200:        Else
210:            optExplorerRibbonLast.Checked = True
220:        End If

230:        chkDedicatedRibbonTabExplorer.Checked = .intUseDedicatedRibbonTabExplorer
240:        chkDedicatedRibbonTabInspector.Checked = .intUseDedicatedRibbonTabInspector

        End With

300:    Exit Sub

' Errors are reported with this routine's name, and the controls stay partly filled.
ErrHandler:

310:    Call subGlobalErrorHandler(Err, Erl(), cstrFunctionName, "")

    End Sub

    ''' <summary>
    ''' Returns True only when every step, including SaveSettings, finishes without error. After an
    ''' error the result stays False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
        Const cstrFunctionName As String = "ucPersonalSettings.SaveGlobalSettings"

10:     On Error GoTo ErrHandler

20:     With objMySettings
30:         .AutoSyncToDB = chkAutoSyncToDB.Checked
50:         .TagTaskToCategories = chkTagTaskToCategories.Checked
60:         .TagProjectToCategories = chkTagProjectToCategories.Checked
70:         .AddProjectColorCodes = chkAddProjectColorCodes.Checked

80:         .ShowConfirmationWhenSyncSuccess = chkShowConfirmationWhenSyncSuccess.Checked

90:         If optInspectorRibbonFirst.Checked = True Then
100:            .InspectorRibbonPlacement = 0
110:        Else
120:            .InspectorRibbonPlacement = 1
130:        End If

140:        If optExplorerRibbonFirst.Checked = True Then
150:            .ExplorerRibbonPlacement = 0
160:        Else
170:            .ExplorerRibbonPlacement = 1
180:        End If

190:        .intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
200:        .intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked

240:    End With

        'Set Project Color Code
250:    UpdateProjectCodesToLocalSettings(objMySettings.MyProjectsTasks)

260:    objMySettings.SaveSettings()
        SaveGlobalSettings = True

270:    Exit Function
ErrHandler:

280:    Call subGlobalErrorHandler(Err, Erl(), cstrFunctionName, "")
        ' Leaves with the default False result, so callers can tell the save failed.
        Exit Function
    End Function

    ''' <summary>
    ''' Fills the controls when the control loads, so a later save writes back what the user saw and
    ''' changed.
    ''' </summary>
    Private Sub ucMySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subGetSettings()
    End Sub

End Class
