' Presents a dialog for choosing which columns to display and returns the choice as a
' cColumnsToShow. The caller passes the current selection to LoadColumns, which fills two list
' views. One is a fixed list of mandatory fields that are always checked. The other holds the
' optional fields, each checked when its key is already in the current selection's DicList. On
' confirm, the keys of the checked optional items are copied into NewChosenColumns and
' DialogResult becomes OK. The caller reads that field once the dialog returns. Each routine with
' a handler sends errors to subGlobalErrorHandler along with its own name.
Imports PeldeNor.TeamIssueTrackerHelper
Public Class frmColumns
    ''' <summary>
    ''' Starts empty for each new instance and is filled only by cmdConfirm_Click, so the caller
    ''' should read it only after an OK result.
    ''' </summary>
    Public NewChosenColumns As New cColumnsToShow

    ''' <summary>
    ''' Looks up the column key, such as "DueDate" or "CF_" plus a field name, in the current
    ''' selection.
    ''' </summary>
    Private Function IsColumnChecked(ColumnName As String, CurrentChosenColumns As cColumnsToShow) As Boolean
10:     On Error GoTo L0
20:     Dim Result As Boolean = False
30:     Result = CurrentChosenColumns.DicList.ContainsKey(ColumnName)
40:     Return Result
' After an error the handler runs and the function ends without a Return, so VB gives back the
' default False and the column shows unchecked.
L0:
60:     subGlobalErrorHandler(Err, Erl, "frmColumns.IsColumnChecked", "")
    End Function

    ''' <summary>
    ''' Each item is added with a key, a localized caption and the image key "field". Only the key
    ''' is matched against the selection and later saved, so captions can change without affecting
    ''' stored choices.
    ''' </summary>
    Public Sub LoadColumns(CurrentChosenColumns As cColumnsToShow, searchMode As enSearchMode)
10:     On Error GoTo L0
        cmdConfirm.Text = LANG_CONFIRM
        cmdCancel.Text = LANG_CANCEL
        colMandatory.Text = LANG_MANDATORY_FIELDS
        colFieldNames.Text = LANG_OPTIONAL_FIELDS
        Me.Text = LANG_CHOOSE_COLUMNS_TO_DISPLAY

20:     With lvCompulsory
30:         .Items.Add("Subject", LANG_SUBJECT, "field").Checked = True
40:         .Items.Add("TicketID", LANG_TICKET_ID, "field").Checked = True
50:     End With
60:     With lvColumns
70:         .Items.Add("SharePointList", LANG_SHAREPOINT_LIST, "field").Checked = IsColumnChecked("SharePointList", CurrentChosenColumns)
80:         .Items.Add("AssignTo", LANG_ASSIGN_TO, "field").Checked = IsColumnChecked("AssignTo", CurrentChosenColumns)
90:         .Items.Add("DueDate", LANG_DUE_DATE, "field").Checked = IsColumnChecked("DueDate", CurrentChosenColumns)
100:        .Items.Add("SenderName", LANG_CALLER, "field").Checked = IsColumnChecked("SenderName", CurrentChosenColumns)
110:        .Items.Add("SenderEmailAddress", LANG_EMAIL, "field").Checked = IsColumnChecked("SenderEmailAddress", CurrentChosenColumns)
120:        .Items.Add("SenderMobile", LANG_MOBILE, "field").Checked = IsColumnChecked("SenderMobile", CurrentChosenColumns)
130:        .Items.Add("SenderContactNumber", LANG_PHONE, "field").Checked = IsColumnChecked("SenderContactNumber", CurrentChosenColumns)
140:        .Items.Add("SenderAddress", LANG_ADDRESS, "field").Checked = IsColumnChecked("SenderAddress", CurrentChosenColumns)
150:        .Items.Add("SenderCompanyName", LANG_COMPANY, "field").Checked = IsColumnChecked("SenderCompanyName", CurrentChosenColumns)
160:        .Items.Add("ResponseDate", LANG_RESPONSE_DATE, "field").Checked = IsColumnChecked("ResponseDate", CurrentChosenColumns)
170:        .Items.Add("Resolved", LANG_RESOLVED, "field").Checked = IsColumnChecked("Resolved", CurrentChosenColumns)
180:        .Items.Add("Rejected", LANG_REJECTED, "field").Checked = IsColumnChecked("Rejected", CurrentChosenColumns)
190:        .Items.Add("ResolvedDate", LANG_RESOLVED_DATE, "field").Checked = IsColumnChecked("ResolvedDate", CurrentChosenColumns)
200:        .Items.Add("ProblemCategory", LANG_CATEGORY, "field").Checked = IsColumnChecked("ProblemCategory", CurrentChosenColumns)
210:        .Items.Add("ProblemType", LANG_TYPE, "field").Checked = IsColumnChecked("ProblemType", CurrentChosenColumns)
220:        .Items.Add("ProblemStatus", LANG_STATUS, "field").Checked = IsColumnChecked("ProblemStatus", CurrentChosenColumns)
230:        .Items.Add("ServiceLevel", LANG_SERVICE_LEVEL, "field").Checked = IsColumnChecked("ServiceLevel", CurrentChosenColumns)
240:        .Items.Add("Importance", LANG_IMPORTANCE, "field").Checked = IsColumnChecked("Importance", CurrentChosenColumns)
250:        .Items.Add("TimeSpent", LANG_TIME_SPENT, "field").Checked = IsColumnChecked("TimeSpent", CurrentChosenColumns)
260:        .Items.Add("Rate", LANG_RATE, "field").Checked = IsColumnChecked("Rate", CurrentChosenColumns)
270:        .Items.Add("Created", LANG_CREATED, "field").Checked = IsColumnChecked("Created", CurrentChosenColumns)
280:        .Items.Add("Modified", LANG_MODIFIED, "field").Checked = IsColumnChecked("Modified", CurrentChosenColumns)
290:        .Items.Add("Author", LANG_AUTHOR, "field").Checked = IsColumnChecked("Author", CurrentChosenColumns)
300:        .Items.Add("Editor", LANG_MODIFIED_BY, "field").Checked = IsColumnChecked("Editor", CurrentChosenColumns)
310:        .Items.Add("CompletedBy", LANG_COMPLETED_BY, "field").Checked = IsColumnChecked("CompletedBy", CurrentChosenColumns)
            ' The six duration and cost columns are offered only outside Global search mode.
            ' Global mode lists 25 fixed optional items and any other mode lists 31, with the
            ' custom entries following in both cases.
            If (searchMode <> enSearchMode.Global) Then
320:            .Items.Add("RaiseDuration", LANG_RAISE_DURATION, "field").Checked = IsColumnChecked("RaiseDuration", CurrentChosenColumns)
330:            .Items.Add("ResponseDuration", LANG_RESPONSE_DURATION, "field").Checked = IsColumnChecked("ResponseDuration", CurrentChosenColumns)
340:            .Items.Add("OpenDuration", LANG_OPEN_DURATION, "field").Checked = IsColumnChecked("OpenDuration", CurrentChosenColumns)
350:            .Items.Add("ResolutionDuration", LANG_RESOLUTION_DURATION, "field").Checked = IsColumnChecked("ResolutionDuration", CurrentChosenColumns)
360:            .Items.Add("BreachDuration", LANG_BREACH_DURATION, "field").Checked = IsColumnChecked("BreachDuration", CurrentChosenColumns)
370:            .Items.Add("TotalCost", LANG_TOTAL_COST, "field").Checked = IsColumnChecked("TotalCost", CurrentChosenColumns)
            End If
            'Custom lists ====================================================================================================
380:        Dim objCustomList As cSingleList
390:        For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
400:            .Items.Add("CL_" & objCustomList.ListName, objCustomList.ListName, "field").Checked = IsColumnChecked("CL_" & objCustomList.ListName, CurrentChosenColumns)
410:        Next
420:        Dim objCustomField As cCustomField
430:        For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
440:            .Items.Add("CF_" & objCustomField.Name, objCustomField.Name, "field").Checked = IsColumnChecked("CF_" & objCustomField.Name, CurrentChosenColumns)
450:        Next
460:        For Each objCustomList In objTeamSettings.objParentLists.DicList.Values
470:            .Items.Add("CLP_" & objCustomList.ListName, objCustomList.ListName, "field").Checked = IsColumnChecked("CLP_" & objCustomList.ListName, CurrentChosenColumns)
480:            If objCustomList.ChildName <> "" Then
490:                .Items.Add("CLC_" & objCustomList.ChildName, objCustomList.ChildName, "field").Checked = IsColumnChecked("CLC_" & objCustomList.ChildName, CurrentChosenColumns)
500:            End If
510:        Next
520:    End With
530:    Exit Sub
' An error partway through leaves the lists holding only the items added before the failure.
L0:
540:    subGlobalErrorHandler(Err, Erl, "frmColumns.LoadColumns", "")
    End Sub

    ''' <summary>
    ''' Only lvColumns is read here, so the mandatory Subject and TicketID items are never added to
    ''' NewChosenColumns.
    ''' </summary>
    Private Sub cmdConfirm_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo L0
20:     With lvColumns
30:         For Each obj As ListViewItem In .CheckedItems
                ' The form is hidden rather than closed, so confirming again on the same instance
                ' finds earlier keys still in the dictionary, and this check keeps a key from
                ' being added twice.
                If NewChosenColumns.DicList.ContainsKey(obj.Name) = False Then
40:                 NewChosenColumns.DicList.Add(obj.Name, obj.Name)
                End If
50:         Next
60:     End With
70:     Me.DialogResult = DialogResult.OK
80:     Me.Hide()
90:     Exit Sub
' If an error occurs in the loop, the DialogResult and Hide steps are skipped and the dialog stays
' open.
L0:
100:    subGlobalErrorHandler(Err, Erl, "frmColumns.cmdConfirm_Click", "")
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        ' Leaves NewChosenColumns unchanged, so the caller's existing selection is not altered by
        ' a cancel.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The lists are built by LoadColumns, which the caller must invoke before showing the form,
    ''' not by this handler.
    ''' </summary>
    Private Sub frmColumns_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
