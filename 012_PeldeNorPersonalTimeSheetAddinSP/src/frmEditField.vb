' Shows one field value for editing in the panel that matches its type, and returns the edited
' value to the caller. LoadField must be called first: it hides every panel, fills and shows the
' right one, keeps the old value, and only at the end sets fullyLoaded so that the change handlers
' can enable Save. cbSave_Click turns the visible control's state into NewValue, sets DialogResult
' to OK and hides the form. Close hides it with DialogResult None, so only OK means NewValue holds
' an accepted value.
Imports PeldeNor.PersonalTimeSheetCommonSP

Public Class frmEditField

	''' <summary>
	''' Set by LoadField. cbSave_Click uses it to pick the control to read, and tbText_KeyPress uses
	''' it to pick the key filter.
	''' </summary>
	Private tFieldType As mCommonFunctions.EditFieldType
    ''' <summary>
    ''' Holds a String for most types, and an empty string for a blanked date or an unanswered
    ''' YesNo. For the "Importance" dropdown it holds the Integer SelectedIndex instead.
    ''' </summary>
    Public NewValue As Object = ""
    ''' <summary>
    ''' Filling controls inside LoadField raises their change events. Without this guard, Save would
    ''' be enabled before the user had changed anything.
    ''' </summary>
    Private fullyLoaded As Boolean = False
	Private strOldValue As String = ""

	'strVal is string always, not binary.tostring
    Public Sub LoadField(ByVal FieldType As mCommonFunctions.EditFieldType, ByVal strFieldName As String, ByVal strFieldCaption As String, ByVal strVal As String, Optional ByVal blnRedBackColor As Boolean = False)
10:     On Error GoTo L0

20:     panelDropDown.Visible = False
30:     panelText.Visible = False
40:     panelDate.Visible = False
50:     panelYesNo.Visible = False
60:     panelNote.Visible = False

70:     strOldValue = strVal

80:     tFieldType = FieldType
90:     lblField.Text = strFieldCaption
100:    If blnRedBackColor Then
110:        lblField.ForeColor = Color.Red
120:
        End If
130:    cbSave.Tag = strFieldName
        '*** height
140:    Me.Height = 150

        'enable-disable OK button
150:    cbSave.Enabled = False

160:    Select Case tFieldType
            ' Text, Currency and Number share one text box. Only the key filter in tbText_KeyPress
            ' tells Number and Currency apart.
            Case FieldType.Text, FieldType.Currency, FieldType.Number
170:            panelText.Left = 5
180:            panelText.Top = 30
190:            tbText.Text = strVal
200:            panelText.Visible = True
210:
            ' The form grows from 150 to 280 so that the multi-line note fits.
            Case FieldType.MultiLineText
220:            panelNote.Left = 5
230:            panelNote.Top = 30
240:            tbNote.Text = strVal
250:            panelNote.Visible = True
260:            Me.Height = 280
270:
            ' A DateTimePicker always holds a date, so an empty value is shown as a Custom format
            ' of a single space. cbSave_Click reads Custom format as "no date".
            Case FieldType.DateTime
280:            panelDate.Left = 5
290:            panelDate.Top = 30
300:            If strVal <> "" Then
310:
320:                Dim d As DateTime = mCommonCodes.StringToDate(strVal)
330:                dtDate.Value = d
340:
                Else
350:                dtDate.Format = DateTimePickerFormat.Custom
360:                dtDate.CustomFormat = " "
370:
                End If
380:            If blnRedBackColor Then
390:                dtDate.BackColor = Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
400:
                End If
410:            panelDate.Visible = True
420:
            ' Items come from the custom list whose key is the field name. Any error from setting
            ' Text to strVal is ignored and cleared, so loading goes on.
            Case FieldType.DropDown
430:            panelDropDown.Left = 5
440:            panelDropDown.Top = 30

450:            'Importance is the first and only pre-defined list here!
460:            If mGlobalVariables.objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
470:                Dim cCusList As cCustomList = mGlobalVariables.objMySettings.objCustomLists.DicList.Item(strFieldName)
480:                If Not cCusList Is Nothing Then
490:                    mCommonCodes.subAddToComboOrList(cmbDropDown, cCusList.objValues.dicList, True)
500:
                    End If
510:
                End If

520:            On Error Resume Next
530:            cmbDropDown.Text = strVal
540:            Err.Clear()
550:            panelDropDown.Visible = True
560:
            ' A non-empty value is read with CBool, so it should be "True" or "False" as written
            ' by cbSave_Click. An empty value leaves both options unchecked.
            Case FieldType.YesNo
570:            panelYesNo.Left = 5
580:            panelYesNo.Top = 30
590:            If strVal <> "" Then
600:                If CBool(strVal) = True Then
610:                    optYes.Checked = True
620:
                    Else
630:                    optNo.Checked = True
640:
                    End If
650:
                End If

660:            panelYesNo.Visible = True
670:
        End Select

680:    fullyLoaded = True

690:    Exit Sub

' If an error jumps here, fullyLoaded stays False, so the change handlers never enable Save.
L0:
700:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmEditField.LoadField", "")
	End Sub
	''' <summary>
	''' Text fields get no key filtering.
	''' </summary>
	Private Sub tbText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbText.KeyPress
10:     On Error Resume Next

20:     If tFieldType = mCommonFunctions.EditFieldType.Number Then
30:         mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
40:
        ElseIf tFieldType = mCommonFunctions.EditFieldType.Currency Then
50:         mCommonCodes.AllowOnlyDoubleInTextBox(e.KeyChar)
60:
        End If
70:     Err.Clear()
	End Sub


	''' <summary>
	''' Hides the form without disposing it and without setting Cancel, so callers can only test for
	''' OK.
	''' </summary>
	Private Sub cbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbClose.Click
		'if not pressing OK
        Me.DialogResult = Windows.Forms.DialogResult.None
		Me.Hide()
	End Sub
	Private Sub cbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSave.Click
10:     On Error GoTo L0
20:     Select Case tFieldType
            Case mCommonFunctions.EditFieldType.Text, mCommonFunctions.EditFieldType.Currency, mCommonFunctions.EditFieldType.Number
30:             NewValue = tbText.Text
40:
            Case mCommonFunctions.EditFieldType.MultiLineText
50:             NewValue = tbNote.Text
60:
            ' For "Importance", SelectedIndex is stored, which is -1 when nothing is selected.
            ' Other dropdowns store the typed or selected text.
            Case mCommonFunctions.EditFieldType.DropDown
                'Importance is the first and only table here!
70:             If cbSave.Tag = "Importance" Then
80:                 NewValue = cmbDropDown.SelectedIndex
90:
                Else
100:                NewValue = cmbDropDown.Text
110:
                End If
120:
            ' FormatDateTime with ShortDate gives the same text form of the date that LoadField
            ' later reads back with StringToDate.
            Case mCommonFunctions.EditFieldType.DateTime
130:            If Not dtDate.Format = DateTimePickerFormat.Custom Then
140:                NewValue = FormatDateTime(dtDate.Value, DateFormat.ShortDate)
150:
                Else
160:                NewValue = ""
170:
                End If
180:
            ' Boolean.ToString gives "True" or "False", which LoadField's CBool can read back.
            Case mCommonFunctions.EditFieldType.YesNo
190:            If optYes.Checked = False And optNo.Checked = False Then
200:                NewValue = ""
210:
                Else
220:                NewValue = optYes.Checked.ToString
230:
                End If
240:
        End Select

250:    Me.DialogResult = Windows.Forms.DialogResult.OK
260:    Me.Hide()
270:    Exit Sub

L0:
280:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmEditField.cbSave_Click", "")
	End Sub

	''' <summary>
	''' The date is checked before the format is blanked, so Save is enabled only when a valid date
	''' is really being removed.
	''' </summary>
	Private Sub cbDeleteDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteDate.Click
10:     On Error GoTo L0

20:     If mFileHandling.IsValidDate(dtDate.Value) Then
30:         cbSave.Enabled = True
40:
        End If
50:     dtDate.Format = DateTimePickerFormat.Custom
60:     dtDate.CustomFormat = " "

90:     Exit Sub
L0:
100:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmEditField.cbDeleteDate_Click", "")
	End Sub

	''' <summary>
	''' Save is not enabled if the user picks the original value again. It is also never disabled
	''' once enabled.
	''' </summary>
	Private Sub cmbDropDown_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDropDown.SelectedIndexChanged
        On Error Resume Next
		'usually form initialization
        If fullyLoaded = False Then Exit Sub
        'no need to enable ok button
        If strOldValue = cmbDropDown.Text Then Exit Sub

		cbSave.Enabled = True
        Err.Clear()
	End Sub


	''' <summary>
	''' Any change made after loading enables Save, even going back to the original choice.
	''' </summary>
	Private Sub optYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optYes.CheckedChanged
		If fullyLoaded Then cbSave.Enabled = True
	End Sub

	Private Sub optNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNo.CheckedChanged
		If fullyLoaded Then cbSave.Enabled = True
	End Sub

	Private Sub tbText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbText.TextChanged
		If fullyLoaded Then cbSave.Enabled = True
  End Sub

  ''' <summary>
  ''' Picking a date restores the Short format. That makes the date visible and makes cbSave_Click
  ''' save it instead of "".
  ''' </summary>
  Private Sub dtDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDate.ValueChanged
10: On Error GoTo L0
    ' The early exit keeps the blank Custom format that LoadField set when the value was empty.
    If fullyLoaded = False Then Exit Sub
    cbSave.Enabled = True

30: dtDate.Format = DateTimePickerFormat.Short

80: Exit Sub
' Errors are handed to the global handler together with Erl, the number label of the failing line.
L0:
90: modErrorHandling.subGlobalErrorHandler(Err, Erl, "frmEditField.dtDate_ValueChanged", "")
  End Sub

  ''' <summary>
  ''' Same rule as tbText_TextChanged, applied to the multi-line note.
  ''' </summary>
  Private Sub tbNote_TextChanged(sender As Object, e As EventArgs) Handles tbNote.TextChanged
    If fullyLoaded Then cbSave.Enabled = True
  End Sub

  ''' <summary>
  ''' All setup happens in LoadField, since it needs the field type and value.
  ''' </summary>
  Private Sub frmEditField_Load(sender As Object, e As EventArgs) Handles MyBase.Load
  End Sub
	 
End Class
