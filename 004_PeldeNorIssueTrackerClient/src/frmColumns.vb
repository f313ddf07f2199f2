' Column chooser dialog: LoadColumns must be called before the form is shown, filling a fixed list
' of mandatory columns and a list of optional ones checked according to the caller's current
' selection. Confirm copies the keys of the checked optional items into NewChosenColumns and sets
' DialogResult to OK. Both buttons only hide the form, so the caller can still read
' NewChosenColumns afterwards. Keys are the list item names, the same strings cColumnsToShow
' stores.
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mCommonCodes
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.modErrorHandling
Imports PeldeNor.IssueTrackerHelper.mVariables

Public Class frmColumns

    ''' <summary>
    ''' Starts empty and is filled only by cmdConfirm_Click; the mandatory Subject and TicketID
    ''' columns are never added to it.
    ''' </summary>
    Public NewChosenColumns As New cColumnsToShow

    ''' <summary>
    ''' Uses the dictionary's default key comparison, so a stored key must match the item name
    ''' exactly, including case; after an error the function falls through and returns False.
    ''' </summary>
    Private Function IsColumnChecked(ByVal ColumnName As String, _
                                     ByVal CurrentChosenColumns As cColumnsToShow) As Boolean

10:     On Error GoTo bail

20:     Dim blnRes As Boolean = False
30:     blnRes = CurrentChosenColumns.DicList.ContainsKey(ColumnName)
40:     Return blnRes
50:     Exit Function

bail:
60:     subGlobalErrorHandler(Err, Erl, "frmColumns.IsColumnChecked", "")
    End Function

    ''' <summary>
    ''' Items are appended to both list views without clearing them first. Each optional item uses
    ''' its key as its name and a translated caption as its text, and starts checked only when its
    ''' key is in CurrentChosenColumns. Custom lists and custom fields from objTeamSettings are
    ''' added last, kept apart from the built-in keys by the CL_ and CF_ prefixes; for example, a
    ''' list named Urgent becomes CL_Urgent.
    ''' </summary>
    Public Sub LoadColumns(ByVal CurrentChosenColumns As cColumnsToShow, _
                           ByVal searchMode As enSearchMode)

10:     On Error GoTo bail

        Me.cmdConfirm.Text = LANG_CONFIRM
        Me.cmdCancel.Text = LANG_CANCEL

        Me.colMandatory.Text = LANG_MANDATORY_FIELDS
        Me.colFieldNames.Text = LANG_OPTIONAL_FIELDS
        Me.Text = LANG_CHOOSE_COLUMNS_TO_DISPLAY


20:     With Me.lvCompulsory
30:         .Items.Add("Subject", LANG_SUBJECT, "field").Checked = True
40:         .Items.Add("TicketID", LANG_TICKET_ID, "field").Checked = True
50:     End With

        ' disable some columns if not in full mode
60:     With Me.lvColumns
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
            ' Items appear in the order they are added, so this entry sits between ResolvedDate
            ' and ProblemCategory.
            .Items.Add("AssociatedUsers", LANG_ASSOCIATED_USERS, "field").Checked = IsColumnChecked("AssociatedUsers", CurrentChosenColumns)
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
            ' The six duration and cost columns exist only outside Search mode. In Search mode a
            ' stored key such as TotalCost gets no item, so it cannot be checked, and confirm will
            ' not carry it into NewChosenColumns.
            If searchMode <> enSearchMode.Search Then
320:            .Items.Add("RaiseDuration", LANG_RAISE_DURATION, "field").Checked = IsColumnChecked("RaiseDuration", CurrentChosenColumns)
330:            .Items.Add("ResponseDuration", LANG_RESPONSE_DURATION, "field").Checked = IsColumnChecked("ResponseDuration", CurrentChosenColumns)
340:            .Items.Add("OpenDuration", LANG_OPEN_DURATION, "field").Checked = IsColumnChecked("OpenDuration", CurrentChosenColumns)
350:            .Items.Add("ResolutionDuration", LANG_RESOLUTION_DURATION, "field").Checked = IsColumnChecked("ResolutionDuration", CurrentChosenColumns)
360:            .Items.Add("BreachDuration", LANG_BREACH_DURATION, "field").Checked = IsColumnChecked("BreachDuration", CurrentChosenColumns)
370:            .Items.Add("TotalCost", LANG_TOTAL_COST, "field").Checked = IsColumnChecked("TotalCost", CurrentChosenColumns)

380:        End If

            '-- custom lists
390:        For Each ocustomList As cSingleList In objTeamSettings.objCustomLists.DicList.Values
400:            .Items.Add("CL_" & ocustomList.ListName, ocustomList.ListName, "field").Checked = IsColumnChecked("CL_" & ocustomList.ListName, CurrentChosenColumns)

410:        Next

420:        '-- custom fields
430:        For Each ocustomField As cCustomField In objTeamSettings.objCustomFields.DicList.Values
440:            .Items.Add("CF_" & ocustomField.Name, ocustomField.Name, "field").Checked = IsColumnChecked("CF_" & ocustomField.Name, CurrentChosenColumns)

450:        Next

520:    End With

530:    Exit Sub
' An error part-way through leaves the lists filled only up to the failing item.
bail:
540:    subGlobalErrorHandler(Err, Erl, "frmColumns.LoadColumns", "")
    End Sub

    ''' <summary>
    ''' Only lvColumns is read, so mandatory columns are implied rather than stored. Hiding instead
    ''' of closing keeps the form and NewChosenColumns alive for the caller.
    ''' </summary>
    Private Sub cmdConfirm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfirm.Click
        Const PROCNAME As String = "frmColumns.cmdConfirm_Click"

10:     On Error GoTo bail

20:     With Me.lvColumns
30:         For Each itm As ListViewItem In .CheckedItems
                ' Dictionary.Add throws on a duplicate key, and NewChosenColumns is never cleared,
                ' so without this check a second confirm on the same instance would fail on keys
                ' added the first time.
                If Not NewChosenColumns.DicList.ContainsKey(itm.Name) Then
40:                 Call NewChosenColumns.DicList.Add(itm.Name, itm.Name)
                End If
50:         Next
60:     End With

70:     Me.DialogResult = Windows.Forms.DialogResult.OK

80:     Me.Hide()


90:     Exit Sub
bail:
100:    subGlobalErrorHandler(Err, Erl, PROCNAME, "")
    End Sub

    ''' <summary>
    ''' Cancel only hides the form; DialogResult is not set to OK and NewChosenColumns is not
    ''' touched.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub


End Class
