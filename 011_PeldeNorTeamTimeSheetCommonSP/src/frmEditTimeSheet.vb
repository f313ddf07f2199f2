''' <summary>
''' Edits one timesheet record held in objData and writes the changed columns back to a SharePoint
''' list item. The caller assigns objData and calls ToEditForm, which fills the project, activity,
''' cost, billable-hours and custom-field controls and enables each group according to four global
''' audit settings. On Save, cmdSave_Click gathers values only from the enabled groups into
''' dicFieldsToUpdate through AddFieldValuePair, keyed by SharePoint field name. It then sends them
''' with one update call for the report ID. The form hides instead of closing, so the caller reads
''' DialogResult, which is OK only when the update returns that same ID.
''' </summary>
Public Class frmEditTimeSheet
    ''' <summary>
    ''' Record being edited; must be assigned before ToEditForm runs, which reads its project,
    ''' activity, report ID, cost, billable minutes and dicCustomFields. Saving sends values to
    ''' SharePoint only and does not write them back into this object.
    ''' </summary>
    Public objData As cAppointmentData


    ''' <summary>
    ''' The four flags below are loaded in ToEditForm from integer global settings, where zero
    ''' becomes False and any nonzero value True. Each flag both enables its controls and decides
    ''' whether cmdSave_Click sends that group of fields.
    ''' </summary>
    Private blnEnabledProjectTaskEditing As Boolean
    Private blnEnableCostEditing As Boolean
    Private blnEnableBillableHoursEditing As Boolean
    Private blnEnableCustomFieldsEditing As Boolean

    ''' <summary>
    ''' Pending update keyed by SharePoint field name; AddFieldValuePair keeps the first value added
    ''' for a name and ignores later ones for the same key.
    ''' </summary>
    Private dicFieldsToUpdate As New Dictionary(Of String, cNameValuePair)


    ''' <summary>
    ''' Fills the form from objData; call it after objData is set and before showing the form. The
    ''' AllowAutoComplete setting picks the combo style: when it is 0 the combos accept only listed
    ''' items, otherwise free typing is allowed and the Leave handlers blank unknown text. Billable
    ''' minutes are split into an hours box and a 0–59 minutes combo. When all four edit flags are
    ''' False, Save is disabled so the dialog is read-only.
    ''' </summary>
    Sub ToEditForm()
        Const cstrFunctionName As String = "frmEditTimeSheet.ToEditForm"

10:     On Error GoTo Error_Handler

50:     If objMySettings.AllowAutoComplete = 0 Then
60:         cboProject.DropDownStyle = ComboBoxStyle.DropDownList
70:         cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
80:     Else
90:         cboProject.DropDownStyle = ComboBoxStyle.DropDown
100:        cboActivity.DropDownStyle = ComboBoxStyle.DropDown
110:    End If

120:    With cboMinutes
130:        For i = 0 To 59
140:            .Items.Add(i)
150:        Next

160:        .SelectedIndex = 0
170:    End With

180:    blnEnabledProjectTaskEditing = objGlobalSettings.GeneralSettings.GetValue("tpoAuditEnableProjectActivityEdit", VariantType.Integer)
190:    blnEnableCostEditing = objGlobalSettings.GeneralSettings.GetValue("tpoAuditEnableCostEdit", VariantType.Integer)
200:    blnEnableCustomFieldsEditing = objGlobalSettings.GeneralSettings.GetValue("tpoAuditEnableEditingCustomFields", VariantType.Integer)
210:    blnEnableBillableHoursEditing = objGlobalSettings.GeneralSettings.GetValue("tpoAuditEnableEditingBillableHours", VariantType.Integer)

        ' The current project and activity are copied first, so the combo lists can be filled with
        ' these values preselected before the Text properties are set below.
        Dim strProjectValue, strActivityValue As String
        ' The activity list for the current project; it is looked up only when the project is
        ' non-blank and present in MyProjectsTasks.
        Dim obj As cTasksPerProject

220:    strProjectValue = objData.ProjectValue
230:    strActivityValue = objData.ActivityValue

240:    objMySettings.Projects.PopulateComboList(cboProject, strProjectValue, True)

260:    If Not strProjectValue = "" Then
270:        If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValue) Then
280:            On Error Resume Next
290:            obj = objMySettings.MyProjectsTasks.dicList(strProjectValue)
300:            obj.PopulateComboList(cboActivity, strActivityValue, True)
310:        End If
320:    End If

330:    obj = Nothing

340:    txtReportedID.Text = objData.ReportID
350:    cboProject.Text = strProjectValue
360:    cboActivity.Text = strActivityValue

370:    tbCost.Text = objData.TotalCost

380:    txtHours.Text = GetHourPartFromHoursMinutes(objData.BillableHoursMins)
390:    cboMinutes.Text = GetMinutesPartFromHoursMinutes(objData.BillableHoursMins)

400:    setupCustomFields()

410:    cboProject.Enabled = blnEnabledProjectTaskEditing
420:    cboActivity.Enabled = blnEnabledProjectTaskEditing

430:    tbCost.Enabled = blnEnableCostEditing
440:    fps.Enabled = blnEnableCustomFieldsEditing
450:    txtHours.Enabled = blnEnableBillableHoursEditing
460:    cboMinutes.Enabled = blnEnableBillableHoursEditing
470:    If blnEnabledProjectTaskEditing = False And blnEnableCostEditing = False And blnEnableBillableHoursEditing = False And blnEnableCustomFieldsEditing = False Then
480:        cmdSave.Enabled = False
490:    End If

500:    Exit Sub
' Reports the failing numbered line through Erl. Once the On Error Resume Next inside the activity
' lookup has run, errors in the rest of ToEditForm are skipped and no longer reach this handler.
Error_Handler:
510:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub


    ''' <summary>
    ''' Builds the two-column name/value grid for custom lists and custom fields. Definitions and
    ''' mappings come from objGlobalSettings when it exists, otherwise from objMySettings, and
    ''' blnAppointmentMode chooses the appointment or task mapping set. Custom lists come first,
    ''' then custom fields, and an item appears only if the mapping contains "CL_" or "CF_" plus its
    ''' name. cmdSave_Click later relies on that same prefix rule, choosing CL_ by a combo cell
    ''' type. The grid starts with 500 rows and is cut to the rows actually filled. If no rows
    ''' remain, the picNoCF placeholder replaces the grid.
    ''' </summary>
    Private Sub setupCustomFields()
        Const cstrFunctionName As String = "frmEditTimeSheet.setupCustomFields"

10:     On Error GoTo Error_Handler

20:     Dim blnNoCF As Boolean = True
30:     Dim strFieldValue As String = ""
40:     Dim strInternalKey As String

50:     Dim obj As Object
60:     Dim objCF As cCustomField
70:     Dim liRows As Long

        ' Holds a Date/Time field's stored text after conversion, so the grid cell receives a date
        ' rather than a raw string.
        Dim dtVal As Date

        ' Field and list definitions, taken from global settings when present, else from the
        ' user's settings.
        Dim objCFields As cCustomFields
        Dim objCLists As cCustomLists

        ' Only items whose prefixed name is a key in this mapping get a row. For example, a list
        ' named Region needs the key "CL_Region".
        Dim objMappings As cMappings
        Dim objCL As cCustomList


80:     liRows = 0

90:     If objGlobalSettings Is Nothing Then
100:        objCFields = objMySettings.objCustomFields
110:        objCLists = objMySettings.objCustomLists
120:        If blnAppointmentMode = False Then
130:            objMappings = objMySettings.MappingTasks
140:        Else
150:            objMappings = objMySettings.MappingAppointments
160:        End If

170:    Else
180:        objCFields = objGlobalSettings.objCustomFields
190:        objCLists = objGlobalSettings.objCustomLists

200:        If blnAppointmentMode = False Then
210:            objMappings = objGlobalSettings.MappingTasks
220:        Else
230:            objMappings = objGlobalSettings.MappingAppointments
240:        End If
250:    End If

260:    If objCFields.dicList.Count > 0 Or objCLists.DicList.Count > 0 Then
270:        blnNoCF = False
280:    End If

290:    If blnNoCF Then
300:        picNoCF.Visible = True
310:        fps.Visible = False
320:    Else
330:        picNoCF.Visible = False
340:        fps.Visible = True


350:        With fps.ActiveSheet

360:            .ColumnCount = 2
370:            .RowCount = 500
380:            .ColumnHeader.Cells(0, 0).Text = CONST_NAME
390:            .ColumnHeader.Cells(0, 1).Text = CONST_VALUE
400:            .RowHeader.Visible = False
410:            .ColumnHeader.Visible = True
420:            .Columns(0).BackColor = System.Drawing.Color.AliceBlue
430:            .GrayAreaBackColor = System.Drawing.SystemColors.ButtonFace
440:            .LockBackColor = System.Drawing.SystemColors.ButtonFace
450:            .RowHeaderVisible = False
460:            .ColumnHeaderVisible = False
470:            fps.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never
480:            fps.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded

490:            .ColumnHeader.Cells(0, 0).BackColor = System.Drawing.SystemColors.ButtonFace
500:            .ColumnHeader.Cells(0, 1).BackColor = System.Drawing.SystemColors.ButtonFace

                ' custom lists
520:            For Each objCL In objCLists.DicList.Values

530:                If objMappings.dicList.ContainsKey("CL_" & objCL.Name) Then

540:                    .SetText(liRows, 0, objCL.Name)
550:                    If objCL.Mandatory Then
560:                        .Cells(liRows, 0).ForeColor = Color.Red
570:                    End If
580:                    .Cells(liRows, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
590:                    Dim cell1 As New FarPoint.Win.Spread.CellType.ComboBoxCellType

600:                    .Cells(liRows, 1).CellType = cell1

610:                    Dim lst As New ListBox
620:                    objCL.objValues.ToListBox(lst)
630:                    lst.BackColor = System.Drawing.Color.Beige
640:                    lst.BorderStyle = BorderStyle.Fixed3D
650:                    lst.ForeColor = Color.Red
660:                    lst.ItemHeight = 30

670:                    cell1.ListControl = lst

680:                    strFieldValue = objData.dicCustomFields.Item(objCL.Name)
690:                    .SetText(liRows, 1, strFieldValue)

700:                    liRows = liRows + 1
710:                End If

720:            Next


760:            For Each objCF In objCFields.dicList.Values

770:                If objMappings.dicList.ContainsKey("CF_" & objCF.Name) Then
780:                    strInternalKey = objCF.Name
790:                    .SetText(liRows, 0, objCF.Name)
800:                    If objCF.Mandatory Then
810:                        .Cells(liRows, 0).ForeColor = Color.Red
820:                    End If
830:                    .Cells(liRows, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
840:                    obj = GetCellTypeFromCustomField(objCF.Type)

850:                    .Cells(liRows, 1).CellType = obj

860:                    If objCF.Type = "Note" Then
                        ' For a Note field, the cell type returned for "Note" is treated as a
                        ' rich-text cell. Its row is made 100 high, and the editor allows multiple
                        ' lines with a vertical scroll bar and up to 32000 characters.
                        Dim obj2 As FarPoint.Win.Spread.CellType.RichTextCellType
870:                        obj2 = obj
880:                        .SetRowHeight(liRows, 100)
890:                        obj2.MaxLength = 32000
900:                        obj2.Multiline = True
910:                        obj2.ScrollBars = RichTextBoxScrollBars.Vertical
920:                        obj2.ShowSubEditor()
930:                    ElseIf objCF.Type = "Currency" Or objCF.Type = "Numeric" Then
940:                        .Cells(liRows, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
950:                        If objCF.Type = "Numeric" Then
960:                            obj.DecimalPlaces = 0
970:                        End If
980:                    End If

990:                    If objCF.Type = "Date/Time" Then
1000:                       strFieldValue = objData.dicCustomFields.Item(strInternalKey)
1010:                       If strFieldValue IsNot Nothing Then
1020:                           If Not strFieldValue = "" Then
1030:                               dtVal = fNZ(objData.dicCustomFields.Item(strInternalKey), VariantType.Char, False)
1040:                               .SetText(liRows, 1, dtVal)

1050:                           End If

1060:                       End If
1070:                   ElseIf objCF.Type = "Numeric" Then
1080:                       strFieldValue = Trim(objData.dicCustomFields.Item(strInternalKey))
1090:                       If IsNumeric(strFieldValue) Then
1100:                           .SetText(liRows, 1, strFieldValue)
1110:                       End If
1120:                   ElseIf objCF.Type = "Yes/No" Then
1130:                       strFieldValue = fNZ(objData.dicCustomFields.Item(strInternalKey), VariantType.Char, False)
1140:                       If strFieldValue = "" Then
1150:                           If IsNumeric(strFieldValue) Then
1160:                               .SetText(liRows, 1, CInt(strFieldValue))
1170:                           Else
1180:                               .SetText(liRows, 1, strFieldValue)
1190:                           End If
1200:                       Else
1210:                           .SetText(liRows, 1, strFieldValue)
1220:                       End If

1230:                   Else


1240:                       strFieldValue = objData.dicCustomFields.Item(strInternalKey)
1250:                       On Error Resume Next
1260:                       .SetText(liRows, 1, strFieldValue)
1270:                       Err.Clear()
1280:                   End If

1290:                   liRows = liRows + 1
1300:               End If

1310:           Next

1320:           .RowCount = .NonEmptyRowCount
1330:           If .RowCount > 0 Then
1340:               LockCells(0, 0, 0, .RowCount - 1, True, False)
1350:           Else
1360:               picNoCF.Visible = True
1370:               fps.Visible = False
1380:           End If
1390:           On Error Resume Next
1400:           .Columns(0).Width = 150
1410:           .Columns(1).Width = 300
1420:           Err.Clear()
1430:       End With

        End If
1440:   Exit Sub
' Reports the failing numbered line; any rows already written stay in the grid.
Error_Handler:
1450:   subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")

    End Sub

    ''' <summary>
    ''' Sets the Locked state on the block from (Row, Col) to (row2, col2). Note the parameter
    ''' order: both columns come first, then both rows. setupCustomFields calls LockCells(0, 0, 0,
    ''' RowCount - 1, True, False), so with 3 rows it locks rows 0–2 of the name column and keeps
    ''' its colour. With the default blnBgColor the block is also painted AliceBlue.
    ''' </summary>
    Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
        Const cstrFunctionName As String = "frmEditTimeSheet.LockCells"

10:     On Error GoTo Error_Handler

20:     fps.ActiveSheet.Cells(Row, Col, row2, col2).Locked = celllock

30:     If blnBgColor Then
40:         fps.ActiveSheet.Cells(Row, Col, row2, col2).BackColor = System.Drawing.Color.AliceBlue
50:     End If

60:     Exit Sub

' Reports the failing numbered line through the shared handler.
Error_Handler:
70:     subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub


    ''' <summary>
    ''' Hiding instead of closing keeps the form instance alive, so the caller of ShowDialog sees
    ''' Cancel and nothing is sent.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hours box uses the same key filter as the minutes and cost inputs.
    ''' </summary>
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The minutes combo takes the same key filter, since typed minutes are added through CInt on
    ''' save.
    ''' </summary>
    Private Sub cboMinutes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Collects the enabled groups into dicFieldsToUpdate and sends one update for txtReportedID.
    ''' Billable time is hours times 60 plus minutes: "2" and "15" give 135. A non-numeric hours box
    ''' leaves the hours at 0, so only the minutes count. In the grid, each row with a name becomes
    ''' CL_ or CF_ plus that name, mapped by GetSharePointFieldName, with the value converted by
    ''' cell type. A checkbox gives CInt(True) = -1 or 0, and a bad currency value gives 0. The
    ''' result is OK only if the returned ID equals CInt(txtReportedID.Text).
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        ' Name passed to the global error handler together with Erl.
        Const cstrFunctionName As String = "frmEditTimeSheet.cmdSave_Click"

10:     On Error GoTo Error_Handler


20:     Dim billableHoursMins As Long
30:     Dim dblVal As Double
        ' strVal holds a grid row's name, which becomes the CL_ or CF_ key, and strVal2 holds that
        ' row's value text.
        Dim strVal, strVal2 As String
        ' Currency value; set to 0 when the cell text does not convert to a Double.
        Dim dblCellVal As Double
        ' Checkbox state, converted from the cell text. A conversion failure counts as False,
        ' which is then sent as 0.
        Dim blnVal As Boolean
        Dim dtVal As Date

        ' Row index runs over every remaining grid row; rows with a blank name are skipped.
        Dim liRows As Integer
        ' The active sheet, used for the custom-field rows.
        Dim ss As FarPoint.Win.Spread.SheetView

40:     On Error Resume Next
50:     billableHoursMins = CLng(txtHours.Text)
60:     Err.Clear()
70:     billableHoursMins = billableHoursMins * 60 + CInt(cboMinutes.Text)

80:     If blnEnableCustomFieldsEditing Then

90:         strVal = ""
100:        strVal2 = ""

120:        dtVal = #12:00:00 AM#

            ' Add on the custom fields

150:        fps.ActiveSheet.SetActiveCell(fps.ActiveSheet.NonEmptyRowCount + 1, 0)

160:        If fps.ActiveSheet.RowCount > 0 Then

170:            ss = fps.ActiveSheet

180:            If ss.RowCount > 0 Then
190:                For liRows = 0 To ss.RowCount - 1
200:                    strVal = ss.GetText(liRows, 0)

210:                    If Not Trim(strVal) = "" Then
220:                        If TypeOf ss.Cells(liRows, 1).CellType Is FarPoint.Win.Spread.CellType.ComboBoxCellType Then

230:                            strVal = "CL_" & strVal
240:                        Else
250:                            strVal = "CF_" & strVal
260:                        End If

270:                        If TypeOf ss.Cells(liRows, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then
280:                            On Error Resume Next
290:                            dblCellVal = CDbl(ss.GetText(liRows, 1))
300:                            If Err.Number <> 0 Then
310:                                dblCellVal = 0
320:                            End If
330:                            Err.Clear()

340:                            AddFieldValuePair(
                                     GetSharePointFieldName(strVal, blnAppointmentMode),
                                    dblCellVal)
350:                        ElseIf TypeOf ss.Cells(liRows, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then
360:                            strVal2 = Trim(ss.GetText(liRows, 1))
370:                            If Not strVal2 = "" Then
380:                                dtVal = fNZ(ss.GetText(liRows, 1), VariantType.Date, False)

390:                                AddFieldValuePair(
                                        GetSharePointFieldName(strVal, blnAppointmentMode),
                                       GetSharePointDate(dtVal))
400:                            End If
410:                        ElseIf TypeOf ss.Cells(liRows, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then
420:                            On Error Resume Next
430:                            blnVal = ss.GetText(liRows, 1)
440:                            If Err.Number <> 0 Then blnVal = False

450:                            AddFieldValuePair(
                                    GetSharePointFieldName(strVal, blnAppointmentMode),
                                    CInt(blnVal))
460:                        ElseIf TypeOf ss.Cells(liRows, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then
470:                            strVal2 = ss.GetText(liRows, 1)

480:                            If Not strVal2 = "" Then
490:                                AddFieldValuePair(
                                        GetSharePointFieldName(strVal, blnAppointmentMode),
                                       strVal2)
500:                            End If
510:                        Else
520:                            strVal2 = Trim(ss.GetText(liRows, 1))

530:                            AddFieldValuePair(
                                        GetSharePointFieldName(strVal, blnAppointmentMode),
                                       strVal2)
540:                        End If
550:                    End If
560:                Next liRows
570:            End If
580:            ss = Nothing
            End If
590:    End If

600:    On Error Resume Next
610:    dblVal = CDbl(fNZ(tbCost.Text, VariantType.Double, False))
620:    Err.Clear()

630:    On Error GoTo Error_Handler

640:    If blnEnabledProjectTaskEditing Then
            ' Project Value
650:        AddFieldValuePair(
                        GetSharePointFieldName("ProjectValue", blnAppointmentMode),
                        cboProject.Text)

            ' Activity Value
660:        AddFieldValuePair(
                       GetSharePointFieldName("ActivityValue", blnAppointmentMode),
                        cboActivity.Text)
670:    End If

        ' cost
680:    If blnEnableCostEditing Then

690:        AddFieldValuePair(
                      GetSharePointFieldName("TotalCost", blnAppointmentMode),
                      dblVal)
700:    End If

        ' Billable hours
710:    If blnEnableBillableHoursEditing Then
720:        AddFieldValuePair(
                 GetSharePointFieldName("BillableHours", blnAppointmentMode),
                 billableHoursMins)
730:    End If


740:    If PerformSharePointOperation(
                               SharePointActionMode.UpdateListItem,
                                dicFieldsToUpdate,
                                Nothing,
                                txtReportedID.Text
                                ) = CInt(txtReportedID.Text) Then
750:        DialogResult = Windows.Forms.DialogResult.OK
760:    Else
770:        DialogResult = Windows.Forms.DialogResult.Cancel
780:    End If

790:    Me.Hide()
800:    Exit Sub
' Reports the failing numbered line. Because the Hide call is skipped, the form stays open with
' its DialogResult unchanged.
Error_Handler:
810:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' Queues one field for the update. A value is skipped when fNZ turns it into an empty string,
    ''' so blank grid cells and empty combos are never sent and do not clear the server value. A
    ''' name already queued is also skipped, so the first value wins. The value is kept as Object,
    ''' so numbers, dates from GetSharePointDate and text each reach PerformSharePointOperation in
    ''' the type the caller passed.
    ''' </summary>
    Private Sub AddFieldValuePair(ByVal strFieldName As String, ByVal strFieldValue As Object)

        ' Name passed to the global error handler.
        Const cstrFunctionName As String = "frmEditTimeSheet.AddFieldValuePair"

10:     Dim newPair As cNameValuePair

20:     On Error GoTo Error_Handler


30:     If fNZ(strFieldValue, VariantType.Char, False) <> "" Then

40:         If Not dicFieldsToUpdate.ContainsKey(strFieldName) Then

120:            newPair = New cNameValuePair


130:            With newPair
140:                .FieldName = strFieldName
150:                .FieldValue = strFieldValue

160:            End With

                ' Keying by field name lets the ContainsKey check above stop duplicates.
                dicFieldsToUpdate.Add(strFieldName, newPair)
170:        End If
180:    End If

190:    Exit Sub
' Reports the failing numbered line; the pair is simply not added.
Error_Handler:
200:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' The cost box allows only the keys accepted by the shared numeric filter. Text that still
    ''' fails CDbl on save becomes 0.
    ''' </summary>
    Private Sub tbCost_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCost.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Rebuilds the activity list for the newly chosen project. The current activity text is saved
    ''' before clearing and passed back as the preferred selection. If the project is blank or has
    ''' no entry in MyProjectsTasks, the activity list stays empty.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProject.SelectedIndexChanged

        ' Name reported to the global error handler for this routine.
        Const cstrFunctionName As String = "frmFields.cboProject.Click"

10:     Dim obj As cTasksPerProject
20:     Dim strSelectedValue, strSelectedItem As String

30:     On Error GoTo Error_Handler

50:     strSelectedValue = cboActivity.Text
60:     cboActivity.Items.Clear()

70:     strSelectedItem = cboProject.Text

80:     If strSelectedItem = "" Then Exit Sub

90:     If objMySettings.MyProjectsTasks.dicList.ContainsKey(strSelectedItem) Then
100:        obj = objMySettings.MyProjectsTasks.dicList(strSelectedItem)
110:        obj.PopulateComboList(cboActivity, strSelectedValue, False)
120:    End If

130:    obj = Nothing


140:    Exit Sub

' Reports the failing numbered line; the activity list may remain cleared.
Error_Handler:

150:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' When typing is allowed, typed project text that does not match one of the list items is
    ''' blanked on leaving. A blank project then sends an empty value, which AddFieldValuePair
    ''' skips.
    ''' </summary>
    Private Sub cboProject_Leave(sender As Object, e As EventArgs) Handles cboProject.Leave

        Const cstrFunctionName As String = "frmFields.cboProject_Leave"


10:     On Error GoTo Error_Handler


        ' Whitespace-only text is left as it is and not checked against the list.
        If Not Trim(cboProject.Text) = "" Then

60:         If Not cboProject.Items.Contains(cboProject.Text) Then
90:             cboProject.Text = ""
100:        End If

        End If

120:    Exit Sub


' Reports the failing numbered line through the shared handler.
Error_Handler:
130:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' Same rule as for the project: activity text that is not one of the listed items is cleared
    ''' when focus leaves.
    ''' </summary>
    Private Sub cboActivity_Leave(sender As Object, e As EventArgs) Handles cboActivity.Leave
        Const cstrFunctionName As String = "frmFields.cboActivity_Leave"


10:     On Error GoTo Error_Handler


        ' Only non-blank text is checked; whitespace-only entries are left untouched.
        If Not Trim(cboActivity.Text) = "" Then

60:         If Not cboActivity.Items.Contains(cboActivity.Text) Then
90:             cboActivity.Text = ""
100:        End If

        End If

120:    Exit Sub


' Reports the failing numbered line through the shared handler.
Error_Handler:
130:    subGlobalErrorHandler(Err, Erl, cstrFunctionName, "")
    End Sub

    ''' <summary>
    ''' Nothing runs on load; all filling happens in ToEditForm, which the caller invokes before
    ''' showing the form.
    ''' </summary>
    Private Sub frmEditTimeSheet_Load(sender As Object, e As EventArgs) Handles MyBase.Load


    End Sub
End Class
