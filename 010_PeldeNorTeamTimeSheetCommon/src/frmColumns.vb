' Shows a column picker and returns the user's choice in NewChosenColumns. LoadColumns must run
' before the form is shown, since nothing else fills its lists. It puts fixed, always-ticked
' columns in lvCompulsory and the optional columns in lvColumns, ticking those already in the
' current selection. On confirm, the keys of the ticked lvColumns items are copied into
' NewChosenColumns and the result is set to OK; on cancel, the form is only hidden.
Option Explicit On

Public Class frmColumns

    ''' <summary>
    ''' Only cmdConfirm_Click fills this. The form is hidden rather than closed, so the field can
    ''' still be read on the instance afterwards.
    ''' </summary>
    Public NewChosenColumns As New cColumnsToShow

    ''' <summary>
    ''' Checks the key only: for example, "Rate" is ticked when the current selection has the key
    ''' "Rate". If the lookup raises an error, the handler runs and the function returns the default
    ''' False.
    ''' </summary>
    Private Function IsColumnChecked(ColumnName As String, CurrentChosenColumns As cColumnsToShow) As Boolean
10:     On Error GoTo L0

20:     Dim blnReturn As Boolean = False

30:     blnReturn = CurrentChosenColumns.DicList.ContainsKey(ColumnName)

40:     Return blnReturn
L0:
60:     subGlobalErrorHandler(Err, Erl, "frmColumns.IsColumnChecked", "")
    End Function

    ''' <summary>
    ''' Each item's key is the name saved in the selection, and its text is the label the user sees;
    ''' for example, key "ProjectValue" is shown as "Project". cmdConfirm_Click saves these keys, so
    ''' they must match the keys kept in cColumnsToShow.
    ''' </summary>
    Public Sub LoadColumns(CurrentChosenColumns As cColumnsToShow, searchMode As enSearchMode)
10:     On Error GoTo L0
70:     With Me.lvCompulsory
80:         .Items.Add("Subject", "Subject", "field").Checked = True
90:         .Items.Add("ID", "ID", "field").Checked = True

100:    End With
110:    With Me.lvColumns
130:        .Items.Add("BillingInformation", "Billing Information", "field").Checked = IsColumnChecked("BillingInformation", CurrentChosenColumns)
150:        .Items.Add("Categories", "Categories", "field").Checked = IsColumnChecked("Categories", CurrentChosenColumns)
170:        .Items.Add("CreationTime", "Creation Time", "field").Checked = IsColumnChecked("CreationTime", CurrentChosenColumns)
180:        .Items.Add("Duration", "Duration", "field").Checked = IsColumnChecked("Duration", CurrentChosenColumns)
200:        .Items.Add("Importance", "Importance", "field").Checked = IsColumnChecked("Importance", CurrentChosenColumns)
210:        .Items.Add("StartDate", "Start Date", "field").Checked = IsColumnChecked("StartDate", CurrentChosenColumns)
220:        .Items.Add("EndDate", "End Date", "field").Checked = IsColumnChecked("EndDate", CurrentChosenColumns)
230:        .Items.Add("ReportedDate", "Reported Date", "field").Checked = IsColumnChecked("ReportedDate", CurrentChosenColumns)
250:        .Items.Add("ProjectValue", "Project", "field").Checked = IsColumnChecked("ProjectValue", CurrentChosenColumns)
260:        .Items.Add("ActivityValue", "Activity", "field").Checked = IsColumnChecked("ActivityValue", CurrentChosenColumns)

270:        .Items.Add("BillableHours", "Billable Hours", "field").Checked = IsColumnChecked("BillableHours", CurrentChosenColumns)
280:        .Items.Add("TotalCost", "Total Cost", "field").Checked = IsColumnChecked("TotalCost", CurrentChosenColumns)

310:        .Items.Add("ProjectManager", "Project Manager", "field").Checked = IsColumnChecked("ProjectManager", CurrentChosenColumns)

330:        .Items.Add("Rate", "Rate", "field").Checked = IsColumnChecked("Rate", CurrentChosenColumns)

470:        Dim cf As cCustomField
            ' After the built-in columns come the custom fields and lists from the global
            ' settings, each using its Name as both key and label.
            Dim cl As cCustomList

480:        For Each cf In mGlobalVariables.objGlobalSettings.objCustomFields.dicList.Values
490:            .Items.Add(cf.Name, cf.Name, "field").Checked = IsColumnChecked(cf.Name, CurrentChosenColumns)
500:        Next cf

520:        For Each cl In mGlobalVariables.objGlobalSettings.objCustomLists.DicList.Values
530:            .Items.Add(cl.Name, cl.Name, "field").Checked = IsColumnChecked(cl.Name, CurrentChosenColumns)
540:        Next cl

730:    End With
740:    Exit Sub
L0:
750:    subGlobalErrorHandler(Err, Erl, "frmColumns.LoadColumns", "")
    End Sub

    ''' <summary>
    ''' Reads only lvColumns, so Subject and ID are never written into NewChosenColumns. Each entry
    ''' stores the item key as both key and value.
    ''' </summary>
    Private Sub cmdConfirm_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click
10:     On Error GoTo L0
20:     With Me.lvColumns
30:         For Each li As ListViewItem In .CheckedItems
                ' Skips a key that is already present, such as a custom name equal to a built-in
                ' key, or a key left over from an earlier confirm, because the list is not cleared
                ' here.
                If Not Me.NewChosenColumns.DicList.ContainsKey(li.Name) Then
40:                 Me.NewChosenColumns.DicList.Add(li.Name, li.Name)
                End If
50:         Next li
60:     End With
70:     Me.DialogResult = Windows.Forms.DialogResult.OK
80:     Me.Hide()
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "frmColumns.cmdConfirm_Click", "")
    End Sub

    ''' <summary>
    ''' Does not set DialogResult and does not change NewChosenColumns.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

End Class
