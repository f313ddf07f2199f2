' Runs a dialog where the user picks a problem category and then a problem type for a
' knowledge-base entry generated from an email. Loading fills the category list from the team
' settings, and each category change rebuilds the type list from that category's type lookup. Both
' buttons hide the form rather than close it, so the selections and the blnProceed flag can still
' be read afterwards.
Imports PeldeNor.IssueTrackerHelper

Public Class fGenerateKB
    ''' <summary>
    ''' Only the Generate button sets this to True, and Cancel leaves it alone, so on a new instance
    ''' it stays False unless the user confirms.
    ''' </summary>
    Public blnProceed As Boolean
    ''' <summary>
    ''' The type lookup runs under Resume Next, so a category with no entry in problemCategoryTypes
    ''' leaves the type list empty instead of reaching the global error handler.
    ''' </summary>
    Private Sub cboProblemCategoryNewKB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProblemCategoryNewKB.SelectedIndexChanged
        '1:
        On Error GoTo L0
        '2:

        '3:
        cboProblemTypeNewKB.Items.Clear()
        '4:
        If mVariables.objTeamSettings.dicProblemCategories.dicList.ContainsKey(cboProblemCategoryNewKB.Text) = True Then
            '5:
            On Error Resume Next
            '6:
            Dim objCategoryType As cSingleList = mVariables.objTeamSettings.problemCategoryTypes.Item(cboProblemCategoryNewKB.Text)
            '7:
            Err.Clear()
            '8:
            If objCategoryType IsNot Nothing Then
                '9:
                mCommonCodes.subAddToComboOrList(cboProblemTypeNewKB, objCategoryType.dicList, True)
                '10:
            End If
            '11:
        End If
        '12:
        Exit Sub
L0:
        '13:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "GenerateKB.cboProblemCategoryNewKB_Click", "")
    End Sub

    Private Sub fGenerateKB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '1:
        On Error GoTo L0
        lblSelectCategory.Text = LANG_SELECT_A_CATEGORY
        lblSelectType.Text = LANG_SELECT_A_TYPE
        Me.Text = LANG_GENERATE_KB_FROM_EMAIL
        cmdGenerateKB.Text = LANG_GENERATE_KB
        cmdCancel.Text = LANG_CANCEL

        '2:
        mCommonCodes.subAddToComboOrList(cboProblemCategoryNewKB, mVariables.objTeamSettings.dicProblemCategories.dicList, True)

        '3:
        Exit Sub
L0:
        '4:
        modErrorHandling.subGlobalErrorHandler(Err, Erl, "GenerateKB.Form_Load", "")
    End Sub

    ''' <summary>
    ''' Hide keeps the instance alive, so the chosen category and type stay readable after this
    ''' returns.
    ''' </summary>
    Private Sub cmdGenerateKB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGenerateKB.Click
        Me.blnProceed = True
        Me.Hide()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub
End Class
