' Edits the time-sheet values of one Outlook item, or of every item in an Outlook Selection, held
' in objSelectedItem: project, activity, billable time and user-defined custom fields. The caller
' sets objSelectedItem and then calls LoadFields, which fills the combos, builds the custom-field
' list view through setupCustomFields and loads time through LoadHours. Each list row keeps the
' field name, its value and its type in that column order, and red text marks a mandatory field;
' lvFields_DoubleClick and UpdateCustomFieldValueToOutlookItem both read that layout back.
' cmdSave_Click writes through TagValuesToFieldsSingleItem once per item, and in batch mode most
' blank or zero entries are skipped so existing values are kept.
Imports PeldeNor.PersonalTimeSheetCommon
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmFields

    ''' <summary>
    ''' When True, setupCustomFields adds blank value cells instead of reading values from
    ''' objSelectedItem.
    ''' </summary>
    Dim blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Holds either a single Outlook item or an Outlook.Selection; it must be set before LoadFields
    ''' runs, and cmdCancel_Click clears it.
    ''' </summary>
    Public objSelectedItem As Object
    ''' <summary>
    ''' Set when the item already has a non-empty ReportedID; combined with
    ''' DontAllowChangesToReportedItem it disables editing and makes Save just close the form.
    ''' </summary>
    Dim blnReported As Boolean
    ''' <summary>
    ''' Becomes True when objSelectedItem is a Selection; nothing in this form sets it back to
    ''' False.
    ''' </summary>
    Dim blnMultipleItems As Boolean

    ''' <summary>
    ''' Adds one row per custom list, then one per custom field, so list rows come first. A
    ''' Date/Time value is read twice, first as a string to test for emptiness and then as a date.
    ''' An empty date or a Numeric value that fails IsNumeric after trimming leaves objSubItem
    ''' Nothing, so a blank cell is added and every row keeps three columns. With no lists and no
    ''' fields, the list view is hidden and picNoCF is shown instead.
    ''' </summary>
    Private Sub setupCustomFields()

10:     On Error GoTo L0

20:     Dim blnNoCustomFields As Boolean = True
30:     Dim strCustomValue As String = ""
40:     Dim objNewItem As ListViewItem
50:     Dim objSubItem As ListViewItem.ListViewSubItem = Nothing

60:     If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
70:         blnNoCustomFields = False
80:
        End If

90:     If blnNoCustomFields Then
100:        picNoCF.Visible = True
110:        lvFields.Visible = False
120:
        Else
130:        picNoCF.Visible = False
140:        lvFields.Visible = True
150:
160:        Dim objCustomList As cCustomList
170:        For Each objCustomList In objMySettings.objCustomLists.DicList.Values
180:            objNewItem = lvFields.Items.Add(objCustomList.Name)
190:            objNewItem.Tag = objCustomList.Name
200:            If objCustomList.Mandatory = True Then
210:                objNewItem.ForeColor = Color.Red
220:
                End If
230:            If blnNewEmptyTimeSheet <> True Then
240:                strCustomValue = mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomList.Name, VariantType.String, False)
250:                objSubItem = objNewItem.SubItems.Add(strCustomValue)
260:
                Else
270:                objSubItem = objNewItem.SubItems.Add("")
280:
                End If
290:            objNewItem.SubItems.Add("DropDown")
300:
            Next

310:        Dim objCustomField As cCustomField
            ' The date is added to the row as text, and UpdateCustomFieldValueToOutlookItem parses
            ' that text back when saving.
            Dim dtCustomDate As Date
320:        For Each objCustomField In objMySettings.objCustomFields.dicList.Values
330:            objSubItem = Nothing
340:            objNewItem = lvFields.Items.Add(objCustomField.Name)
350:            objNewItem.Tag = objCustomField.Name
360:            If objCustomField.Mandatory = True Then
370:                objNewItem.ForeColor = Color.Red
380:
                End If

390:            If blnNewEmptyTimeSheet <> True Then

400:                If objCustomField.Type = "Date/Time" Then
410:                    strCustomValue = mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomField.Name, VariantType.String, False)
420:                    If Not strCustomValue Is Nothing Then

430:                        If strCustomValue <> "" Then
440:                            dtCustomDate = mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomField.Name, VariantType.Date, False)
450:                            objSubItem = objNewItem.SubItems.Add(dtCustomDate)
460:
                        End If
470:
                    End If
480:
                    ElseIf objCustomField.Type = "Numeric" Then
490:                    strCustomValue = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomField.Name, VariantType.String, False))
500:                    If IsNumeric(strCustomValue) Then
510:                        objSubItem = objNewItem.SubItems.Add(strCustomValue)
520:
                    End If
530:
                    ElseIf objCustomField.Type = "Yes/No" Then
540:                    strCustomValue = mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomField.Name, VariantType.Boolean, False)
550:                    objSubItem = objNewItem.SubItems.Add(strCustomValue)
560:
                    Else
570:                    strCustomValue = mRedemption.GetFieldValueFromItem(objSelectedItem, objCustomField.Name, VariantType.String, False)
580:                    objSubItem = objNewItem.SubItems.Add(strCustomValue)
590:
                    End If
600:
                End If
610:            If objSubItem Is Nothing Then
620:                objSubItem = objNewItem.SubItems.Add("")
630:
                End If
640:            objNewItem.SubItems.Add(objCustomField.Type)
650:
            Next

660:
        End If
670:    Exit Sub
' Any runtime error above jumps here and is passed to the shared handler together with a routine
' label.
L0:
680:    subGlobalErrorHandler(Err(), Erl, "CaseForm.setupCustomFields", "")
    End Sub
    ''' <summary>
    ''' Rebuilds the activity list for the chosen project and passes the previously shown activity
    ''' text as the value to reselect. The list is cleared before the project is checked, so an
    ''' empty or unknown project leaves no activities to pick.
    ''' </summary>
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
10:     Dim objTasks As cTasksPerProject
20:     Dim strProjectValue As String
30:     On Error GoTo L0
40:
50:     Dim strTaskValue As String = cboActivity.Text

60:     cboActivity.Items.Clear()

70:     strProjectValue = cboProject.Text
80:     If strProjectValue = "" Then Exit Sub

90:     If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValue) Then
100:        objTasks = objMySettings.MyProjectsTasks.dicList.Item(strProjectValue)
110:        objTasks.PopulateComboList(cboActivity, strTaskValue, False)
120:
        End If

130:    objTasks = Nothing

140:    Exit Sub
L0:
150:    subGlobalErrorHandler(Err(), Erl, "frmFields.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Closes without writing anything and drops the form's reference to the item.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        objSelectedItem = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prepares the whole form for objSelectedItem, so it must run after that field is set. With
    ''' auto-complete off, DropDownList style allows only listed projects and activities. For a
    ''' single item it reads ReportedID and ProjectValue, selects the project, and then fills
    ''' activities for that project using the stored ActivityValue; strReportedID is reused to hold
    ''' that value, and errors in that block are ignored. For a selection, the per-item fields stay
    ''' empty, the batch label replaces the reported box, and the method returns before the
    ''' reported-item lock is applied.
    ''' </summary>
    Public Sub LoadFields()

10:     On Error GoTo L1

20:     Dim strReportedID As String = ""
30:     Dim strProject As String = ""

40:     If objMySettings.AllowAutoComplete = 0 Then
50:         cboProject.DropDownStyle = ComboBoxStyle.DropDownList
60:         cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
70:
        Else
80:         cboProject.DropDownStyle = ComboBoxStyle.DropDown
90:         cboActivity.DropDownStyle = ComboBoxStyle.DropDown
100:
        End If

110:    blnReported = False

120:    If TypeOf objSelectedItem Is Outlook.Selection Then
130:        blnMultipleItems = True
140:        lblBatch.Text = "You have selected multiple items (" & objSelectedItem.Count & ") for tagging project values."
150:
        End If

160:    lblProject.Text = objMySettings.ProjectTitle
170:    lblActivity.Text = objMySettings.ActivityTitle

230:    setupCustomFields()

240:    If blnMultipleItems = False Then

250:        strReportedID = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
260:        If strReportedID <> "" Then
270:            blnReported = True
280:            txtReportedID.Text = strReportedID
290:
            Else
300:            txtReportedID.Text = "Not Reported Yet!"
310:
            End If

320:        strProject = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ProjectValue", VariantType.String, False))

330:
        End If

340:    objMySettings.Projects.PopulateComboList(cboProject, strProject, True)

350:    If blnMultipleItems = False Then

360:        Dim objTasks As cTasksPerProject
370:        If strProject <> "" Then
380:            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
390:                On Error Resume Next
400:                objTasks = objMySettings.MyProjectsTasks.dicList.Item(strProject)
410:                strReportedID = mRedemption.GetFieldValueFromItem(objSelectedItem, "ActivityValue", VariantType.String, False)
420:                objTasks.PopulateComboList(cboActivity, strReportedID, True)
430:
                End If
440:
            End If
450:        objTasks = Nothing

460:
        End If

470:    On Error GoTo L1

480:    LoadHours()

490:    If objMySettings.CostBillableOrDuration <> eCostOrDuration.None Then
500:        If objMySettings.HideBillableHoursInForm Then panelBillableHours.Visible = False
530:
        End If

540:    If blnMultipleItems Then
550:        txtReportedID.Visible = False
560:        lblReportedID.Visible = False
570:        lblBatch.Visible = True
580:        Exit Sub
590:
        End If

600:    If blnReported And objMySettings.DontAllowChangesToReportedItem Then
610:        cboProject.Enabled = False
620:        cboActivity.Enabled = False
630:        cmdSave.Enabled = False
640:        cmdCancel.Text = "E&xit"
650:
        Else
660:        cboProject.Enabled = True
670:        cboActivity.Enabled = True
680:        cmdSave.Enabled = True
690:
        End If

700:    Exit Sub
L1:
710:    subGlobalErrorHandler(Err(), Erl, "frmFields.LoadFields", "")
    End Sub
    ''' <summary>
    ''' Loads billable time, which is stored on the item as one total in minutes, into the hours box
    ''' and the minutes combo. A missing or unreadable BillableHours is treated as 0. When the item
    ''' has no ReportedID and no stored time, GetDefaultBillableHours supplies a starting value; a
    ''' reported item with zero time stays blank. Each call appends another 0 to 59 set of entries
    ''' to the minutes combo.
    ''' </summary>
    Public Sub LoadHours()

10:     On Error GoTo L0

20:     Dim lngBillableHours As Long
30:     Dim strReportedID As String
40:     Dim intC As Integer
50:
60:     With cboMinutes
70:         For intC = 0 To 59
80:             .Items.Add(intC)
90:
            Next
100:        .SelectedIndex = 0
110:
        End With

120:    blnReported = False

130:    If TypeOf objSelectedItem Is Outlook.Selection Then
140:        blnMultipleItems = True
150:
        End If

160:    If blnMultipleItems = False Then

170:        On Error Resume Next
180:        lngBillableHours = mRedemption.GetFieldValueFromItem(objSelectedItem, "BillableHours", VariantType.Long, False)

190:        Err.Clear()

200:        On Error GoTo L0

210:        If lngBillableHours <> 0 Then
220:            txtHours.Text = mCommonCodes.GetHourPartFromHoursMinutes(lngBillableHours)
230:            cboMinutes.Text = mCommonCodes.GetMinutesPartFromHoursMinutes(lngBillableHours)
240:
            End If

250:        strReportedID = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
260:        If strReportedID <> "" Then
270:            blnReported = True
280:
            Else
290:            If lngBillableHours = 0 Then
300:                lngBillableHours = mCommonCodes.GetDefaultBillableHours(objSelectedItem)
310:                txtHours.Text = mCommonCodes.GetHourPartFromHoursMinutes(lngBillableHours)
320:                cboMinutes.Text = mCommonCodes.GetMinutesPartFromHoursMinutes(lngBillableHours)
330:
                End If
340:
            End If

350:
        End If

360:    If blnReported And objMySettings.DontAllowChangesToReportedItem Then
370:        txtHours.Enabled = False
380:        cboMinutes.Enabled = False
390:
        Else
400:        txtHours.Enabled = True
410:        cboMinutes.Enabled = True
420:
        End If

430:    Exit Sub

L0:
440:    subGlobalErrorHandler(Err(), Erl, "frmHours.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Returns the text before the first period, or the whole string when it has none; for example
    ''' "7.25" gives "7" and ".5" gives an empty string. It looks only for a period, not for the
    ''' culture's decimal separator.
    ''' </summary>
    Private Function GetLeftOfDecimal(ByVal strNumber As String) As String

10:     On Error GoTo L0

20:     Dim intDecPos As Integer
30:     Dim strResult As String

40:     strResult = strNumber
50:     intDecPos = InStr(strResult, ".")
60:     If intDecPos > 0 Then
70:         strResult = Strings.Left(strResult, intDecPos - 1)
80:
        End If
90:     GetLeftOfDecimal = strResult

100:    Exit Function

L0:
110:    Call subGlobalErrorHandler(Err(), Erl, "frmHours.GetLeftOfDecimal", "")
    End Function

    ''' <summary>
    ''' Writes the form's values to one item and saves it, and does nothing when the item is
    ''' reported and changes to reported items are disallowed. The parameter shadows the form field
    ''' of the same name, so every reference here is to the item passed in. In batch mode an empty
    ''' project skips both ProjectValue and ActivityValue, and empty hours together with empty
    ''' minutes skip BillableHours.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem(ByRef objSelectedItem As Outlook.AppointmentItem, Optional ByVal blnMultipleItems As Boolean = False)

10:     On Error GoTo L0

        ' Reused for the project block and for the time block, and reset to True before each.
        Dim blnUpdateItem As Boolean
        Dim strReportedID As String

20:     If objMySettings.DontAllowChangesToReportedItem Then
30:
40:         strReportedID = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
50:         If strReportedID <> "" Then
                Exit Sub
            End If
60:
        End If

70:     blnUpdateItem = True

80:     If blnMultipleItems Then
90:         If Trim(cboProject.Text) = "" Then
                blnUpdateItem = False
            End If
100:
        End If

110:    If blnUpdateItem Then

120:        mActions.TagProjectToItem(objSelectedItem, "ProjectValue", cboProject.Text, False)

130:        mActions.TagProjectToItem(objSelectedItem, "ActivityValue", cboActivity.Text, False)

140:
        End If

150:    blnUpdateItem = True

160:    If blnMultipleItems Then
170:        If Trim(txtHours.Text) = "" And Trim(cboMinutes.Text) = "" Then
180:            blnUpdateItem = False
190:
            End If
200:
        End If

210:    If blnUpdateItem Then

220:        Dim lngMyHours As Long
230:        On Error Resume Next
240:        lngMyHours = CLng(txtHours.Text)
250:        Err.Clear()
260:        lngMyHours = lngMyHours * 60
            ' The total is stored in minutes: 2 hours and 30 minutes give 2 * 60 + 30 = 150.
            ' Non-numeric hours leave 0 because the error is cleared. Resume Next is still active
            ' here, so if the minutes conversion fails the addition is skipped and 3 hours gives
            ' 180. From this point, errors continue to the next statement instead of reaching L0.
            lngMyHours = lngMyHours + CInt(cboMinutes.Text)

270:        mActions.TagProjectToItem(objSelectedItem, "BillableHours", lngMyHours, False)

280:
        End If


        ' Each row is written back as a user property, using its name, value and type columns.
        Dim objItem As System.Windows.Forms.ListViewItem

300:    If lvFields.Items.Count > 0 Then

330:        For Each objItem In lvFields.Items

340:            UpdateCustomFieldValueToOutlookItem(objItem, objSelectedItem, blnMultipleItems)

350:
            Next

        End If

        ' Clears any leftover error so the check after Save reflects only the outcome of Save.
        Err.Clear()

380:    On Error Resume Next

390:    objSelectedItem.Save()

400:    If Err.Number <> 0 Then
410:        mCommonCodes.PopupMessage("There seems to be permission issue in saving the item & '" & objSelectedItem.Subject & "'!" & vbCrLf & _
                              "Please review permission and try again!", "Personal TimeSheet Common Library")
420:
        End If

430:    Exit Sub

L0:
440:    subGlobalErrorHandler(Err(), Erl, "frmFields.TagValuesToFieldsSingleItem", "")

    End Sub

    ''' <summary>
    ''' Writes one list row to the item's UserProperties and converts its text by the type in the
    ''' third column. Custom-list rows carry "DropDown" there and fall through to the text branch. A
    ''' row with a blank name, or an item whose UserProperties cannot be read, is skipped. In batch
    ''' mode a Currency of 0, a Numeric of "0" and blank text are not written, while Yes/No is
    ''' always written and Date/Time is written whenever it is non-empty.
    ''' </summary>
    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal objListItem As ListViewItem, ByRef objItem As Object, Optional ByVal blnMultipleItems As Boolean = False)

10:     On Error GoTo L5

20:     Dim strKey As String = ""
30:     Dim strValue As String = ""
40:     Dim dblCurrencyValue As Double
50:     Dim dtDateTime As Date = Nothing
60:     Dim blnBoolean As Boolean
70:     Dim blnUpdateItem As Boolean = True
80:     Dim strTypeValue As String = ""

90:     strTypeValue = objListItem.SubItems(2).Text

100:    strKey = objListItem.Text
110:    If Trim(strKey) = "" Then Exit Sub

120:    Dim objUserProperty As Outlook.UserProperties = Nothing

130:    On Error Resume Next
140:    objUserProperty = objItem.UserProperties
150:    If Err.Number <> 0 Then
            Exit Sub
        End If

160:    Select Case strTypeValue

            ' Text that CDbl cannot read becomes 0, and in batch mode a 0 then means nothing is
            ' written.
            Case "Currency"
170:            On Error Resume Next
180:            dblCurrencyValue = CDbl(objListItem.SubItems(1).Text)
190:            If Err.Number <> 0 Then
200:                dblCurrencyValue = 0
210:
                End If
220:            Err.Clear()
230:            On Error GoTo L5
240:            blnUpdateItem = True
250:            If blnMultipleItems Then
260:                If dblCurrencyValue = 0 Then blnUpdateItem = False
270:
                End If
280:            If blnUpdateItem Then
290:                mOutlookCode.subSetUserDefinedFieldValue(objUserProperty, strKey, dblCurrencyValue, VariantType.Currency, False, False)
300:
                End If
310:

            ' An empty cell leaves the property untouched; otherwise the text goes through fNZ and
            ' CDate to become a date.
            Case "Date/Time"
320:            strValue = objListItem.SubItems(1).Text
330:            If strValue <> "" Then
340:                dtDateTime = CDate(mCommonCodes.fNZ(strValue, VariantType.Date, False))
350:                mOutlookCode.subSetUserDefinedFieldValue(objUserProperty, strKey, dtDateTime, VariantType.Date, False, False)
360:
                End If
370:

            ' The text is passed unchanged with a Long type; setupCustomFields filled this cell
            ' only when the value passed IsNumeric.
            Case "Numeric"
380:            strValue = objListItem.SubItems(1).Text
390:            If strValue <> "" Then
400:                blnUpdateItem = True
410:                If blnMultipleItems Then
420:                    If strValue = "0" Then blnUpdateItem = False
430:
                    End If

440:                If blnUpdateItem Then
450:                    mOutlookCode.subSetUserDefinedFieldValue(objUserProperty, strKey, strValue, VariantType.Long, False, False)
460:
                    End If
470:
                End If
480:

            ' Text that CBool cannot read, including an empty cell, is written as False, so even a
            ' batch save sets this property.
            Case "Yes/No"
490:            On Error Resume Next
500:            blnBoolean = CBool(objListItem.SubItems(1).Text)
510:            If Err.Number <> 0 Then
                    blnBoolean = False
                End If
520:            mOutlookCode.subSetUserDefinedFieldValue(objUserProperty, strKey, blnBoolean, VariantType.Boolean, False, False)
530:

            ' Covers Text, Note, custom-list rows and any other type, all stored as trimmed text.
            ' A single-item save also writes an empty string, which replaces any previous value.
            Case Else
540:            strValue = Trim(objListItem.SubItems(1).Text)
550:            blnUpdateItem = True
560:            If blnMultipleItems Then
570:                If strValue = "" Then blnUpdateItem = False
580:
                End If

590:            If blnUpdateItem Then
600:                mOutlookCode.subSetUserDefinedFieldValue(objUserProperty, strKey, strValue, VariantType.String, False, False)
610:
                End If
620:

        End Select

630:    objUserProperty = Nothing
640:    mOutlookCode.ReleaseCOM(objUserProperty)
650:

660:    Exit Sub

L5:
670:    subGlobalErrorHandler(Err(), Erl, "frmFields.UpdateCustomFieldValueToOutlookItem", "")

    End Sub

    ''' <summary>
    ''' Checks the minutes and then writes to the item, or to each item of the selection, before
    ''' closing. A reported item that is locked closes without writing. Minutes above 59 show a
    ''' warning and keep the form open, while non-numeric minutes pass this check. For a selection,
    ''' the items are written only when it holds more than one.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click

10:     On Error GoTo L0

20:     If blnReported And objMySettings.DontAllowChangesToReportedItem Then
            Me.Close()
            Exit Sub
        End If

30:     If Not objSelectedItem Is Nothing Then

40:         If IsNumeric(cboMinutes.Text) Then
50:             If CInt(cboMinutes.Text) > 59 Then
60:                 lblWarning.Text = "Minutes should be from 0 to 59"
70:                 Exit Sub
                End If
90:
            End If

            ' Single-item mode passes the form's item; batch mode passes each selected item with
            ' the batch flag so that blank entries leave existing values alone.
            If blnMultipleItems = False Then
100:            TagValuesToFieldsSingleItem(objSelectedItem)
110:
            Else
120:            If objSelectedItem.Count > 1 Then
130:                Dim objItem As Object
140:                For Each objItem In objSelectedItem
150:                    TagValuesToFieldsSingleItem(objItem, blnMultipleItems)
160:
                    Next
170:                objItem = Nothing
180:
                End If
190:
            End If

200:
        End If

210:    Me.Close()

220:    Exit Sub

L0:
230:    subGlobalErrorHandler(Err(), Erl, "frmFields.cmdSave.Click", "")
    End Sub

    ''' <summary>
    ''' The hours box and the minutes combo share the same keystroke filter.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' When focus leaves, free text that matches no listed project is cleared, so the editable
    ''' DropDown style still saves only list entries; for example, typing "Proj" and tabbing away
    ''' empties the box unless "Proj" is itself an item.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave

10:     On Error GoTo L0

        If Trim(cboProject.Text) <> "" Then
60:         If Not cboProject.Items.Contains(cboProject.Text) Then
90:             cboProject.Text = ""
100:
            End If
        End If

120:    Exit Sub

L0:
130:    subGlobalErrorHandler(Err(), Erl, "frmFields.cboProject_Leave", "")

    End Sub

    ''' <summary>
    ''' Applies the same rule to the activity box, checked against the activities loaded for the
    ''' current project.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave

10:     On Error GoTo L0

        If Trim(cboActivity.Text) <> "" Then
60:         If Not cboActivity.Items.Contains(cboActivity.Text) Then
90:             cboActivity.Text = ""
100:
            End If
        End If

120:    Exit Sub

L0:
130:    subGlobalErrorHandler(Err(), Erl, "frmFields.cboActivity_Leave", "")

    End Sub

    ''' <summary>
    ''' Left empty; the form is set up by LoadFields instead of on load.
    ''' </summary>
    Private Sub frmFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Opens frmEditField for the selected row and copies the accepted value into that row's value
    ''' cell. The editor type comes from the custom-field definition found through the row Tag, or
    ''' is DropDown when the Tag names a custom list. The mandatory flag is read back from the red
    ''' colour that setupCustomFields set. A DateTime result is always copied back, while other
    ''' types are copied only when they differ from the current text.
    ''' </summary>
    Private Sub lvFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.DoubleClick

10:     On Error GoTo L6

20:     Dim objItem As System.Windows.Forms.ListViewItem = Nothing
30:     Dim objSubItem As System.Windows.Forms.ListViewItem.ListViewSubItem = Nothing
40:
50:     Dim blnMandatory As Boolean = False
60:     Dim objEditFieldForm As New frmEditField
        ' Keeps the enum's default value when the Type matches none of the cases or the key is in
        ' neither dictionary.
        Dim objFieldType As mCommonFunctions.EditFieldType
        Dim objCustomField As cCustomField

70:     objItem = lvFields.SelectedItems(0)
80:     If objItem Is Nothing Then Exit Sub

90:     Dim strKey As String = ""
100:    Dim strFieldName As String = ""
110:    Dim objCurrentValue As Object = ""
120:    strFieldName = objItem.Text
130:    strKey = objItem.Tag
140:    If objItem.ForeColor = Color.Red Then blnMandatory = True

170:    If objItem.SubItems.Count > 1 Then
180:        objSubItem = objItem.SubItems(1)
190:
        End If
200:    If Not objSubItem Is Nothing Then
210:        objCurrentValue = objSubItem.Text
220:
        End If

230:
240:    If objMySettings.objCustomFields.dicList.ContainsKey(strKey) Then
250:        objCustomField = objMySettings.objCustomFields.dicList.Item(strKey)

260:        If Not objCustomField Is Nothing Then
270:            Select Case objCustomField.Type
                    ' These Type strings are the same ones UpdateCustomFieldValueToOutlookItem
                    ' switches on; there, Text and Note both take the plain-text branch.
                    Case "Currency"
280:                    objFieldType = EditFieldType.Currency
290:
                    Case "Date/Time"
300:                    objFieldType = EditFieldType.DateTime
310:
                    Case "Numeric"
320:                    objFieldType = EditFieldType.Number
330:
                    Case "Text"
340:                    objFieldType = EditFieldType.Text
350:
                    Case "Yes/No"
360:                    objFieldType = EditFieldType.YesNo
370:
                    ' A Note field opens the multi-line editor.
                    Case "Note"
380:                    objFieldType = EditFieldType.MultiLineText
390:
                End Select
            End If
400:
        Else
            ' Custom lists are checked only when no custom field has the row's Tag as its key.
            If objMySettings.objCustomLists.DicList.ContainsKey(strKey) Then
410:            objFieldType = EditFieldType.DropDown
420:
            End If
        End If


430:    objEditFieldForm.LoadField(objFieldType, strKey, strFieldName, objCurrentValue, blnMandatory)

440:    If objEditFieldForm.ShowDialog = Windows.Forms.DialogResult.OK Then
460:        Dim objSelectedValue As Object = ""
470:        objSelectedValue = objEditFieldForm.NewValue
480:        If objFieldType <> EditFieldType.DateTime Then
490:            If objSelectedValue <> objCurrentValue Then
500:                If Not objSubItem Is Nothing Then objSubItem.Text = objSelectedValue
530:
                End If
540:
            Else
550:            If Not objSubItem Is Nothing Then objSubItem.Text = objSelectedValue
580:
            End If
590:
        End If

610:    objItem = Nothing
620:    objSubItem = Nothing

630:    Exit Sub
L6:
640:    subGlobalErrorHandler(Err(), Erl, "frmFields.lvFields_DoubleClick", "")

    End Sub
End Class
