' Copied from the database twin (086), as 086 took it from 038; its library names pointed at this line's library (011).
Public Class frmEditField

    Private tFieldType As mCommonFunctions.EditFieldType
    ''' <summary>
    ''' Object because a drop-down field can return an Integer. It stays "" until Save is clicked.
    ''' </summary>
    Public NewValue As Object = ""
    ''' <summary>
    ''' Set only at the end of LoadField, so change events raised while the controls are filled do
    ''' not enable Save.
    ''' </summary>
    Private fullyLoaded As Boolean = False
    Private strOldValue As String = ""

    ''' <summary>
    ''' Shows only the editor for FieldType, placed at the same spot, and keeps the field name in
    ''' cbSave.Tag for Save. Save starts disabled until an edit is made.
    ''' </summary>
    Public Sub LoadField(ByVal FieldType As mCommonFunctions.EditFieldType, ByVal strFieldName As String, ByVal strFieldCaption As String, ByVal strVal As String, Optional blnRedBackColor As Boolean = False)
10:     On Error GoTo L0
20:     panelDropDown.Visible = False
30:     panelText.Visible = False
40:     panelDate.Visible = False
50:     panelYesNo.Visible = False
60:     panelNote.Visible = False
70:     strOldValue = strVal
80:     tFieldType = FieldType
90:     lblField.Text = strFieldCaption
100:    If blnRedBackColor = True Then
110:        lblField.ForeColor = Color.Red
120:
        End If
130:    cbSave.Tag = strFieldName
140:    Me.Height = 150
150:    cbSave.Enabled = False
160:    Select Case tFieldType
            Case mCommonFunctions.EditFieldType.Text, mCommonFunctions.EditFieldType.Currency, mCommonFunctions.EditFieldType.Number
170:            panelText.Left = 5
180:            panelText.Top = 30
190:            tbText.Text = strVal
200:            panelText.Visible = True
210:
            Case mCommonFunctions.EditFieldType.MultiLineText
220:            panelNote.Left = 5
230:            panelNote.Top = 30
240:            tbNote.Text = strVal
250:            panelNote.Visible = True
260:            Me.Height = 280
270:
            ' A blank date is shown as the Custom format with a one-space pattern. Save checks for
            ' Custom to return "", so both must change together.
            Case mCommonFunctions.EditFieldType.DateTime
280:            panelDate.Left = 5
290:            panelDate.Top = 30
300:            If Not strVal = "" Then
310:
320:                Dim ddate As Date = TeamTimeSheetCommonSP.mCommonCodes.StringToDate(strVal)
330:                dtDate.Value = ddate
340:
                Else
350:                dtDate.Format = DateTimePickerFormat.Custom
360:                dtDate.CustomFormat = " "
370:
                End If
380:            If blnRedBackColor = True Then
390:                dtDate.BackColor = Color.FromArgb(255, 128, 128)
400:
                End If
410:            panelDate.Visible = True
420:
            ' The list is looked up by field name, and with no entry the combo stays empty.
            ' Setting Text runs under Resume Next so an unmatched value does not stop loading, and
            ' that mode stays on for the rest of LoadField.
            Case mCommonFunctions.EditFieldType.DropDown
430:            panelDropDown.Left = 5
440:            panelDropDown.Top = 30
450:
460:            If TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) = True Then
470:                Dim objCustomList As TeamTimeSheetCommonSP.cCustomList = TeamTimeSheetCommonSP.mGlobalVariables.objMySettings.objCustomLists.DicList.Item(strFieldName)
480:                If Not objCustomList Is Nothing Then
490:                    TeamTimeSheetCommonSP.mCommonCodes.subAddToComboOrList(cmbDropDown, objCustomList.objValues.dicList, True)
500:
                    End If
510:
                End If
520:            On Error Resume Next
530:            cmbDropDown.Text = strVal
540:            Err.Clear()
550:            panelDropDown.Visible = True
560:
            ' An empty value leaves both options unchecked. A value CBool cannot convert raises an
            ' error and goes to the handler.
            Case mCommonFunctions.EditFieldType.YesNo
570:            panelYesNo.Left = 5
580:            panelYesNo.Top = 30
590:            If Not strVal = "" Then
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

L0:
700:    TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmEditField.LoadField", "")
    End Sub

    ''' <summary>
    ''' Number and Currency share tbText with plain text, and only this key filter tells them apart.
    ''' </summary>
    Private Sub tbText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbText.KeyPress
10:     On Error Resume Next
20:     If tFieldType = mCommonFunctions.EditFieldType.Number Then
30:         PeldeNor.TeamTimeSheetCommonSP.mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
40:
        ElseIf tFieldType = mCommonFunctions.EditFieldType.Currency Then
50:         PeldeNor.TeamTimeSheetCommonSP.mCommonCodes.AllowOnlyDoubleInTextBox(e.KeyChar)
60:
        End If
70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' DialogResult stays None, so the caller must treat anything but OK as cancel, and NewValue
    ''' keeps its prior value.
    ''' </summary>
    Private Sub cbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbClose.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.None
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
            ' For the field named "Importance" the list position is returned, so NewValue is an
            ' Integer for that field and a String for the others.
            Case mCommonFunctions.EditFieldType.DropDown
70:             If cbSave.Tag = "Importance" Then
80:                 NewValue = cmbDropDown.SelectedIndex
90:
                Else
100:                NewValue = cmbDropDown.Text
110:
                End If
120:
            ' Returned as a short date string in the current regional format.
            Case mCommonFunctions.EditFieldType.DateTime
130:            If Not dtDate.Format = DateTimePickerFormat.Custom Then
140:                NewValue = FormatDateTime(dtDate.Value, DateFormat.ShortDate)
150:
                Else
160:                NewValue = ""
170:
                End If
180:
            ' Neither option checked means no value was set and is returned as "". Otherwise Save
            ' returns "True" or "False".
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
250:    Me.DialogResult = System.Windows.Forms.DialogResult.OK
260:    Me.Hide()
270:    Exit Sub

L0:
280:    TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmEditField.cbSave_Click", "")
    End Sub

    ''' <summary>
    ''' Clearing only hides the picker value, which stays set. ValueChanged therefore does not fire,
    ''' so Save is enabled here, and only when IsValidDate accepts the current value.
    ''' </summary>
    Private Sub cbDeleteDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDeleteDate.Click
10:     On Error GoTo L0
20:     If TeamTimeSheetCommonSP.mFileHandling.IsValidDate(dtDate.Value) = True Then
30:         cbSave.Enabled = True
40:
        End If
50:     dtDate.Format = DateTimePickerFormat.Custom
60:     dtDate.CustomFormat = " "
90:     Exit Sub

L0:
100:    TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmEditField.cbDeleteDate_Click", "")
    End Sub

    ''' <summary>
    ''' This fires only on a list selection, not on typed text. Picking the original value again
    ''' leaves Save disabled.
    ''' </summary>
    Private Sub cmbDropDown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDropDown.SelectedIndexChanged
        On Error Resume Next
        If fullyLoaded = False Then Exit Sub
        If strOldValue = cmbDropDown.Text Then Exit Sub
        cbSave.Enabled = True
        Err.Clear()
    End Sub

    Private Sub optYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optYes.CheckedChanged
        If fullyLoaded = False Then Exit Sub
        cbSave.Enabled = True
    End Sub

    Private Sub optNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNo.CheckedChanged
        If fullyLoaded = False Then Exit Sub
        cbSave.Enabled = True
    End Sub

    Private Sub tbText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbText.TextChanged
        If fullyLoaded = False Then Exit Sub
        cbSave.Enabled = True
    End Sub

    ''' <summary>
    ''' Picking a date after clearing restores the Short format, so the date shows again and Save
    ''' returns it.
    ''' </summary>
    Private Sub dtDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDate.ValueChanged
10:     On Error GoTo L0
        If fullyLoaded = False Then Exit Sub
        cbSave.Enabled = True
30:     dtDate.Format = DateTimePickerFormat.Short
80:     Exit Sub

L0:
90:     TeamTimeSheetCommonSP.modErrorHandling.subGlobalErrorHandler(Err, Erl(), "frmEditField.dtDate_ValueChanged", "")
    End Sub

    Private Sub tbNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbNote.TextChanged
        If fullyLoaded = False Then Exit Sub
        cbSave.Enabled = True
    End Sub

    Private Sub frmEditField_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class
