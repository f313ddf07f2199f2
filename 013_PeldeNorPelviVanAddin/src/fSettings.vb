' Shows and edits per-user preferences held on the shared objTeamSettings object: popup hiding,
' ribbon placement and dedicated tabs for the explorer and inspector windows, context menu
' position, reply template use, and a default problem category and type for new cases. Load sets
' the localised captions, copies the stored values into the controls and fills the category combo.
' Choosing a category refills the type combo from that category's own type list. Save copies the
' control values back and writes them to the registry before closing, while Cancel closes without
' writing anything.
Imports PeldeNor.PelviVanHelper

Public Class fSettings
    ''' <summary>
    ''' Clears the type combo first, so a category text not found in dicProblemCategories leaves it
    ''' empty. The type lookup runs under Resume Next, so a category missing from
    ''' problemCategoryTypes leaves clstTemp as Nothing and adds no types instead of reaching the
    ''' error handler.
    ''' </summary>
    Private Sub cboProblemCategoryNewCase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProblemCategoryNewCase.SelectedIndexChanged
        ' 10:
        On Error GoTo L0
        ' 20:

        ' 30:
        cboProblemTypeNewCase.Items.Clear()
        ' 40:
        If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewCase.Text) Then
            ' 50:
            On Error Resume Next
            ' 60:
            Dim clstTemp As PelviVanHelper.cPlainList = mVariables.objTeamSettings.problemCategoryTypes(cboProblemCategoryNewCase.Text)
            ' 70:
            Err.Clear()
            ' 80:
            If clstTemp IsNot Nothing Then
                ' 90:
                Call mCommonCodes.subAddToComboOrList(cboProblemTypeNewCase, clstTemp.dicList, True)
                ' 100:
            End If
            ' 110:
        End If
        ' 120:
        Exit Sub
' Errors raised before the Resume Next switch are passed to subGlobalErrorHandler with Err, Erl
' and a location string.
L0:
        ' 130:
        subGlobalErrorHandler(Err(), Erl(), "NewIssueForm.cboProblemCategory_Click", "")
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Nothing is copied back to objTeamSettings, so any changes made in the controls are
        ' dropped.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Check boxes are stored through CInt, so True becomes -1 and False becomes 0. Load turns them
    ''' back with CBool, where any nonzero value counts as checked. For each ribbon, the First
    ''' option is stored as 0 and anything else as 1.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' 10:
        On Error GoTo L0
        ' 20:

        ' 30:

        ' 40:
        With objTeamSettings
            ' 50:

            ' 60:
            .HidePopupMessage = CInt(chkHidePopupMessage.Checked)
            ' 70:
            If optInspectorRibbonFirst.Checked = True Then
                ' 80:
                .InspectorRibbonPlacement = 0
                ' 90:
            Else
                ' 100:
                .InspectorRibbonPlacement = 1
                ' 110:
            End If
            ' 120:
            If optExplorerRibbonFirst.Checked = True Then
                ' 130:
                .ExplorerRibbonPlacement = 0
                ' 140:
            Else
                ' 150:
                .ExplorerRibbonPlacement = 1
                ' 160:
            End If
            ' 170:
            .intUseDedicatedRibbonTabExplorer = CInt(chkDedicatedRibbonTabExplorer.Checked)
            ' 180:
            .intUseDedicatedRibbonTabInspector = CInt(chkDedicatedRibbonTabInspector.Checked)
            ' 190:
            .strDefaultProblemCategory = cboProblemCategoryNewCase.Text
            ' 200:
            .strDefaultProblemType = cboProblemTypeNewCase.Text

            ' 210:
            .intContextMenuOnTop = CInt(chkContextMenuOnTop.Checked)

            ' 220:
            .intUseReplyTemplate = CInt(chkUseReplyTemplate.Checked)
            ' The category and type are stored as whatever text the combos hold at this point.
            .intReplyAll = CInt(chkReplyAll.Checked)
            ' 230:
        End With
        ' 240:
        objTeamSettings.SaveSettingsToRegistry()

        ' Runs only after the registry write, so if that write raises an error, control jumps to
        ' L0 and the form stays open.
        Me.Close()

        ' 250:
        Exit Sub
L0:
        ' 260:
        subGlobalErrorHandler(Err(), Erl(), "fSettings.cmdSave.Click", "")
    End Sub

    ''' <summary>
    ''' Fills the category combo before applying the stored default. If that default matches an item
    ''' and the selection changes, the category handler runs and refills the types before the
    ''' default type text is set.
    ''' </summary>
    Private Sub fSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 10:
        On Error GoTo L0
        ' 40:
        chkUseReplyTemplate.Text = LANG_chkUseReplyTemplate
        ' 80:
        gbUIPlacementDesc.Text = LANG_gbUIPlacementDesc
        lblExplorerWindow.Text = LANG_lblExplorerWindow
        ' Both windows reuse the same first and last placement captions.
        optExplorerRibbonFirst.Text = LANG_FIRST_PLACEMENT
        optExplorerRibbonLast.Text = LANG_LAST_PLACEMENT
        lblnspectorWindow.Text = LANG_lblnspectorWindow
        chkDedicatedRibbonTabInspector.Text = LANG_chkDedicatedRibbonTabInspector
        lblRibbonRestartRequired.Text = LANG_lblRibbonRestartRequired
        chkDedicatedRibbonTabExplorer.Text = LANG_chkDedicatedRibbonTabExplorer
        optInspectorRibbonFirst.Text = LANG_FIRST_PLACEMENT
        optInspectorRibbonLast.Text = LANG_LAST_PLACEMENT

        cmdSave.Text = LANG_SAVE
        cmdCancel.Text = LANG_CANCEL
        chkContextMenuOnTop.Text = LANG_CONTEXT_MENU_ON_TOP
        Me.Text = LANG_MY_PREFERENCES

        With objTeamSettings
            ' A stored value of 0 leaves the box unchecked, and any other value checks it.
            chkHidePopupMessage.Checked = CBool(.HidePopupMessage)

            ' Only 0 selects First; every other stored value selects Last, which mirrors Save
            ' writing 1.
            If .InspectorRibbonPlacement = 0 Then
                optInspectorRibbonFirst.Checked = True
            Else
                optInspectorRibbonLast.Checked = True
            End If

            If .ExplorerRibbonPlacement = 0 Then
                optExplorerRibbonFirst.Checked = True
            Else
                optExplorerRibbonLast.Checked = True
            End If

            chkDedicatedRibbonTabExplorer.Checked = CBool(.intUseDedicatedRibbonTabExplorer)
            chkDedicatedRibbonTabInspector.Checked = CBool(.intUseDedicatedRibbonTabInspector)
            ' 380:
            Call mCommonCodes.subAddToComboOrList(cboProblemCategoryNewCase, .dicProblemCategories.dicList, True)
            ' 390:
            On Error Resume Next
            ' 400:
            If cboProblemCategoryNewCase.Text <> "" Then
                ' 410:
                If .problemCategoryTypes.ContainsKey(cboProblemCategoryNewCase.Text) Then
                    ' 420:
                    Call mCommonCodes.subAddToComboOrList(cboProblemTypeNewCase, .problemCategoryTypes(cboProblemCategoryNewCase.Text).dicList, True)
                    ' 430:
                End If
                ' 440:
            End If
            ' 450:
            Err.Clear()
            ' 460:
            On Error Resume Next
            ' 470:
            cboProblemCategoryNewCase.Text = .strDefaultProblemCategory
            ' 480:
            Err.Clear()
            ' 490:
            On Error Resume Next
            ' 500:
            cboProblemTypeNewCase.Text = .strDefaultProblemType
            ' 510:
            Err.Clear()

            ' 520:
            chkContextMenuOnTop.Checked = CBool(.intContextMenuOnTop)
            ' 530:
            chkUseReplyTemplate.Checked = CBool(.intUseReplyTemplate)
            ' Still under the earlier Resume Next, so an error in these last assignments is
            ' skipped rather than reported.
            chkReplyAll.Checked = CBool(.intReplyAll)

        End With
        ' 630:
        Exit Sub
' Reports load failures that occur before the Resume Next switch, such as a failed caption or
' stored-value assignment.
L0:
        ' 640:
        subGlobalErrorHandler(Err(), Erl(), "fSettings.Form.Load", "")

    End Sub
End Class
