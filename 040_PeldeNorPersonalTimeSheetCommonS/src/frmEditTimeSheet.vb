' Edits one time sheet entry that has already been reported and writes the changes back to its
' SharePoint list item. The caller sets objData and then calls ToEditForm. ToEditForm fills the
' project and activity combos from objMySettings, loads the reported ID, cost and hours, and
' builds a two-column grid of custom lists and custom fields through setupCustomFields. On save,
' cmdSave_Click reads the controls and every named grid row, gathers SharePoint field/value pairs
' in dicFieldsToUpdate through AddFieldValuePair, and sends them in one update keyed by the report
' ID. The form is hidden rather than closed, so the caller reads DialogResult afterwards.
Imports PeldeNor.Core
Imports PeldeNor.Core.SP
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Public Class frmEditTimeSheet

    ''' <summary>
    ''' The reported item being edited. It is read late-bound for ProjectValue, ActivityValue,
    ''' ReportID, TotalCost, BillableHoursMins and dicCustomFields, so it must be set before
    ''' ToEditForm runs.
    ''' </summary>
    Public objData As Object
    ''' <summary>
    ''' Pairs sent in the SharePoint update, keyed by SharePoint field name. AddFieldValuePair fills
    ''' it, and only the first value added under a given name is kept.
    ''' </summary>
    Dim dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)

    ''' <summary>
    ''' Loads objData into the controls. It must run after objData is set and before the form is
    ''' shown, because setupCustomFields also reads objData.
    ''' </summary>
    Public Sub ToEditForm()
        'Purpose: Form for adding or editing an item that has already been reported
        '------------------------------------------------------------------------------
        On Error GoTo PROC_ERR

        'Load last Params
        If objMySettings.AllowAutoComplete = False Then
            ' Without auto-complete, the combos accept only list items. With it, free typing is
            ' allowed, and the Leave handlers blank any text that is not in the list.
            cboProject.DropDownStyle = ComboBoxStyle.DropDownList
            cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
        Else
            cboProject.DropDownStyle = ComboBoxStyle.DropDown
            cboActivity.DropDownStyle = ComboBoxStyle.DropDown
        End If

        Dim strProject As String
        Dim strActivity As String
        Dim objSingleList As cSingleList

        'Refresh Combo
        With cboMinutes
            ' The minutes combo holds 0 to 59, so index i is minute i and index 0 gives a default
            ' of zero minutes.
            For i As Integer = 0 To 59
                .Items.Add(i)
            Next
            .SelectedIndex = 0
        End With


        'Get Values
        strProject = objData.ProjectValue
        strActivity = objData.ActivityValue

        'Populate Combos
        objMySettings.Projects.PopulateComboList(cboProject, strProject, True)

        'Load Task Lists
        If strProject <> "" Then
            ' Activities are loaded only when the project has a task list in AllTasksProjects.
            ' Otherwise the activity combo stays empty, although its text is still set below.
            If objMySettings.AllTasksProjects.ContainsKey(strProject) Then
                ' Once this line is reached, Resume Next stays in force for the rest of the
                ' method, so later load errors are skipped instead of reaching PROC_ERR.
                On Error Resume Next
                objSingleList = objMySettings.AllTasksProjects(strProject)
                objSingleList.PopulateComboList(cboActivity, strActivity, True)
            End If
        End If

        objSingleList = Nothing

        'Load Existing Reported Values
        txtReportedID.Text = objData.ReportID
        cboProject.Text = strProject
        cboActivity.Text = strActivity
        tbCost.Text = objData.TotalCost
        ' The stored BillableHoursMins total is split into two parts for the hours box and the
        ' minutes combo. cmdSave_Click recombines them as hours * 60 + minutes.
        txtHours.Text = GetHourPartFromHoursMinutes(CInt(objData.BillableHoursMins))
        cboMinutes.Text = GetMinutesPartFromHoursMinutes(CInt(objData.BillableHoursMins))

        'Set up custom fields
        setupCustomFields()

        'Disable save/close button when first launched because no changes have been made
        cmdSave.Enabled = False

PROC_EXIT:
        Exit Sub
        
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.ToEditForm", "")
    End Sub

    ''' <summary>
    ''' Builds the custom field grid. It is called from ToEditForm after objData is set, because
    ''' each row's stored value is looked up by name in objData.dicCustomFields.
    ''' </summary>
    Private Sub setupCustomFields()
        'Purpose: Add the custom fields fields
        '-------------------------------------------------------
        On Error GoTo PROC_ERR

        Dim blnNoCFDefined As Boolean = True
        Dim strCFValue As String = ""
        Dim dtValue As Date
        Dim lngCurrentRow As Long = 0

        ' The grid is shown if either custom fields or custom lists are defined. The picNoCF panel
        ' replaces it only when both are empty.
        If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
            blnNoCFDefined = False
        End If

        If blnNoCFDefined Then
            picNoCF.Visible = True
            fps.Visible = False
        Else

            picNoCF.Visible = False
            fps.Visible = True

            With Me.fps.ActiveSheet

                .ColumnCount = 2
                ' Starts with 500 rows as room for all definitions. After both loops it is trimmed
                ' to the rows that were filled.
                .RowCount = 500

                .ColumnHeader.Cells(0, 0).Text = CONST_NAME
                .ColumnHeader.Cells(0, 1).Text = CONST_VALUE
                .RowHeader.Visible = False
                .ColumnHeader.Visible = True
                .Columns(0).BackColor = Color.AliceBlue
                .GrayAreaBackColor = SystemColors.ButtonFace
                .LockBackColor = SystemColors.ButtonFace
                .RowHeaderVisible = False
                .ColumnHeaderVisible = False
                fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
                fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                .ColumnHeader.Cells(0, 0).BackColor = SystemColors.ButtonFace
                .ColumnHeader.Cells(0, 1).BackColor = SystemColors.ButtonFace

                'First sort out the custom lists
                Dim objCustomList As cCustomList
                ' Custom lists fill rows from 0 first, and custom fields continue from the next
                ' row, with lngCurrentRow as the shared cursor. For example, 2 lists and 3 fields
                ' use rows 0-1 and rows 2-4.
                For Each objCustomList In objMySettings.objCustomLists.DicList.Values

                    'Set name
                    .SetText(lngCurrentRow, 0, objCustomList.Name)
                    If objCustomList.Mandatory Then
                        .Cells(lngCurrentRow, 0).ForeColor = Color.Red  'Color name if mandatory
                    End If
                    .Cells(lngCurrentRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right

                    ' Value should be a combo.
                    Dim comboType As New ComboBoxCellType

                    ' Set cell type to combobox (list).
                    .Cells(lngCurrentRow, 1).CellType = comboType

                    ' Each list row gets its own ListBox of allowed values as its drop-down.
                    ' cmdSave_Click later recognises these rows by their ComboBoxCellType and
                    ' prefixes their names with CL_.
                    Dim valueList As ListBox = New ListBox
                    objCustomList.objValues.ToListBox(valueList)
                    valueList.BackColor = Color.Beige
                    valueList.BorderStyle = BorderStyle.Fixed3D
                    valueList.ForeColor = Color.Red
                    valueList.ItemHeight = 30

                    comboType.ListControl = valueList
                    ' The saved value is looked up by the list's display name, the same text
                    ' written in column 0.
                    strCFValue = objData.dicCustomFields.Item(objCustomList.Name)
                    .SetText(lngCurrentRow, 1, strCFValue)
                    lngCurrentRow += 1
                Next

                Dim objCustomField As cCustomField
                For Each objCustomField In objMySettings.objCustomFields.dicList.Values

                    'Set name
                    .SetText(lngCurrentRow, 0, objCustomField.Name)
                    If objCustomField.Mandatory Then
                        .Cells(lngCurrentRow, 0).ForeColor = Color.Red  'Color name if mandatory
                    End If
                    .Cells(lngCurrentRow, 0).HorizontalAlignment = CellHorizontalAlignment.Right

                    'Set up custom field
                    Dim objCT As Object = GetCellTypeFromCustomField(objCustomField.Type)

                    'Add objCT to cell
                    .Cells(lngCurrentRow, 1).CellType = objCT

                    ' Note fields get a 100-high row and a multiline rich text cell of up to 32000
                    ' characters with a vertical scroll bar.
                    If objCustomField.Type = "Note" Then

                        Dim objRTCT As FarPoint.Win.Spread.CellType.RichTextCellType = CType(objCT, FarPoint.Win.Spread.CellType.RichTextCellType)
                        .SetRowHeight(lngCurrentRow, 100)

                        objRTCT.MaxLength = 32000
                        objRTCT.Multiline = True
                        objRTCT.ScrollBars = RichTextBoxScrollBars.Vertical
                        objRTCT.ShowSubEditor()

                    ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
                        ' Currency and Numeric values are left-aligned. objCT is late-bound here,
                        ' so DecimalPlaces is set without a cast, and Numeric is given 0 decimal
                        ' places.
                        .Cells(lngCurrentRow, 1).HorizontalAlignment = CellHorizontalAlignment.Left
                        If objCustomField.Type = "Numeric" Then
                            objCT.DecimalPlaces = 0
                        End If
                    End If

                    ' Stored values are loaded according to field type. A Date/Time value is
                    ' converted and set only when it is present and not blank, so an empty date
                    ' leaves the cell empty.
                    If objCustomField.Type = "Date/Time" Then
                        strCFValue = objData.dicCustomFields.Item(objCustomField.Name)

                        If strCFValue IsNot Nothing Then
                            If strCFValue <> "" Then
                                dtValue = CDate(fNZ(objData.dicCustomFields.Item(objCustomField.Name), VariantType.Date, False))
                                .SetText(lngCurrentRow, 1, dtValue)
                            End If
                        End If

                    ElseIf objCustomField.Type = "Numeric" Then
                        strCFValue = Trim(objData.dicCustomFields.Item(objCustomField.Name))

                        ' A stored Numeric value that does not pass IsNumeric after trimming
                        ' leaves the cell blank rather than showing invalid text.
                        If IsNumeric(strCFValue) Then
                            .SetText(lngCurrentRow, 1, strCFValue)
                        End If

                    ElseIf objCustomField.Type = "Yes/No" Then
                        strCFValue = fNZ(objData.dicCustomFields.Item(objCustomField.Name), VariantType.Boolean, False)

                        If strCFValue = "" Then
                            If IsNumeric(strCFValue) Then
                                .SetText(lngCurrentRow, 1, CInt(strCFValue))
                            Else
                                .SetText(lngCurrentRow, 1, strCFValue)
                            End If
                        Else
                            .SetText(lngCurrentRow, 1, strCFValue)
                        End If
                    Else
                        ' Any other type gets the stored text as-is, and a failure in SetText is
                        ' ignored.
                        strCFValue = objData.dicCustomFields.Item(objCustomField.Name)

                        ' This Resume Next stays active for the remaining rows and the rest of the
                        ' method once reached.
                        On Error Resume Next
                        .SetText(lngCurrentRow, 1, strCFValue)
                        Err.Clear()
                    End If
                    lngCurrentRow += 1
                Next

                'Resize the spreadsheet so scroll bars show correctly
                .RowCount = .NonEmptyRowCount
                ' NonEmptyRowCount drops the unused rows of the 500. Column 0 is then locked
                ' across all rows so names cannot be edited, with False passed to keep the colours
                ' already set.
                If .RowCount > 0 Then
                    LockCells(0, 0, 0, .RowCount - 1, True, False)
                End If

                'Set column widths
                On Error Resume Next
                .Columns(0).Width = 150
                .Columns(1).Width = 300
                Err.Clear()

            End With

        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' Sets Locked on the inclusive range from (Row, Col) to (row2, col2). It paints that range
    ''' AliceBlue unless blnBgColor is False.
    ''' </summary>
    Public Sub LockCells(Col As Long, col2 As Long, Row As Long, row2 As Long, celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        'Purpose: Lock cells on the spreadsheet so that users cannot change them
        '-------------------------------------------------------------------
        On Error GoTo PROC_ERR

        Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock
        If blnBgColor Then Me.fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = Color.AliceBlue
        
PROC_EXIT:
        Exit Sub
        
PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.LockCells", "")
    End Sub

    ''' <summary>
    ''' Only hides the form, so the caller sees Cancel and dicFieldsToUpdate is not sent.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Collects every value into dicFieldsToUpdate, runs one SharePoint update for the reported ID,
    ''' and sets DialogResult from its outcome.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        'Get most recent changes so we can update SharePoint
        On Error GoTo PROC_ERR

        'Calculate minutes and hours
        Dim lngBillingHoursMins As Long

        ' Resume Next holds from here until the handler is reset before the Project pair. A
        ' non-numeric hours box leaves the total at 0, and errors while reading grid rows are
        ' skipped.
        On Error Resume Next

        lngBillingHoursMins = CLng(txtHours.Text)
        Err.Clear()

        ' The total is in minutes. For example, hours "2" and minutes "30" give 2 * 60 + 30 = 150.
        ' Blank hours with minutes "45" give 45.
        lngBillingHoursMins = lngBillingHoursMins * 60
        lngBillingHoursMins += CInt(cboMinutes.Text)

        'Get values from custom fields
        Dim strFieldInfo As String = ""
        Dim strFieldValue As String = ""
        Dim dblCurrency As Double 'enclose all textBox values in double, so range for both boolean=0 and boolean=-1 is NOT an overflow 
        Dim dtDate As Date = Nothing
        Dim intCurrentRow As Integer

        'Get custom field values
        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

        ' Each row with a non-blank name in column 0 becomes one field. The cell type of column 1
        ' decides both the name prefix and how the value is converted.
        If fps.ActiveSheet.RowCount > 0 Then
            With fps.ActiveSheet
                If .RowCount > 0 Then
                    For intCurrentRow = 0 To .RowCount - 1
                        'Check if we have a field name and value

                        strFieldInfo = .GetText(intCurrentRow, 0)

                        If Trim(strFieldInfo) <> "" Then
                            ' List rows were built as ComboBoxCellType in setupCustomFields, so
                            ' they get the CL_ prefix. Every other row gets CF_ before
                            ' GetSharePointFieldName maps the name.
                            If TypeOf .Cells(intCurrentRow, 1).CellType Is ComboBoxCellType Then
                                strFieldInfo = "CL_" & strFieldInfo
                            Else
                                strFieldInfo = "CF_" & strFieldInfo
                            End If

                            ' Currency text that cannot be converted is sent as 0 instead of being
                            ' skipped.
                            If TypeOf .Cells(intCurrentRow, 1).CellType Is CurrencyCellType Then
                                On Error Resume Next
                                dblCurrency = CDbl(.GetText(intCurrentRow, 1))
                                If Err.Number <> 0 Then
                                    dblCurrency = 0
                                End If
                                Err.Clear()
                                AddFieldValuePair(GetSharePointFieldName(strFieldInfo, blnAppointmentMode), dblCurrency)

                            ElseIf TypeOf .Cells(intCurrentRow, 1).CellType Is DateTimeCellType Then
                                ' A blank date is skipped, so no pair is added for it. Otherwise
                                ' the value is converted to a Date and formatted by
                                ' GetSharePointDate.
                                strFieldValue = Trim(.GetText(intCurrentRow, 1))
                                If strFieldValue <> "" Then
                                    dtDate = CDate(fNZ(.GetText(intCurrentRow, 1), VariantType.Date, False))
                                    AddFieldValuePair(GetSharePointFieldName(strFieldInfo, blnAppointmentMode), GetSharePointDate(dtDate))
                                End If

                            ElseIf TypeOf .Cells(intCurrentRow, 1).CellType Is CheckBoxCellType Then
                                'Get the checkbox and convery it to a variable
                                Dim blnCheckBoxValue As Boolean
                                On Error Resume Next
                                blnCheckBoxValue = CBool(.GetText(intCurrentRow, 1))

                                If Err.Number <> 0 Then
                                    blnCheckBoxValue = False
                                End If
                                ' The checkbox is sent as an integer, which is -1 when checked and
                                ' 0 when unchecked, since CInt(True) is -1 in Visual Basic.
                                AddFieldValuePair(GetSharePointFieldName(strFieldInfo, blnAppointmentMode), CInt(blnCheckBoxValue))

                            ElseIf TypeOf .Cells(intCurrentRow, 1).CellType Is NumberCellType Then
                                ' Numeric rows are sent as their raw cell text and are skipped
                                ' when that text is empty.
                                strFieldValue = .GetText(intCurrentRow, 1)

                                If strFieldValue <> "" Then
                                    AddFieldValuePair(GetSharePointFieldName(strFieldInfo, blnAppointmentMode), strFieldValue)
                                End If
                            Else
                                'Add custom field value pair to array
                                strFieldValue = Trim(.GetText(intCurrentRow, 1))
                                AddFieldValuePair(GetSharePointFieldName(strFieldInfo, blnAppointmentMode), strFieldValue)
                            End If
                        End If

                    Next
                End If
            End With
        End If

        On Error Resume Next
        ' Cost text that fails to convert leaves dblCost at 0, because the error is cleared before
        ' the handler is restored.
        Dim dblCost As Double = CDbl(fNZ(tbCost.Text, VariantType.Double, False))
        Err.Clear()

        ' From here on, any error jumps to PROC_ERR, which skips the update and leaves the form
        ' open.
        On Error GoTo PROC_ERR
        'Add custom field value pair for Project
        AddFieldValuePair(GetSharePointFieldName("ProjectValue", blnAppointmentMode), Me.cboProject.Text)

        'Add custom field value pair for Activity
        AddFieldValuePair(GetSharePointFieldName("ActivityValue", blnAppointmentMode), Me.cboActivity.Text)

        'Add custom field value pair for Total Cost
        AddFieldValuePair(GetSharePointFieldName("TotalCost", blnAppointmentMode), dblCost)

        'Add custom field value pair for Billable Hours
        AddFieldValuePair(GetSharePointFieldName("BillableHours", blnAppointmentMode), lngBillingHoursMins)

        'Update the item in SharePoint
        If PerformSharePointOperation(SharePointActionMode.UpdateListItem, dicFieldsToUpdate, Nothing, CInt(txtReportedID.Text)) = CInt(txtReportedID.Text) Then
            ' The save counts as successful only when the operation returns the same ID that was
            ' passed in. Any other return value gives Cancel.
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If

        ' The form is hidden rather than closed, so the caller can still read DialogResult and the
        ' instance.
        Me.Hide()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.cmdSave_Click", "")
    End Sub

    ''' <summary>
    ''' Adds one pair to dicFieldsToUpdate. Values that fNZ turns into an empty string are not sent,
    ''' and a name already present keeps its first value.
    ''' </summary>
    Private Sub AddFieldValuePair(strFieldName As String, strFieldValue As Object)
        On Error GoTo PROC_ERR


        ' For example, a blank custom field is dropped here, while a checkbox value of 0 is kept.
        If fNZ(strFieldValue, VariantType.Char, False) <> "" Then
            'Add to dictionary list
            If dicFieldsToUpdate.ContainsKey(strFieldName) = False Then
                'Add to FieldName to customField dictionary
                Dim objFieldNameValuePair As New cNameValuePair
                With objFieldNameValuePair
                    .FieldName = strFieldName
                    .FieldValue = strFieldValue
                End With

                dicFieldsToUpdate.Add(strFieldName, objFieldNameValuePair)
            End If
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmEditTimeSheet.AddFieldValuePair", "")
    End Sub

    Private Sub tbCost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCost.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Reloads the activity combo for the chosen project and tries to keep the current activity
    ''' selected.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged
        'Purpose: Load activities for a given project
        '----------------------------------------------------------
        On Error GoTo PROC_ERR

        Dim objSingleList As cSingleList
        Dim strSelectProject As String

        'Use a temp variable to minimise triggering the change event multiple times
        Dim strSelectTask As String = cboActivity.Text

        ' The activity text is saved before the list is cleared, so PopulateComboList can reselect
        ' it if the new project has that activity.
        Me.cboActivity.Items.Clear()

        'Changing the Contents of Tasks Throws up errors
        strSelectProject = cboProject.Text

        ' With no project, the activity list is left empty and the method exits.
        If strSelectProject = "" Then
            Exit Sub
        End If

        If objMySettings.AllTasksProjects.ContainsKey(strSelectProject) Then
            objSingleList = objMySettings.AllTasksProjects(strSelectProject)
            objSingleList.PopulateComboList(Me.cboActivity, strSelectTask, False)
        End If

        objSingleList = Nothing

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmFields.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' With auto-complete, typed text may not match any item. Project text that is not in the list
    ''' is blanked, so only listed projects are saved.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave
        '----------------------------------------------------------
        On Error GoTo PROC_ERR

        If Trim(cboProject.Text) <> "" Then
            If cboProject.Items.Contains(cboProject.Text) = False Then
                cboProject.Text = ""
            End If
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmFields.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Activity text that is not in the current activity list is blanked in the same way, so a
    ''' mismatched activity is never saved.
    ''' </summary>
    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave
        '----------------------------------------------------------
        On Error GoTo PROC_ERR

        If Trim(cboActivity.Text) <> "" Then
            If cboActivity.Items.Contains(cboActivity.Text) = False Then
                cboActivity.Text = ""
            End If
        End If

        Exit Sub

PROC_ERR:
        subGlobalErrorHandler(Err, Erl, "frmFields.cboActivity_Leave", "")
    End Sub
End Class
