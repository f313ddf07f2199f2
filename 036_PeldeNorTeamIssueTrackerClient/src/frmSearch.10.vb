' Lets a user forward a selected search result by email and filters search options on this form.
' Forward reads the single selected row of lvResult. From that row it takes the prefix code and
' ID, and the caller's To data. It then opens a prepared Outlook mail item for the user. The combo
' box handlers show only the search frame that matches the chosen field, and fill dependent value
' lists from dictionaries in objTeamSettings. Errors go to subGlobalErrorHandler, which is given
' Erl and a label for the routine.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports PeldeNor.TeamIssueTrackerHelper
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only when exactly one row is selected. It builds nothing unless the prefix is
    ''' non-empty, the ID is positive and a mail configured list exists for that prefix. The subject
    ''' joins the first column with the second in brackets, for example "Printer down [ABC-12]".
    ''' </summary>
    Private Sub Forward()
        'FORWARDING MESSAGE
10:     On Error GoTo ErrorHandler
20:     Dim strTo As String = ""
30:     Dim lngId As Integer = 0
40:     If lvResult.SelectedItems.Count = 1 Then
50:         Dim lvi As ListViewItem = Me.lvResult.SelectedItems(0)
60:         If lvi IsNot Nothing Then
                ' The tag on the second column holds the caller email and To data, which is parsed
                ' here before the prefix and ID are taken from the column's text.
                Dim objCallerEmailAndTodata As CallerEmailAndToData = GetEmailAndToDataFromText(lvi.SubItems(1).Tag)
70:             Dim strPrefix As String = GetPrefixCodeFromPrefixCodeIDString(lvi.SubItems(1).Text)
80:             lngId = GetID(lvi.SubItems(1).Text)
90:             If Not strPrefix = "" And lngId > 0 Then
100:                objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
110:                If Not objSelectedConfigureList Is Nothing Then
120:                    Dim strSubject As String = lvi.SubItems(0).Text & " [" & lvi.SubItems(1).Text & "]"

140:                    On Error Resume Next
150:                    strTo = objCallerEmailAndTodata.FieldTo
160:                    On Error GoTo ErrorHandler
180:                    Dim oMailItem = oua.CreateItem(Outlook.OlItemType.olMailItem)
190:                    Dim olkInsp As Object = Nothing
200:                    With oMailItem
210:                        .Subject = strSubject
230:                        subAssignCommonEmailAddress(oMailItem, False, strTo)
240:                        olkInsp = SetEmailWithTicketBodyFromID(oMailItem, lngId)
250:                        If olkInsp Is Nothing Then
260:                            .Display()
270:                        Else
280:                            olkInsp.Display()
290:                        End If
300:                    End With
310:                End If
320:            End If
330:        End If
340:    End If
350:    Exit Sub
' Erl gives the numeric label of the statement that failed, so the global handler can tell which
' step broke.
ErrorHandler:
360:    subGlobalErrorHandler(Err, Erl, "Search.cmdForward_Click", "")

    End Sub

    'START OF RELATED CHILD FUNCTION
    ' ALLOW ONLY NUMERIC IN TEXTBOX
    Private Sub txtTimeSpentValue_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTimeSpentValue.KeyPress
        ' The shared helper works on the typed key character, so the time spent box gets only
        ' numeric input.
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ' SEARCH OPTION FRAME SECTION
    Private Sub cmbSearchFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSearchFields.SelectedIndexChanged
        ' Each time the field selection changes, the frames are reset so that only one option
        ' frame shows.
        SearchFilterChange()
    End Sub

    ' SEARCH OPTION SELECTION FUNCTION
    Private Sub SearchFilterChange()
10:     On Error Resume Next
20:     FrameKeyword.Visible = False
30:     FrameProblem.Visible = False
40:     FrameCustomFields.Visible = False
50:     FrameCustomListsParentChild.Visible = False
60:     FrameStatus.Visible = False
70:     frameTimeSpent.Visible = False
80:     frameTechnicians.Visible = False
90:     FrameServiceLevel.Visible = False
100:    FrameCompany.Visible = False
110:    FrameImportance.Visible = False

        ' Set the visibility, based on which option was selected.
120:    Select Case cmbSearchFields.SelectedIndex
            ' Index 0, or -1 when nothing is selected, matches no case, so every frame stays
            ' hidden.
            Case 1
130:            FrameKeyword.Visible = True
140:        Case 2
150:            FrameProblem.Visible = True
160:        Case 3
170:            frameTechnicians.Visible = True
180:        Case 4
190:            FrameStatus.Visible = True
200:        Case 5
210:            FrameServiceLevel.Visible = True
220:        Case 6
230:            FrameCompany.Visible = True
240:        Case 7
250:            FrameImportance.Visible = True
260:        Case 8
270:            frameTimeSpent.Visible = True
280:        Case 9
290:            FrameCustomFields.Visible = True
300:        Case 10
310:            FrameCustomListsParentChild.Visible = True
320:    End Select
        ' Clears any error left over from the Resume Next section, so no stale Err value reaches
        ' later code.
        Err.Clear()

    End Sub

    'CUSTOM FIELD NAME SELECTIONCHANGED FUNCTION
    Private Sub cboCustomFieldNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCustomFieldNames.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
20:     Dim strFieldName As String = cboCustomFieldNames.SelectedItem
30:     Dim objSingleList As cSingleList
40:     cboCustomFieldValue.Items.Clear()
50:     If objTeamSettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
60:         On Error Resume Next
70:         objSingleList = objTeamSettings.objCustomLists.DicList.Item(strFieldName)
80:         Err.Clear()
90:         On Error GoTo ErrorHandler
100:        If Not objSingleList Is Nothing Then
110:            subAddToComboOrList(cboCustomFieldValue, objSingleList.dicList, True)
120:        End If
130:    End If
140:    Exit Sub
' Reached for failures outside the Resume Next section, such as clearing the value combo or
' filling it.
ErrorHandler:
150:    subGlobalErrorHandler(Err, Erl, "Search.cboCustomFieldNames_SelectedIndexChanged", "")
    End Sub

    'PROBLEM CATEGORY SELECTION CHANGED FUNCTION
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCategory.SelectedIndexChanged
10:     On Error GoTo ErrorHandler
20:     Dim objSingleList As cSingleList
30:     cmbType.Items.Clear()
40:     If objTeamSettings.dicProblemCategories.dicList.ContainsKey(cmbCategory.Text) Then
50:         On Error Resume Next
60:         objSingleList = objTeamSettings.problemCategoryTypes.Item(cmbCategory.Text)
70:         Err.Clear()
80:         If Not objSingleList Is Nothing Then
90:             subAddToComboOrList(cmbType, objSingleList.dicList, True)
100:        End If
110:    End If
120:    Exit Sub
' Resume Next is never turned off after the lookup, so a failure in filling cmbType is ignored and
' does not arrive here.
ErrorHandler:
130:    subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")

    End Sub

    ' IF BUTTON CLICKED THEN PERFORM SEARCH
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        ' The click only starts the timer-driven search, so the button returns at once.
        Search()
    End Sub

    ' SHOW PROGBAR AND START TIMER
    Private Sub Search()
1:      On Error Resume Next
        ' The progress bar is shown first, so the user sees activity before the timer's work
        ' begins.
        pb.Visible = True
        ' Enabling TimerSearch hands the search to the timer's tick, which keeps the click handler
        ' short.
        TimerSearch.Enabled = True
        ' Clears any error that Resume Next swallowed, so a failed UI update leaves no stale Err
        ' state.
        Err.Clear()
    End Sub

End Class
