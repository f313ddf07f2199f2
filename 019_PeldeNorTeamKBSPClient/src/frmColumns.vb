' Shows a dialog where the user picks which knowledge-base columns to display. LoadColumns fills
' two list views: fixed mandatory columns, and optional columns that include the team's custom
' lists and custom fields. It ticks each optional column already in the set it is passed.
' Confirming copies the keys of the checked optional columns into NewChosenColumns, which the
' caller reads after the form hides.
Imports PeldeNor.TeamKBSPHelper

Public Class frmColumns
  ''' <summary>
  ''' Only cmdConfirm_Click fills this set, using each column key as both key and value, and nothing
  ''' in this form clears it, so earlier picks stay in it if the same instance is reused.
  ''' </summary>
  Public NewChosenColumns As New cColumnsToShow

  ''' <summary>
  ''' Tests whether the key is in the current set; if the lookup raises, the handler runs and the
  ''' function falls through to return False, which leaves that box unticked.
  ''' </summary>
  Private Function IsColumnChecked(ColumnName As String, CurrentChosenColumns As cColumnsToShow) As Boolean
10: On Error GoTo ErrorHandler
20: Dim blnIsChecked As Boolean = False

30: blnIsChecked = CurrentChosenColumns.DicList.ContainsKey(ColumnName)
40: Return blnIsChecked

ErrorHandler:
60: subGlobalErrorHandler(Err, Erl, "frmColumns.IsColumnChecked", "")

  End Function
  ''' <summary>
  ''' Call this before showing the form; each call appends items rather than replacing them. Custom
  ''' lists get keys prefixed with CL_ and custom fields with CF_, so a list named Region becomes
  ''' CL_Region, matching keys saved by this form and kept apart from the built-in names.
  ''' </summary>
  Public Sub LoadColumns(CurrentChosenColumns As cColumnsToShow)
10: On Error GoTo ErrorHandler

20: cmdConfirm.Text = LANG_CONFIRM
30: cmdCancel.Text = LANG_CANCEL
40: colMandatory.Text = LANG_MANDATORY_FIELDS
50: colFieldNames.Text = LANG_OPTIONAL_FIELDS
60: Me.Text = LANG_CHOOSE_COLUMNS_TO_DISPLAY

70: With lvCompulsory
80:   .Items.Add("Subject", LANG_SUBJECT, "field").Checked = True
90:   .Items.Add("KBID", LANG_KB_ID, "field").Checked = True
100: End With

110: With lvColumns
120:   .Items.Add("SharePointList", LANG_SHAREPOINT_LIST, "field").Checked = IsColumnChecked("SharePointList", CurrentChosenColumns)
130:   .Items.Add("ProblemCategory", LANG_CATEGORY, "field").Checked = IsColumnChecked("ProblemCategory", CurrentChosenColumns)
140:   .Items.Add("ProblemType", LANG_TYPE, "field").Checked = IsColumnChecked("ProblemType", CurrentChosenColumns)
150:   .Items.Add("NotReadyForUse", LANG_NOT_READY, "field").Checked = IsColumnChecked("NotReadyForUse", CurrentChosenColumns)
160:   .Items.Add("Created", LANG_CREATED, "field").Checked = IsColumnChecked("Created", CurrentChosenColumns)
170:   .Items.Add("Modified", LANG_MODIFIED, "field").Checked = IsColumnChecked("Modified", CurrentChosenColumns)
180:   .Items.Add("Author", LANG_AUTHOR, "field").Checked = IsColumnChecked("Author", CurrentChosenColumns)
190:   .Items.Add("Editor", LANG_MODIFIED_BY, "field").Checked = IsColumnChecked("Editor", CurrentChosenColumns)

200:   Dim objCustomList As cSingleList
210:   For Each objCustomList In objTeamSettings.objCustomLists.DicList.Values
220:     .Items.Add("CL_" & objCustomList.ListName, objCustomList.ListName, "field").Checked = IsColumnChecked("CL_" & objCustomList.ListName, CurrentChosenColumns)
230:   Next

240:   Dim objCustomField As cCustomField
250:   For Each objCustomField In objTeamSettings.objCustomFields.dicList.Values
260:     .Items.Add("CF_" & objCustomField.Name, objCustomField.Name, "field").Checked = IsColumnChecked("CF_" & objCustomField.Name, CurrentChosenColumns)
270:   Next
280: End With

290: Exit Sub
ErrorHandler:
300: subGlobalErrorHandler(Err, Erl, "frmColumns.LoadColumns", "")
  End Sub

  ''' <summary>
  ''' Only lvColumns is read, so the two mandatory columns are never written to the set; setting
  ''' DialogResult to OK before hiding is what tells the caller to use the new choice.
  ''' </summary>
  Private Sub cmdConfirm_Click(sender As Object, e As EventArgs) Handles cmdConfirm.Click
10: On Error GoTo ErrorHandler
20: With Me.lvColumns
30:   For Each TgtItem As ListViewItem In .CheckedItems
        ' Keeps each key only once when the user confirms more than once on the same instance.
        If Not Me.NewChosenColumns.DicList.ContainsKey(TgtItem.Name) Then
40:       Me.NewChosenColumns.DicList.Add(TgtItem.Name, TgtItem.Name)
        End If
50:   Next
60: End With

70: Me.DialogResult = DialogResult.OK
80: Me.Hide()

90: Exit Sub
ErrorHandler:
100: subGlobalErrorHandler(Err, Erl, "frmColumns.cmdConfirm_Click", "")
  End Sub

  ''' <summary>
  ''' Hides without adding anything to NewChosenColumns.
  ''' </summary>
  Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
    Me.Hide()
  End Sub

  Private Sub frmColumns_Load(sender As Object, e As EventArgs) Handles MyBase.Load

  End Sub
End Class
