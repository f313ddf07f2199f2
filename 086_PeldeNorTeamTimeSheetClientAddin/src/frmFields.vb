' Shows and edits the timesheet tagging of one Outlook item, or of every item in an Outlook
' Selection: project, activity, billable time and user-defined fields. The caller sets
' objSelectedItem and then calls LoadFields. LoadFields reads the item's stored values through
' mRedemption, fills the combos, builds one list-view row per configured custom list and custom
' field, and calls LoadHours for the time boxes. Each row keeps the field name in Tag, the value
' in column 1 and the field type in column 2; lvFields_DoubleClick edits column 1 through
' frmEditField, and saving reads the type back from column 2. cmdSave_Click sends each target item
' through TagValuesToFieldsSingleItem, which writes project, activity, total minutes and every
' row, then saves the item.
Imports Microsoft.VisualBasic.ControlChars
Imports PeldeNor.TeamTimeSheetCommon
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' All setup happens in LoadFields rather than in the Load event, so objSelectedItem must be
''' assigned and LoadFields called before the form is shown.
''' </summary>
Public Class frmFields

    ''' <summary>
    ''' When True, setupCustomFields adds an empty value cell for every row instead of reading the
    ''' item's stored values; nothing shown here sets it to True.
    ''' </summary>
    Dim blnNewEmptyTimeSheet As Boolean = False
    ''' <summary>
    ''' Holds either a single Outlook item or an Outlook.Selection; LoadFields and LoadHours test
    ''' for Selection to switch into multiple-item mode, and cmdSave_Click writes nothing when it is
    ''' Nothing.
    ''' </summary>
    Public objSelectedItem As Object
    ''' <summary>
    ''' True when the item already has a non-empty ReportedID; together with
    ''' DontAllowChangesToReportedItem it disables the inputs and makes Save only close the form.
    ''' </summary>
    Dim blnReported As Boolean
    ''' <summary>
    ''' In multiple-item mode no stored values are read back, and on save blank inputs are skipped
    ''' so they do not overwrite what each selected item already has.
    ''' </summary>
    Dim blnMultipleItems As Boolean

    'Populate the correct field definitions in the list view

    Private Sub setupCustomFields()

10:     On Error GoTo err_Renamed
20:     Dim blnNoCF As Boolean = True
30:     Dim strValue As String = ""
40:     Dim dtTemp As Date
50:     Dim oLvSubItem As ListViewItem.ListViewSubItem = Nothing

60:     If objMySettings.objCustomFields.dicList.Count > 0 Or objMySettings.objCustomLists.DicList.Count > 0 Then
70:         blnNoCF = False
80:     End If

90:     If blnNoCF Then
100:        picNoCF.Visible = True
110:        lvFields.Visible = False
120:    Else

130:        picNoCF.Visible = False
140:        lvFields.Visible = True
150:
160:        '---(1) First add custom lists because they can replace the existing custom fields. So they won't show up

170:        For Each olist As cCustomList In objMySettings.objCustomLists.DicList.Values

180:            Dim oListItem As ListViewItem = lvFields.Items.Add(olist.Name)
190:            oListItem.Tag = olist.Name
200:            If olist.Mandatory Then
210:                oListItem.ForeColor = Color.Red
220:            End If

230:            If blnNewEmptyTimeSheet = False Then
240:                strValue = mRedemption.GetFieldValueFromItem(objSelectedItem, olist.Name, VariantType.String, False)
250:                oLvSubItem = oListItem.SubItems.Add(strValue)
260:            Else
270:                oLvSubItem = oListItem.SubItems.Add("")
280:            End If

290:            oListItem.SubItems.Add("DropDown")

300:        Next

310:        '---(2) Add any custom fields now

320:        For Each ocf As cCustomField In objMySettings.objCustomFields.dicList.Values
330:            oLvSubItem = Nothing
340:            Dim oListItem As ListViewItem = lvFields.Items.Add(ocf.Name)
350:            oListItem.Tag = ocf.Name
360:            If ocf.Mandatory Then
370:                oListItem.ForeColor = Color.Red
380:            End If

390:            If blnNewEmptyTimeSheet = False Then
400:                If ocf.Type = "Date/Time" Then
410:                    strValue = mRedemption.GetFieldValueFromItem(objSelectedItem, ocf.Name, VariantType.String, False)
420:                    If Not strValue Is Nothing Then
430:                        If strValue <> "" Then
440:                            dtTemp = mRedemption.GetFieldValueFromItem(objSelectedItem, ocf.Name, VariantType.Date, False)
450:                            oLvSubItem = oListItem.SubItems.Add(dtTemp)
460:                        End If
470:                    End If
480:                ElseIf ocf.Type = "Numeric" Then
490:                    strValue = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, ocf.Name, VariantType.String, False))
500:                    If IsNumeric(strValue) Then
510:                        oLvSubItem = oListItem.SubItems.Add(strValue)
520:                    End If
530:                ElseIf ocf.Type = "Yes/No" Then
540:                    strValue = mRedemption.GetFieldValueFromItem(objSelectedItem, ocf.Name, VariantType.Boolean, False)
550:                    oLvSubItem = oListItem.SubItems.Add(strValue)
560:                Else
570:                    strValue = mRedemption.GetFieldValueFromItem(objSelectedItem, ocf.Name, VariantType.String, False)
580:                    oLvSubItem = oListItem.SubItems.Add(strValue)
590:                End If

600:            End If

610:            If oLvSubItem Is Nothing Then
620:                oLvSubItem = oListItem.SubItems.Add("")
630:            End If

640:            oListItem.SubItems.Add(ocf.Type)
650:        Next
660:    End If

670:    Exit Sub
' Any failure while building rows goes to the shared handler with the numbered line from Erl, and
' rows added before the failure stay in the list.
err_Renamed:
680:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "CaseForm.setupCustomFields", "")


    End Sub

    '---populating the multiple lists by search
    Private Sub cboProject_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
10:     'Here I am changing the Items of the combo
20:     '------19 aug 08
30:     On Error GoTo err_Renamed
40:     Dim objTask As cTasksPerProject
50:     Dim strTempActitivty As String = cboActivity.Text
60:     cboActivity.Items.Clear()
70:     Dim strProject As String = cboProject.Text
80:     If strProject = "" Then Exit Sub

90:     If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
100:        objTask = objMySettings.MyProjectsTasks.dicList.Item(strProject)
110:        objTask.PopulateComboList(cboActivity, strTempActitivty, False)
120:    End If
130:    objTask = Nothing


140:    Exit Sub
' cboActivity has already been cleared before anything here can fail, so after an error the
' activity list may be left empty.
err_Renamed:
150:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.cboProject.Click", "")
    End Sub

    ''' <summary>
    ''' Clears the item reference and closes without writing anything back to Outlook.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        objSelectedItem = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Order matters: the dropdown style is set first so the combos are configured before they are
    ''' filled. Next it detects multiple selection and builds the custom-field rows. For a single
    ''' item it reads ReportedID and ProjectValue, fills the project combo with the stored project
    ''' preselected, and fills the activity combo only if that project has a task list. After that
    ''' come hours, the billable panel and locking. The activity lookup runs under Resume Next, so a
    ''' failure there leaves the activity combo partly filled instead of aborting the load.
    ''' </summary>
    Public Sub LoadFields()
10:     On Error GoTo err_Renamed
20:     Dim strReportedID As String = ""
30:     Dim strProjectValues As String = ""
        'first set the dropdown style of the combo before anything else

40:     If objMySettings.AllowAutoComplete = 0 Then
50:         cboProject.DropDownStyle = ComboBoxStyle.DropDownList
60:         cboActivity.DropDownStyle = ComboBoxStyle.DropDownList
70:     Else
80:         cboProject.DropDownStyle = ComboBoxStyle.DropDown
90:         cboActivity.DropDownStyle = ComboBoxStyle.DropDown
100:    End If

110:    blnReported = False

120:    If TypeOf objSelectedItem Is Outlook.Selection Then
130:        blnMultipleItems = True
140:        lblBatch.Text = "You have selected multiple items (" & objSelectedItem.count & ") for tagging project values."
150:    End If

        'Populate our project and activity by calling the objects in the settings
160:    lblProject.Text = objMySettings.ProjectTitle
170:    lblActivity.Text = objMySettings.ActivityTitle

        'Now code to load the value of the Custom Fields thru setupCustomFields
230:    setupCustomFields()

        '----If multiple items are selected, no refill of existing data

240:    If blnMultipleItems = False Then
            'If we have a ReportedID already, retrieve the ProjectValue from Outlook
250:        strReportedID = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
260:        If strReportedID <> "" Then
270:            blnReported = True
280:            txtReportedID.Text = strReportedID
290:        Else
300:            txtReportedID.Text = "Not Reported Yet!"
310:        End If

            'Retrieve the Project Value from Outlook
320:        strProjectValues = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ProjectValue", VariantType.String, False))
330:    End If

        '----Now load the Project List
340:    objMySettings.Projects.PopulateComboList(cboProject, strProjectValues, True)

350:    If blnMultipleItems = False Then
            'We use strReportedID as a temp variable here
360:        Dim objTask As cTasksPerProject
370:        If strProjectValues <> "" Then
380:            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValues) Then
390:                On Error Resume Next
400:                objTask = objMySettings.MyProjectsTasks.dicList.Item(strProjectValues)
410:                strReportedID = mRedemption.GetFieldValueFromItem(objSelectedItem, "ActivityValue", VariantType.String, False)
420:                objTask.PopulateComboList(cboActivity, strReportedID, True)
430:            End If
440:        End If
450:        objTask = Nothing

460:    End If

470:    On Error GoTo err_Renamed
480:    LoadHours()

490:    If objMySettings.CostBillableOrDuration <> 0 Then
500:        If objMySettings.HideBillableHoursInForm <> 0 Then
510:            panelBillableHours.Visible = False
520:        End If
530:    End If

540:    If blnMultipleItems Then
550:        txtReportedID.Visible = False
560:        lblReportedID.Visible = False
570:        lblBatch.Visible = True
580:        Exit Sub
590:    End If


        'If already reported then disable everything
600:    If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
610:        cboProject.Enabled = False
620:        cboActivity.Enabled = False
630:        cmdSave.Enabled = False
640:        cmdCancel.Text = "E&xit"
650:    Else
660:        cboProject.Enabled = True
670:        cboActivity.Enabled = True
680:        cmdSave.Enabled = True
690:    End If

700:    Exit Sub
' Errors jump here and skip the remaining steps, so later controls such as the enable and lock
' states keep their designer defaults.
err_Renamed:
710:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Adds minutes 0 to 59 to cboMinutes and selects 0. BillableHours holds total minutes, since
    ''' saving writes hours times 60 plus minutes, so a stored 135 came from 2 hours and 15 minutes;
    ''' the two helper functions split it back for display. An unreported item with zero or
    ''' unreadable BillableHours gets GetDefaultBillableHours instead. blnReported is recomputed
    ''' here from ReportedID, and the hour boxes are locked under the same rule LoadFields applies
    ''' to the combos.
    ''' </summary>
    Public Sub LoadHours()
10:     On Error GoTo err_Renamed
20:     Dim lBillable As Long
30:     Dim strReportedID As String
40:     Dim intMinutes As Integer

50:     'Add all the minutes to cboMinutes
60:     With cboMinutes
70:         For intMinutes = 0 To 59
80:             .Items.Add(intMinutes)
90:         Next
100:        .SelectedIndex = 0
110:    End With

120:    blnReported = False
130:    If TypeOf objSelectedItem Is Outlook.Selection Then
140:        blnMultipleItems = True
150:    End If
160:    If blnMultipleItems = False Then
170:        On Error Resume Next
180:        lBillable = mRedemption.GetFieldValueFromItem(objSelectedItem, "BillableHours", VariantType.Long, False)
190:        Err.Clear()
200:        On Error GoTo err_Renamed

210:        If lBillable <> 0 Then
220:            txtHours.Text = GetHourPartFromHoursMinutes(lBillable)
230:            cboMinutes.Text = GetMinutesPartFromHoursMinutes(lBillable)
240:        End If

250:        strReportedID = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
260:        If strReportedID <> "" Then
                'If it is reported then do nothing
270:            blnReported = True
280:        Else
290:            If lBillable = 0 Then
300:                lBillable = GetDefaultBillableHours(objSelectedItem)
310:                txtHours.Text = GetHourPartFromHoursMinutes(lBillable)
320:                cboMinutes.Text = GetMinutesPartFromHoursMinutes(lBillable)
330:            End If
340:        End If

350:    End If

360:    If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then
370:        txtHours.Enabled = False
380:        cboMinutes.Enabled = False
390:    Else
400:        txtHours.Enabled = True
410:        cboMinutes.Enabled = True
420:    End If


430:    Exit Sub
' Failures are reported to the shared handler; the minutes list and any values already set stay as
' they are.
err_Renamed:
440:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmHours.LoadFields", "")
    End Sub

    ''' <summary>
    ''' Returns the text before the first period, for example "7.5" gives "7"; text without a
    ''' period, including an empty string, comes back unchanged.
    ''' </summary>
    Private Function GetLeftOfDecimal(ByVal strNumber As String) As String
10:     On Error GoTo Err_Renamed
20:     Dim iDecimal As Integer
30:     Dim stemp As String
        'Remove the part after the Decimal Point
40:     stemp = strNumber
50:     iDecimal = InStr(stemp, ".") 'if present
60:     If iDecimal > 0 Then
70:         stemp = Strings.Left(stemp, iDecimal - 1)
80:     End If
        'Hour part is here
90:     GetLeftOfDecimal = stemp
100:    Exit Function
' On error the function returns without assigning a result, so the caller gets Nothing.
Err_Renamed:
110:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmHours.GetLeftOfDecimal", "")
    End Function

    ''' <summary>
    ''' The parameters shadow the form's fields of the same names, so in here objSelectedItem is the
    ''' single item being written and blnMultipleItems is the caller's flag. With the lock setting
    ''' on, a reported item is skipped entirely. In multiple mode project and activity are written
    ''' only when a project is chosen, and time only when hours or minutes is filled, so blanks
    ''' never overwrite individual values. Everything after the time step runs under Resume Next, so
    ''' one failing custom-field write does not stop the others or the final Save.
    ''' </summary>
    Private Sub TagValuesToFieldsSingleItem(ByRef objSelectedItem As Outlook.AppointmentItem, Optional ByVal blnMultipleItems As Boolean = False)
10:     On Error GoTo err_Renamed
        'Need to tag all the values from the Form to the selected AppointmentItem
        'For this we need to know the Field Names..
        Dim blnValidate As Boolean
        ' Holds the item's ReportedID during the lock check.
        Dim strTemp As String
        ' Total minutes stored in BillableHours: for example 2 in the hours box and 15 in the
        ' minutes combo gives 2 * 60 + 15 = 135, saved as the text "135". A non-numeric or blank
        ' hours box leaves this at 0 because the error is cleared.
        Dim lTemp As Long

20:     If objMySettings.DontAllowChangesToReportedItem <> 0 Then
30:         'If it is reported and the reported field is locked then exit
40:         strTemp = Trim(mRedemption.GetFieldValueFromItem(objSelectedItem, "ReportedID", VariantType.String, False))
50:         If strTemp <> "" Then Exit Sub
60:     End If

70:     blnValidate = True

80:     If blnMultipleItems = True Then
90:         If (Trim(cboProject.Text) = "") Then blnValidate = False
100:    End If

110:    If blnValidate = True Then
120:        TagProjectToItem(objSelectedItem, "ProjectValue", cboProject.Text, False)
130:        TagProjectToItem(objSelectedItem, "ActivityValue", cboActivity.Text, False)
140:    End If

150:    blnValidate = True
160:    If blnMultipleItems = True Then
170:        If (Trim(txtHours.Text) = "") And (Trim(cboMinutes.Text) = "") Then
180:            blnValidate = False
190:        End If
200:    End If


210:    If blnValidate = True Then
220:
230:        On Error Resume Next
240:        lTemp = txtHours.Text
250:        Err.Clear()
260:        lTemp = lTemp * 60 + CInt(cboMinutes.Text)
270:        TagProjectToItem(objSelectedItem, "BillableHours", CStr(lTemp), False)
280:    End If

        'This is the code which writes the updated values to the OL user fields
300:    If lvFields.Items.Count > 0 Then
330:        For Each oListItem As ListViewItem In lvFields.Items
340:            UpdateCustomFieldValueToOutlookItem(oListItem, objSelectedItem, blnMultipleItems)
350:        Next
        End If

        ' Clears any error left by the earlier Resume Next steps, so the Err.Number test after
        ' Save reports only a failure of the Save call itself.
        Err.Clear()
380:    On Error Resume Next
390:    objSelectedItem.Save()
400:    If Err.Number <> 0 Then
410:        PopupMessage("There seems to be permission issue in saving the item & '" & objSelectedItem.Subject & "'!" & vbCrLf & "Please review permission and try again!", "Team TimeSheet for Outlook")
420:    End If
430:    Exit Sub
' Only errors raised before the time step land here; in that case Save is not reached and the item
' is left unsaved.
err_Renamed:
440:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.TagValuesToFieldsSingleItem", "")

    End Sub

    'Writes the value of a custom field list item to the user properties of the Outlook item

    Private Sub UpdateCustomFieldValueToOutlookItem(ByVal objListItem As ListViewItem, ByRef objItem As Object, Optional ByVal blnMultipleItems As Boolean = False)

10:     On Error GoTo Err_Renamed
20:     Dim strName As String = ""
30:     Dim strValue As String = ""
40:     Dim dValue As Double
50:     Dim dtDateTime As Date = Nothing
60:     Dim blnBool As Boolean 'For the Yes / No type of Fields
70:     Dim blnValidate As Boolean = True 'Need to Validate Before Saving the Fields
80:     Dim strFieldType As String = ""

        'Got the Value from the Controls
90:     strFieldType = objListItem.SubItems(2).Text

        'Saving these values now into Outlook. the UserProperty object
100:    strName = objListItem.Text

110:    If Trim(strName) <> "" Then
120:        Dim oUserProperty As Outlook.UserProperties = Nothing
130:        On Error Resume Next
140:        oUserProperty = objItem.UserProperties

150:        If Err.Number <> 0 Then Exit Sub

160:        Select Case strFieldType
                ' Each row's value text is converted by the type in column 2. Currency text that
                ' does not parse becomes 0. Date/Time cells are written only when non-empty.
                ' Numeric cells are written only when non-empty, and in multiple mode not when
                ' "0". Yes/No is always written, with unparsable text becoming False. Everything
                ' else, including DropDown list rows, is trimmed and written as text, and is
                ' skipped when empty in multiple mode. In multiple mode a Currency of 0 is skipped
                ' as well, so an empty cell leaves each item's own amount in place.
                Case "Currency"
170:                On Error Resume Next
180:                dValue = objListItem.SubItems(1).Text
190:                If Err.Number <> 0 Then
200:                    dValue = 0
210:                End If
220:                Err.Clear()
230:                On Error GoTo Err_Renamed
                    'Perform validation before saving
240:                blnValidate = True
250:                If blnMultipleItems = True Then
260:                    If dValue = 0 Then blnValidate = False
270:                End If
280:                If blnValidate Then
290:                    subSetUserDefinedFieldValue(oUserProperty, strName, dValue, VariantType.Currency, False, False)
300:                End If

310:            Case "Date/Time"
320:                strValue = objListItem.SubItems(1).Text
330:                If strValue <> "" Then
340:                    dtDateTime = CDate(fNZ(strValue, VariantType.Date, False))
350:                    subSetUserDefinedFieldValue(oUserProperty, strName, dtDateTime, VariantType.Date, False, False)
360:                End If
                    '2
370:            Case "Numeric"
380:                strValue = objListItem.SubItems(1).Text
390:                If (strValue <> "") Then
400:                    blnValidate = True
410:                    If blnMultipleItems = True Then
420:                        If (strValue = "0") Then blnValidate = False
430:                    End If
440:                    If blnValidate Then
450:                        subSetUserDefinedFieldValue(oUserProperty, strName, strValue, VariantType.Long, False, False)
460:                    End If
470:                End If
                    '3
480:            Case "Yes/No"
490:                On Error Resume Next
500:                blnBool = objListItem.SubItems(1).Text
510:                If Err.Number <> 0 Then blnBool = False
520:                subSetUserDefinedFieldValue(oUserProperty, strName, blnBool, VariantType.Boolean, False, False)
                    'Four: Code for everything else other than the above 4
                    'Just setting the value as string
530:            Case Else
540:                strValue = Trim(objListItem.SubItems(1).Text) '----Bug id#72

550:                blnValidate = True
560:                If blnMultipleItems = True Then
570:                    If strValue = "" Then blnValidate = False
580:                End If
590:                If blnValidate Then
600:                    subSetUserDefinedFieldValue(oUserProperty, strName, strValue, VariantType.String, False, False)
610:                End If
620:        End Select

630:        oUserProperty = Nothing
640:        ReleaseCOM(oUserProperty)
650:    End If

660:    Exit Sub
' Errors raised before the Select, or in the Currency branch after its handler is restored, land
' here; the row is then left unwritten and the caller continues with the next row.
Err_Renamed:
670:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.UpdateCustomFieldValueToOutlookItem", "")
    End Sub

    ''' <summary>
    ''' A reported item under the lock setting closes the form without writing. Minutes above 59
    ''' show a warning and keep the form open so the user can correct them; non-numeric minutes pass
    ''' this check. Otherwise a single item is written once, and a Selection is walked item by item
    ''' only when it holds more than one item, so a Selection of one item writes nothing before the
    ''' form closes.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
10:     On Error GoTo Err_Renamed

        'If it is reported and lock the reported field then exit
20:     If blnReported And objMySettings.DontAllowChangesToReportedItem <> 0 Then Me.Close() : Exit Sub

        'Minutes should be less than 59
30:     If Not objSelectedItem Is Nothing Then
40:         If IsNumeric(cboMinutes.Text) Then
50:             If CInt(cboMinutes.Text) > 59 Then
60:                 lblWarning.Text = "Minutes should be from 0 to 59"
70:                 Exit Sub
80:             End If
90:         End If

            ' Each item in the Selection is written with the multiple-item flag set, so blank
            ' inputs are skipped per item instead of clearing stored values.
            If blnMultipleItems = False Then
100:            TagValuesToFieldsSingleItem(objSelectedItem, False)
110:        Else
                'If Selection > 1 then
120:            If objSelectedItem.Count > 1 Then
130:                Dim oItem As Object
140:                For Each oItem In objSelectedItem
150:                    TagValuesToFieldsSingleItem(oItem, blnMultipleItems)
160:                Next
170:                oItem = Nothing
180:            End If
190:        End If

200:    End If
210:    Me.Close()
220:    Exit Sub
' On an error Me.Close is skipped, so the form stays open after the handler reports it.
Err_Renamed:
230:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.cmdSave.Click", "")
    End Sub

    ''' <summary>
    ''' Each key typed in the hours box passes through the shared key filter before the text box
    ''' accepts it.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub
    ''' <summary>
    ''' Minutes typed here go through the same key filter, and cmdSave_Click still rejects values
    ''' above 59.
    ''' </summary>
    Private Sub cboMinutes_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMinutes.KeyPress
        AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Clears any typed project that is not one of the list entries, so even with the free-typing
    ''' DropDown style only a listed project can be saved.
    ''' </summary>
    Private Sub cboProject_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Leave
10:     On Error GoTo err_Renamed
        'If the combo is not empty and if the text is not in the list then delete it
        If Trim(cboProject.Text) <> "" Then
60:         If cboProject.Items.Contains(cboProject.Text) = False Then
90:             cboProject.Text = ""
100:        End If
        End If
120:    Exit Sub
' A failure is only reported; the typed text is left as it was.
err_Renamed:
130:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.cboProject_Leave", "")
    End Sub

    ''' <summary>
    ''' Same rule for activities: text that is not a list entry is cleared when focus leaves the
    ''' combo.
    ''' </summary>
    Private Sub cboActivity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboActivity.Leave
10:     On Error GoTo err_Renamed
        'If the combo is not empty and if the text is not in the list then delete it
        If Trim(cboActivity.Text) <> "" Then
60:         If cboActivity.Items.Contains(cboActivity.Text) = False Then
90:             cboActivity.Text = ""
100:        End If
        End If
120:    Exit Sub
' A failure is only reported; the typed activity is left as it was.
err_Renamed:
130:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.cboActivity_Leave", "")
    End Sub

    ''' <summary>
    ''' Intentionally empty; LoadFields does the setup because it needs objSelectedItem, which is
    ''' assigned after the form is constructed.
    ''' </summary>
    Private Sub frmFields_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Edits the first selected row. The row counts as mandatory when it is drawn in red, which
    ''' setupCustomFields uses to mark mandatory fields. The editor type comes from the custom
    ''' field's Type, or is DropDown when the name belongs to a custom list; custom fields are
    ''' checked first, so a name present in both gets the field's type. On OK the value column is
    ''' replaced only when the text changed, except for dates, which are always replaced.
    ''' </summary>
    Private Sub lvFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.DoubleClick
10:     On Error GoTo err_Renamed
20:     Dim olItem As ListViewItem = Nothing
30:     Dim lvSubItem As ListViewItem.ListViewSubItem = Nothing
40:     Dim oFieldType As EditFieldType
50:     Dim blnMandatory As Boolean = False
60:     Dim frm As New frmEditField

70:     olItem = lvFields.SelectedItems(0)
        'Change the value of the list item based on the control value
        'Get Name, Type and Controls from ListItem->SubItems

80:     If Not olItem Is Nothing Then
90:         Dim strFieldName As String = ""
100:        Dim strDisplayName As String = ""
110:        Dim strValue As Object = ""

120:        strDisplayName = olItem.Text
130:        strFieldName = olItem.Tag

140:        If olItem.ForeColor = Color.Red Then
150:            blnMandatory = True
160:        End If

170:        If olItem.SubItems.Count > 1 Then
180:            lvSubItem = olItem.SubItems(1)
190:        End If

200:        If Not lvSubItem Is Nothing Then
210:            strValue = lvSubItem.Text
220:        End If

230:        'Get Custom/List object by FieldName
            'If Custom Field then get the type
240:        If objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
                'Reading Custom Field by FieldName
250:            Dim ocf As cCustomField = objMySettings.objCustomFields.dicList.Item(strFieldName)
260:            If Not ocf Is Nothing Then
270:                Select Case ocf.Type
                        ' A Type string not matched below leaves oFieldType at the enum's default
                        ' value, and that value is what gets passed to frm.LoadField.
                        Case "Currency"
280:                        oFieldType = EditFieldType.Currency
290:                    Case "Date/Time"
300:                        oFieldType = EditFieldType.DateTime
310:                    Case "Numeric"
320:                        oFieldType = EditFieldType.Number
330:                    Case "Text"
340:                        oFieldType = EditFieldType.Text
350:                    Case "Yes/No"
360:                        oFieldType = EditFieldType.YesNo
370:                    Case "Note"
380:                        oFieldType = EditFieldType.MultiLineText
390:                End Select
                End If
400:        ElseIf objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
                'Reading the List Item by FieldName
410:            oFieldType = EditFieldType.DropDown
420:        End If
            'Now send the Request to Edit a value
430:        frm.LoadField(oFieldType, strFieldName, strDisplayName, strValue, blnMandatory)

            'Set the new value in control which was edited
440:        If frm.ShowDialog = DialogResult.OK Then
450:            Dim strOldValue As Object = ""
460:            Dim strNewValue As Object = ""

470:            strNewValue = frm.NewValue

480:            If Not oFieldType = EditFieldType.DateTime Then
490:                If strNewValue <> strValue Then
500:                    If Not lvSubItem Is Nothing Then
510:                        lvSubItem.Text = strNewValue
520:                    End If
530:                End If
540:            Else
550:                If Not lvSubItem Is Nothing Then
560:                    lvSubItem.Text = strNewValue
570:                End If
580:            End If
590:        End If
600:    End If

610:    olItem = Nothing
620:    lvSubItem = Nothing
630:    Exit Sub
' A double-click with no selected row makes SelectedItems(0) fail and lands here, and no editor is
' shown.
err_Renamed:
640:    modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmFields.lvFields_DoubleClick", "")
    End Sub
End Class
