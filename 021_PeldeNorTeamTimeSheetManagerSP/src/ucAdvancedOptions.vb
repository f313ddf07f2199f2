' Loads and stores the advanced options panel. subGetSettings reads integer codes from the shared
' objGlobalSettings.GeneralSettings object into radio buttons, checkboxes and the custom interval
' box, and SaveGlobalSettings turns the controls back into those codes and persists the
' advanced-options section. The *_Update helpers enable or show dependent controls: their
' CheckedChanged handlers run them during editing, and loading calls them explicitly at its end.
' Both public routines number their lines so the error handler can report Erl.
Imports PeldeNor.TeamTimeSheetCommonSP

Public Class ucAdvancedOptions
    ''' <summary>
    ''' Maps each stored code to one option in its group. A code outside the listed cases matches no
    ''' Case, so that group keeps whatever button state it already had.
    ''' </summary>
    Public Sub subGetSettings()
10:
        On Error GoTo L0
20:
        Dim oSetting As TeamTimeSheetCommonSP.cGeneralSettings = objGlobalSettings.GeneralSettings
30:
        optRateFromProject.Text = objGlobalSettings.ProjectTitle
40:
        optRateFromTask.Text = objGlobalSettings.ActivityTitle
50:
        With oSetting
            ' Codes are 0 for project, 1 for task and 2 for member, the same numbering
            ' SaveGlobalSettings writes.
            Select Case .GetValue("tpoUseRateFrom", VariantType.Integer)
                Case 0
60:
                    optRateFromProject.Checked = True
70:
                Case 1
80:
                    optRateFromTask.Checked = True
90:
                Case 2
100:
                    optRateFromMember.Checked = True
110:
            End Select
120:
            Select Case .GetValue("tpoWorkFieldToUseForTaskItem", VariantType.Integer)
                Case 0
130:
                    optTaskWorkActual.Checked = True
140:
                Case 1
150:
                    optTaskWorkTotal.Checked = True
160:
            End Select
170:
            Select Case .GetValue("tpoRateIntervalMode", VariantType.Integer)
                Case 0
180:
                    optRateIntervalHour.Checked = True
190:
                Case 1
200:
                    optRateIntervalCustom.Checked = True
210:
            End Select
280:
            Select Case .GetValue("tpoCostDurationOrBillable", VariantType.Integer)
                Case 0
290:
                    optBillableHours.Checked = True
300:
                Case 1
310:
                    optDuration.Checked = True
320:
            End Select
330:
            Select Case .GetValue("tpoShowDurationIn", VariantType.Integer)
                Case 0
340:
                    optSharePointMinutes.Checked = True
350:
                Case 1
360:
                    optSharePointHours.Checked = True
370:
            End Select
380:
            txtHours.Text = .GetValue("tpoRateIntervalCustomValue", VariantType.Integer)
390:
            ' Assigning the Integer to Checked uses Visual Basic's numeric-to-Boolean conversion:
            ' 0 gives False, and any other value, including the -1 that SaveGlobalSettings writes,
            ' gives True.
            chkAllowEditOfEmailToReport.Checked = .GetValue("tpoAllowEditOfEmailToReport", VariantType.Integer)
400:
            chkPromptMeOnClickingNotifyButton.Checked = .GetValue("tpoAllowSelectionOfMembersToReport", VariantType.Integer)
410:
            chkAllowMemberToChangeRate.Checked = .GetValue("tpoAllowMemberToChangeRate", VariantType.Integer)
420:
            chkHideBillableHours.Checked = .GetValue("tpoHideBillableHoursFieldInForm", VariantType.Integer)
            chkUpdateItemStartDateWithProjectStartDate.Checked = .GetValue("tpoUpdateItemStartDateWithProjectStartDate", VariantType.Integer)
430:
            chkUpdateAppointmentEndDateWith.Checked = .GetValue("tpoUpdateAppointmentEndDateWith", VariantType.Integer)
440:
            Select Case .GetValue("tpoAppointmentWhichEndDate", VariantType.Integer)
                Case 0
450:
                    optWhichEndDateProject.Checked = True
460:
                Case 1
470:
                    optWhichEndDateActivity.Checked = True
480:
            End Select
490:
            chkUpdateTaskDueDateWith.Checked = .GetValue("tpoUpdateTaskEndDateWith", VariantType.Integer)
500:
            Select Case .GetValue("tpoTaskWhichDueDate", VariantType.Integer)
                Case 0
510:
                    optWhichDueDateProject.Checked = True
520:
                Case 1
530:
                    optWhichDueDateActivity.Checked = True
540:
            End Select
        End With
550:
        ' Setting Checked in code raises CheckedChanged only when the value actually changes.
        ' These explicit calls make the dependent controls match the loaded values even when no
        ' event fired.
        chkUpdateAppointmentEndDateWith_Update()
560:
        chkUpdateTaskDueDateWith_Update()
570:
        optRateIntervalCustom_Update()
580:
        optRateFromMember_Update()
        optCostBillableOrDuration_Update()
        oSetting = Nothing
590:
        Exit Sub
L0:
600:
        ' Erl is the last numeric line label reached, so it shows how far loading got; the
        ' controls are left partly filled.
        subGlobalErrorHandler(Err, Erl, "ucAccessControl.subGetSettings", "")
    End Sub
    ''' <summary>
    ''' Returns True only after every value is written and the section is saved. If any step raises
    ''' an error, the handler runs and the function returns its default of False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:
        On Error GoTo L0
20:
        ' One variable carries each group's code in turn, and each SetValue follows its If block
        ' at once. If neither duration option is checked, the first write stores 0, the starting
        ' value of a new Integer.
        Dim intSetValue As Integer
40:
        Dim oSetting As TeamTimeSheetCommonSP.cGeneralSettings = objGlobalSettings.GeneralSettings
        'Show Duration In Mins/Hours;
50:
        If optSharePointMinutes.Checked = True Then
60:
            intSetValue = 0
70:
        ElseIf optSharePointHours.Checked = True Then
80:
            intSetValue = 1
90:
        End If
100:
        oSetting.SetValue("tpoShowDurationIn", intSetValue)
110:
        If optRateFromProject.Checked = True Then
120:
            intSetValue = 0
130:
        ElseIf optRateFromTask.Checked = True Then
140:
            intSetValue = 1
150:
        Else
160:
            intSetValue = 2
170:
        End If
180:
        oSetting.SetValue("tpoUseRateFrom", intSetValue)
190:
        ' Relies on intSetValue still holding the rate source. Only the member-rate choice (2)
        ' stores the checkbox, which is also the only case where optRateFromMember_Update shows
        ' it; otherwise the permission is forced off.
        If intSetValue = 2 Then
200:
            ' CInt(True) is -1 in Visual Basic, so a ticked box is stored as -1 and an unticked
            ' one as 0.
            oSetting.SetValue("tpoAllowMemberToChangeRate", CInt(chkAllowMemberToChangeRate.Checked))
210:
        Else
220:
            oSetting.SetValue("tpoAllowMemberToChangeRate", "0")
230:
        End If
240:
        If optTaskWorkActual.Checked = True Then
250:
            intSetValue = 0
260:
        Else
270:
            intSetValue = 1
280:
        End If
290:
        oSetting.SetValue("tpoWorkFieldToUseForTaskItem", intSetValue)
300:
        If optRateIntervalHour.Checked = True Then
310:
            intSetValue = 0
320:
        Else
330:
            intSetValue = 1
340:
        End If
350:
        oSetting.SetValue("tpoRateIntervalMode", intSetValue)
420:
        If optBillableHours.Checked = True Then
430:
            intSetValue = 0
440:
        Else
450:
            intSetValue = 1
460:
        End If
470:
        oSetting.SetValue("tpoCostDurationOrBillable", intSetValue)
480:
        ' Uses the same pattern: hiding the billable-hours field is kept only when duration (1) is
        ' the cost basis, the only case where optCostBillableOrDuration_Update enables that
        ' checkbox.
        If intSetValue = 1 Then
490:
            oSetting.SetValue("tpoHideBillableHoursFieldInForm", CInt(chkHideBillableHours.Checked))
500:
        Else
510:
            oSetting.SetValue("tpoHideBillableHoursFieldInForm", "0")
520:
        End If
530:
        ' Stored as raw text, whose key presses are filtered by AllowOnlyNumericInTextBox. It is
        ' written even when the hourly option is chosen and the box is hidden.
        oSetting.SetValue("tpoRateIntervalCustomValue", txtHours.Text)
540:
        oSetting.SetValue("tpoAllowSelectionOfMembersToReport", CInt(chkPromptMeOnClickingNotifyButton.Checked))
550:
        oSetting.SetValue("tpoAllowEditOfEmailToReport", CInt(chkAllowEditOfEmailToReport.Checked))
        oSetting.SetValue("tpoUpdateItemStartDateWithProjectStartDate", CInt(chkUpdateItemStartDateWithProjectStartDate.Checked))
560:
        oSetting.SetValue("tpoUpdateAppointmentEndDateWith", CInt(chkUpdateAppointmentEndDateWith.Checked))
570:
        If optWhichEndDateProject.Checked = True Then
580:
            intSetValue = 0
590:
        Else
600:
            intSetValue = 1
610:
        End If
620:
        oSetting.SetValue("tpoAppointmentWhichEndDate", intSetValue)
630:
        oSetting.SetValue("tpoUpdateTaskEndDateWith", CInt(chkUpdateTaskDueDateWith.Checked))
640:
        If optWhichDueDateProject.Checked = True Then
650:
            intSetValue = 0
660:
        Else
670:
            intSetValue = 1
680:
        End If
690:
        oSetting.SetValue("tpoTaskWhichDueDate", intSetValue)
        oSetting = Nothing
800:
        ' Everything above only changes the in-memory settings object. This call persists it,
        ' passing the advanced-options section identifier.
        objGlobalSettings.SaveGlobalSettings(TeamTimeSheetCommonSP.eAdminSections.tpAdvancedOptions)
810:
        SaveGlobalSettings = True
820:
        Exit Function
L0:
830:
        subGlobalErrorHandler(Err, Erl, "ucAccessControl.SaveGlobalSettings", "")
    End Function
    ''' <summary>
    ''' The end-date options only matter when the update checkbox is ticked, so their Enabled state
    ''' follows it. The task due-date pair below works the same way.
    ''' </summary>
    Private Sub chkUpdateAppointmentEndDateWith_Update()
        optWhichEndDateProject.Enabled = chkUpdateAppointmentEndDateWith.Checked
        optWhichEndDateActivity.Enabled = chkUpdateAppointmentEndDateWith.Checked
    End Sub
    Private Sub chkUpdateAppointmentEndDateWith_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdateAppointmentEndDateWith.CheckedChanged
        chkUpdateAppointmentEndDateWith_Update()
    End Sub
    Private Sub chkUpdateTaskDueDateWith_Update()
        optWhichDueDateProject.Enabled = chkUpdateTaskDueDateWith.Checked
        optWhichDueDateActivity.Enabled = chkUpdateTaskDueDateWith.Checked
    End Sub
    Private Sub chkUpdateTaskDueDateWith_CheckedChanged(sender As Object, e As EventArgs) Handles chkUpdateTaskDueDateWith.CheckedChanged
        chkUpdateTaskDueDateWith_Update()
    End Sub
    ''' <summary>
    ''' SaveGlobalSettings stores this checkbox as 0 whenever billable hours is the cost basis, so
    ''' it is disabled then.
    ''' </summary>
    Private Sub optCostBillableOrDuration_Update()
        If optDuration.Checked = True Then
            chkHideBillableHours.Enabled = True
        Else
            chkHideBillableHours.Enabled = False
        End If

    End Sub
    Private Sub optDuration_CheckedChanged(sender As Object, e As EventArgs) Handles optDuration.CheckedChanged
        optCostBillableOrDuration_Update()
    End Sub
    Private Sub optRateFromMember_Update()
        If optRateFromMember.Checked = True Then
            chkAllowMemberToChangeRate.Visible = True
        Else
            chkAllowMemberToChangeRate.Visible = False
        End If

    End Sub
    Private Sub optRateFromMember_CheckedChanged(sender As Object, e As EventArgs) Handles optRateFromMember.CheckedChanged
        optRateFromMember_Update()
    End Sub
    Private Sub txtHours_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtHours.KeyPress
        Call AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Errors that escape subGetSettings are ignored here so that a load failure does not stop the
    ''' control from appearing, and Err.Clear discards any leftover error state.
    ''' </summary>
    Private Sub ucAdvancedOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        On Error Resume Next
20:
        subGetSettings()
30:
        Err.Clear()
    End Sub
    ''' <summary>
    ''' With the hourly option, the custom interval box and its label are hidden but keep their
    ''' text.
    ''' </summary>
    Private Sub optRateIntervalCustom_Update()
        If optRateIntervalCustom.Checked = True Then
            txtHours.Visible = True
            lblHrs.Visible = True
        Else
            txtHours.Visible = False
            lblHrs.Visible = False
        End If
    End Sub
    Private Sub optRateIntervalCustom_CheckedChanged(sender As Object, e As EventArgs) Handles optRateIntervalCustom.CheckedChanged
        optRateIntervalCustom_Update()
    End Sub
End Class
