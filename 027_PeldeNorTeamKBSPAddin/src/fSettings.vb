' Shows and edits the user's preferences held in the shared object mVariables.objTeamSettings. On
' load, the form puts text from mLanguages on its controls and copies the current settings into
' checkboxes, option buttons and combo boxes. Picking a problem category refills the problem type
' combo from that category's type list. Save writes every control back onto the same settings
' object, calls SaveSettingsToLocalCache and closes. Cancel only closes, so nothing is written
' unless Save runs.
Imports PeldeNor.TeamKBSPHelper

Public Class fSettings

    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
10:
        On Error GoTo L0
20:
        ' Get problem Types
30:
        ' Clearing first stops types from the previous category from lingering; if the new
        ' category is unknown, the type list stays empty.
        cboProblemTypeNewCase.Items.Clear()
40:
        If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewCase.Text) Then
50:
            ' A category can be in dicProblemCategories without an entry in problemCategoryTypes,
            ' so a failed lookup leaves objList as Nothing instead of reaching L0. Resume Next
            ' stays in force for the rest of this handler.
            On Error Resume Next
60:
            Dim objList As cSingleList = objTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewCase.Text)
70:
            Err.Clear()
80:
            If Not objList Is Nothing Then
90:
                subAddToComboOrList(cboProblemTypeNewCase, objList.dicList, True)
100:
            End If
110:
        End If
120:
        Exit Sub
L0:
130:
        ' Erl passes the numeric label of the failing line, 10 to 120, to the global handler.
        Call subGlobalErrorHandler(Err, Erl, "NewIssueForm.cboProblemCategory_Click", "")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:
        On Error GoTo L0
20:
        Dim objFSettings As cTeamSettings = mVariables.objTeamSettings
30:
        objFSettings.HideProgressBar = chkHideProgressDialog.Checked
40:
        objFSettings.HidePopupMessage = chkHidePopupMessage.Checked
50:
        objFSettings.OpenPublishedItemInWebBrowser = chkOpenItemAfterSuccessfulPublish.Checked
60:
        ' Placement is stored as 0 for first and 1 for last; load maps 0 to first and any other
        ' value to last, so a saved value reads back the same way.
        If optInspectorRibbonFirst.Checked = True Then
70:
            objFSettings.InspectorRibbonPlacement = 0
80:
        Else
90:
            objFSettings.InspectorRibbonPlacement = 1
100:
        End If
110:
        If optExplorerRibbonFirst.Checked = True Then
120:
            objFSettings.ExplorerRibbonPlacement = 0
130:
        Else
140:
            objFSettings.ExplorerRibbonPlacement = 1
150:
        End If
160:
        objFSettings.intUseDedicatedRibbonTabExplorer = chkDedicatedRibbonTabExplorer.Checked
170:
        objFSettings.intUseDedicatedRibbonTabInspector = chkDedicatedRibbonTabInspector.Checked
180:
        ' The combo's current text is stored as the default, so an empty selection saves an empty
        ' default.
        objFSettings.strDefaultProblemCategory = Me.cboProblemCategoryNewCase.Text
190:
        objFSettings.strDefaultProblemType = Me.cboProblemTypeNewCase.Text
200:
        objFSettings.intContextMenuOnTop = chkContextMenuOnTop.Checked
210:
        objFSettings.strDefaultSPList = cboDefaultList.Text
220:
        objFSettings.intUseReplyTemplate = chkUseReplyTemplate.Checked
230:
        ' Only the local reference is dropped; the save call below goes through
        ' mVariables.objTeamSettings, which holds the object whose properties were just set.
        objFSettings = Nothing
        Call mVariables.objTeamSettings.SaveSettingsToLocalCache()
240:
        ' An error on any earlier numbered line jumps to L0, so the form is not closed here and
        ' the user can retry.
        Me.Close()
250:
        Exit Sub
L0:
260:
        Call subGlobalErrorHandler(Err, Erl, "fSettings.cmdSave.Click", "")
    End Sub

    Private Sub fSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:
        On Error GoTo L0
20:
        Me.chkHideProgressDialog.Text = mLanguages.LANG_chkHideProgressDialog
30:
        Me.chkOpenItemAfterSuccessfulPublish.Text = mLanguages.LANG_chkOpenItemAfterSuccessfulPublish
40:
        Me.chkUseReplyTemplate.Text = mLanguages.LANG_chkUseReplyTemplate
50:
        Me.lblDefaultProblemCategory.Text = mLanguages.LANG_lblDefaultProblemCategory
60:
        Me.lblDefaultProblemType.Text = mLanguages.LANG_lblDefaultProblemType
70:
        Me.lblDefaultList.Text = mLanguages.LANG_DEFAULT_SHAREPOINT_LIST_ON_NEW_EMPTY_TICKET
80:
        Me.gbUIPlacementDesc.Text = mLanguages.LANG_gbUIPlacementDesc
90:
        Me.lblExplorerWindow.Text = mLanguages.LANG_lblExplorerWindow
100:
        Me.optExplorerRibbonFirst.Text = mLanguages.LANG_FIRST_PLACEMENT
110:
        Me.optExplorerRibbonLast.Text = mLanguages.LANG_LAST_PLACEMENT
120:
        Me.lblnspectorWindow.Text = mLanguages.LANG_lblnspectorWindow
130:
        Me.chkDedicatedRibbonTabInspector.Text = mLanguages.LANG_chkDedicatedRibbonTabInspector
140:
        Me.lblRibbonRestartRequired.Text = mLanguages.LANG_lblRibbonRestartRequired
150:
        Me.chkDedicatedRibbonTabExplorer.Text = mLanguages.LANG_chkDedicatedRibbonTabExplorer
160:
        Me.optInspectorRibbonFirst.Text = mLanguages.LANG_FIRST_PLACEMENT
170:
        Me.optInspectorRibbonLast.Text = mLanguages.LANG_LAST_PLACEMENT
180:
        Me.cmdSave.Text = mLanguages.LANG_SAVE
190:
        Me.cmdCancel.Text = mLanguages.LANG_CANCEL
200:
        Me.chkContextMenuOnTop.Text = mLanguages.LANG_CONTEXT_MENU_ON_TOP
210:
        Me.Text = mLanguages.LANG_MY_PREFERENCES

220:
        Dim objTS As cTeamSettings = mVariables.objTeamSettings
230:
        ' From here on the settings are copied into the controls, the reverse of the mapping in
        ' cmdSave_Click.
        Me.chkHideProgressDialog.Checked = objTS.HideProgressBar
240:
        Me.chkHidePopupMessage.Checked = objTS.HidePopupMessage
250:
        Me.chkOpenItemAfterSuccessfulPublish.Checked = objTS.OpenPublishedItemInWebBrowser
260:
        If objTS.InspectorRibbonPlacement = 0 Then
270:
            Me.optInspectorRibbonFirst.Checked = True
280:
        Else
290:
            Me.optInspectorRibbonLast.Checked = True
300:
        End If
310:
        If objTS.ExplorerRibbonPlacement = 0 Then
320:
            Me.optExplorerRibbonFirst.Checked = True
330:
        Else
340:
            Me.optExplorerRibbonLast.Checked = True
350:
        End If
360:
        Me.chkDedicatedRibbonTabExplorer.Checked = objTS.intUseDedicatedRibbonTabExplorer
370:
        Me.chkDedicatedRibbonTabInspector.Checked = objTS.intUseDedicatedRibbonTabInspector
380:
        subAddToComboOrList(cboProblemCategoryNewCase, objTS.dicProblemCategories.dicList, True)
390:
        ' From this point Resume Next is in force to the end of the method, so later errors are
        ' skipped silently instead of reaching L0.
        On Error Resume Next
400:
        ' Right after the category list is filled its text may still be empty, and this block then
        ' does nothing; the type list is filled when the category text is set below and the
        ' selection change runs cboProblemCategoryNewCase_SelectedIndexChanged.
        If Me.cboProblemCategoryNewCase.Text <> "" Then
410:
            If objTS.problemCategoryTypes.ContainsKey(Me.cboProblemCategoryNewCase.Text) Then
420:
                subAddToComboOrList(Me.cboProblemTypeNewCase, objTS.problemCategoryTypes(Me.cboProblemCategoryNewCase.Text).dicList, True)
430:
            End If
440:
        End If
450:
        Err.Clear()
460:
        On Error Resume Next
470:
        Me.cboProblemCategoryNewCase.Text = objTS.strDefaultProblemCategory
480:
        Err.Clear()
490:
        On Error Resume Next
500:
        ' The type is set after the category so that the type combo already holds that category's
        ' types.
        Me.cboProblemTypeNewCase.Text = objTS.strDefaultProblemType
510:
        Err.Clear()
520:
        Me.chkContextMenuOnTop.Checked = objTS.intContextMenuOnTop
530:
        Me.chkUseReplyTemplate.Checked = objTS.intUseReplyTemplate
540:
        ' Each configured mail list adds its key as a choice for the default list, before the
        ' saved default is applied below.
        If objTS.objConfiguredListsMail.DicList.Count > 0 Then
550:
            For Each obj As cConfiguredList In objTS.objConfiguredListsMail.DicList.Values
560:
                cboDefaultList.Items.Add(GetKeyFromConfiguredListObject(obj))
570:
            Next
580:
        End If
590:
        On Error Resume Next
600:
        Me.cboDefaultList.Text = objTS.strDefaultSPList
610:
        Err.Clear()
620:
        objTS = Nothing
630:
        Exit Sub
L0:
640:
        Call subGlobalErrorHandler(Err, Erl, "fSettings.Form.Load", "")
    End Sub

    Private Sub chkUseReplyTemplate_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseReplyTemplate.CheckedChanged
    End Sub
End Class
