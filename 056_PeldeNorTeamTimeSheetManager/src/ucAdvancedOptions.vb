' Loads and saves the advanced general options (rate source, task work field, rate interval, cost
' basis, duration unit, email reminder choices and date updates for tagged items) between this
' control and objGlobalSettings.GeneralSettings. subGetSettings maps each stored integer code onto
' a radio button or check box, then runs the _Update helpers so dependent controls start in the
' right enabled or visible state. While the user edits, the CheckedChanged handlers call those
' same helpers. SaveGlobalSettings turns the controls back into codes, writes each one with
' SetValue, and then persists the GeneralSettings section as a single step.
Imports PeldeNor.TeamTimeSheetCommon

Public Class ucAdvancedOptions
    Public Sub subGetSettings()
10:     On Error GoTo L0
20:     tpTotalCost.Text = "Total Cost"
30:     tpGeneral.Text = "General"
40:     chkPromptMeOnClickingNotifyButton.Text = "In Project/Activity List, prompt me to select recipients before sending email reminder to report"
50:     chkAllowEditOfEmailToReport.Text = "In Project/Activity List, allow edit of the email reminder before sending to the recipients"
60:     lblSaveDurationInDB.Text = "Show Duration/Billable Hours in Database in"
70:     optSharePointMinutes.Text = "Minutes"
80:     optSharePointHours.Text = "Hours"
90:     FrameDates.Text = "Start, Due, End dates for tagged item"
100:    chkUpdateItemStartDateWithProjectStartDate.Text = "Update Start Date of the item with the Project Start Date"
110:    chkUpdateAppointmentEndDateWith.Text = "For appointment item, update End Date of the item with"
        ' The appointment and task date groups use the same two captions, Project Finish Date and
        ' Activity Due Date, and are told apart only by their check box text.
        optWhichEndDateProject.Text = "Project Finish Date"
120:    optWhichEndDateActivity.Text = "Activity Due Date"
130:    chkUpdateTaskDueDateWith.Text = "For task item, update Due Date of the item with"
        optWhichDueDateProject.Text = "Project Finish Date"
140:    optWhichDueDateActivity.Text = "Activity Due Date"
150:    frameTotalCostSettings.Text = "Total Cost Calculation"
160:    lblCost1.Text = "For calculating 'Total Cost' for published items, use the rate of"
170:    optRateFromProject.Text = "Project"
180:    optRateFromTask.Text = "Activity"
190:    optRateFromMember.Text = "Member"
200:    lblCost2.Text = "For calculating 'Total Cost' for published Outlook task item, use work duration of"
210:    optTaskWorkActual.Text = "Actual Work"
220:    optTaskWorkTotal.Text = "Total Work"
230:    lblCost3.Text = "For calculating 'Total Cost', take Rate as"
240:    optRateIntervalHour.Text = "Hours"
250:    optRateIntervalCustom.Text = "Custom"

260:    lblCost4.Text = "For calculating 'Total Cost', use"
270:    optBillableHours.Text = "Billable Hours"
280:    optDuration.Text = "Duration"
290:    chkHideBillableHours.Text = "Hide Billable Hours field in timesheet form"

        ' Once the settings object is fetched, the Project and Activity rate captions are replaced
        ' by the configured global titles, so the literal captions set above never show for those
        ' two options.
        Dim objGeneralSettings As cGeneralSettings
300:    objGeneralSettings = objGlobalSettings.GeneralSettings
310:    optRateFromProject.Text = objGlobalSettings.ProjectTitle
320:    optRateFromTask.Text = objGlobalSettings.ActivityTitle


330:    Select Case objGeneralSettings.GetValue("tpoUseRateFrom", vbInteger)
            ' Code 0 selects Project, 1 selects Activity and 2 selects Member. Any other stored
            ' value matches no case and leaves the options as they were.
            Case 0
340:            optRateFromProject.Checked = True
350:        Case 1
360:            optRateFromTask.Checked = True
370:        Case 2
380:            optRateFromMember.Checked = True
390:    End Select


400:    Select Case objGeneralSettings.GetValue("tpoWorkFieldToUseForTaskItem", vbInteger)
            ' Code 0 selects Actual Work and 1 selects Total Work.
            Case 0
410:            optTaskWorkActual.Checked = True
420:        Case 1
430:            optTaskWorkTotal.Checked = True
440:    End Select

450:    Select Case objGeneralSettings.GetValue("tpoRateIntervalMode", vbInteger)
            ' Code 0 means the rate is per hour and 1 means a custom interval whose length is read
            ' into txtHours below.
            Case 0
460:            optRateIntervalHour.Checked = True
470:        Case 1
480:            optRateIntervalCustom.Checked = True
490:    End Select

500:    Select Case objGeneralSettings.GetValue("tpoCostDurationOrBillable", vbInteger)
            ' Code 0 selects Billable Hours and 1 selects Duration for the cost calculation.
            Case 0
510:            optBillableHours.Checked = True
520:        Case 1
530:            optDuration.Checked = True
540:    End Select

550:    Select Case objGeneralSettings.GetValue("tpoShowDurationIn", vbInteger)
            ' Code 0 shows durations in minutes and 1 in hours.
            Case 0
560:            optSharePointMinutes.Checked = True
570:        Case 1
580:            optSharePointHours.Checked = True
590:    End Select
600:    txtHours.Text = objGeneralSettings.GetValue("tpoRateIntervalCustomValue", vbInteger)

610:    chkAllowEditOfEmailToReport.Checked = objGeneralSettings.GetValue("tpoAllowEditOfEmailToReport", vbInteger)
620:    chkPromptMeOnClickingNotifyButton.Checked = objGeneralSettings.GetValue("tpoAllowSelectionOfMembersToReport", vbInteger)
630:    chkAllowMemberToChangeRate.Checked = objGeneralSettings.GetValue("tpoAllowMemberToChangeRate", vbInteger)
640:    chkHideBillableHours.Checked = objGeneralSettings.GetValue("tpoHideBillableHoursFieldInForm", vbInteger)

650:    chkUpdateItemStartDateWithProjectStartDate.Checked = objGeneralSettings.GetValue("tpoUpdateItemStartDateWithProjectStartDate", vbInteger)
660:    chkUpdateAppointmentEndDateWith.Checked = objGeneralSettings.GetValue("tpoUpdateAppointmentEndDateWith", vbInteger)

670:    Select Case objGeneralSettings.GetValue("tpoAppointmentWhichEndDate", vbInteger)
            ' Code 0 takes the appointment end date from the project and 1 from the activity.
            Case 0
680:            optWhichEndDateProject.Checked = True
690:        Case 1
700:            optWhichEndDateActivity.Checked = True
710:    End Select

720:    chkUpdateTaskDueDateWith.Checked = objGeneralSettings.GetValue("tpoUpdateTaskEndDateWith", vbInteger)

730:    Select Case objGeneralSettings.GetValue("tpoTaskWhichDueDate", vbInteger)
            ' Code 0 takes the task due date from the project and 1 from the activity.
            Case 0
740:            optWhichDueDateProject.Checked = True
750:        Case 1
760:            optWhichDueDateActivity.Checked = True
770:    End Select

780:    chkUpdateAppointmentEndDateWith_Update()
790:    chkUpdateTaskDueDateWith_Update()
800:    optRateIntervalCustom_Update()
810:    optRateFromMember_Update()
820:    optCostBillableOrDuration_Update()


830:    objGeneralSettings = Nothing
840:    Exit Sub
' An error jumps here partway through loading, so later controls keep their previous state and the
' _Update helpers never run.
L0:
850:    subGlobalErrorHandler(Err, Erl(), "ucAccessControl.subGetSettings", "")
    End Sub


    ''' <summary>
    ''' Returns True only when every value is written and the section is persisted. On error it
    ''' falls to the handler and returns the default False. Check boxes are stored with CInt, so a
    ''' checked box is saved as -1, and on load any nonzero value reads back as checked. intValue is
    ''' reused for each setting. If neither duration option is checked, it still holds 0 from its
    ''' declaration, which means minutes. tpoAllowMemberToChangeRate is written as 0 unless the rate
    ''' comes from Member (code 2). tpoHideBillableHoursFieldInForm is written as 0 unless Duration
    ''' (code 1) is chosen.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     Dim intValue As Integer
30:     Dim objGeneralSettings As cGeneralSettings
40:     objGeneralSettings = objGlobalSettings.GeneralSettings

50:     If optSharePointMinutes.Checked Then
60:         intValue = 0
70:     ElseIf optSharePointHours.Checked Then
80:         intValue = 1
90:     End If
100:    objGeneralSettings.SetValue("tpoShowDurationIn", intValue)

110:    If optRateFromProject.Checked Then
120:        intValue = 0
130:    ElseIf optRateFromTask.Checked Then
140:        intValue = 1
150:    Else
160:        intValue = 2
170:    End If
180:    objGeneralSettings.SetValue("tpoUseRateFrom", intValue)

190:    If intValue = 2 Then
200:        objGeneralSettings.SetValue("tpoAllowMemberToChangeRate", CInt(chkAllowMemberToChangeRate.Checked))
210:    Else
220:        objGeneralSettings.SetValue("tpoAllowMemberToChangeRate", 0)
230:    End If

240:    If optTaskWorkActual.Checked Then
250:        intValue = 0
260:    Else
270:        intValue = 1
280:    End If
290:    objGeneralSettings.SetValue("tpoWorkFieldToUseForTaskItem", intValue)

300:    If optRateIntervalHour.Checked Then
310:        intValue = 0
320:    Else
330:        intValue = 1
340:    End If
350:    objGeneralSettings.SetValue("tpoRateIntervalMode", intValue)

360:    If optBillableHours.Checked Then
370:        intValue = 0
380:    Else
390:        intValue = 1
400:    End If
410:    objGeneralSettings.SetValue("tpoCostDurationOrBillable", intValue)

420:    If intValue = 1 Then
430:        objGeneralSettings.SetValue("tpoHideBillableHoursFieldInForm", CInt(chkHideBillableHours.Checked))
440:    Else
450:        objGeneralSettings.SetValue("tpoHideBillableHoursFieldInForm", 0)
460:    End If

470:    objGeneralSettings.SetValue("tpoRateIntervalCustomValue", txtHours.Text)

480:    objGeneralSettings.SetValue("tpoAllowSelectionOfMembersToReport", CInt(chkPromptMeOnClickingNotifyButton.Checked))
490:    objGeneralSettings.SetValue("tpoAllowEditOfEmailToReport", CInt(chkAllowEditOfEmailToReport.Checked))

500:    objGeneralSettings.SetValue("tpoUpdateItemStartDateWithProjectStartDate", CInt(chkUpdateItemStartDateWithProjectStartDate.Checked))

510:    objGeneralSettings.SetValue("tpoUpdateAppointmentEndDateWith", CInt(chkUpdateAppointmentEndDateWith.Checked))

520:    If optWhichEndDateProject.Checked Then
530:        intValue = 0
540:    Else
550:        intValue = 1
560:    End If
570:    objGeneralSettings.SetValue("tpoAppointmentWhichEndDate", intValue)

580:    objGeneralSettings.SetValue("tpoUpdateTaskEndDateWith", CInt(chkUpdateTaskDueDateWith.Checked))

590:    If optWhichDueDateProject.Checked Then
600:        intValue = 0
610:    Else
620:        intValue = 1
630:    End If
640:    objGeneralSettings.SetValue("tpoTaskWhichDueDate", intValue)

650:    objGeneralSettings = Nothing


660:    objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)
670:    SaveGlobalSettings = True
680:    Exit Function
' When this handler is reached, the global save may not have run and the function returns False.
L0:
690:    subGlobalErrorHandler(Err, Erl(), "ucAccessControl.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' The appointment end date choice is enabled only while its check box is ticked. It is called
    ''' both at load and on each change.
    ''' </summary>
    Private Sub chkUpdateAppointmentEndDateWith_Update()
        optWhichEndDateProject.Enabled = chkUpdateAppointmentEndDateWith.Checked
        optWhichEndDateActivity.Enabled = chkUpdateAppointmentEndDateWith.Checked
    End Sub

    ''' <summary>
    ''' Keeps the end date options in step with the check box as the user toggles it.
    ''' </summary>
    Private Sub chkUpdateAppointmentEndDateWith_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpdateAppointmentEndDateWith.CheckedChanged
        chkUpdateAppointmentEndDateWith_Update()
    End Sub

    ''' <summary>
    ''' The task due date choice is enabled only while its check box is ticked.
    ''' </summary>
    Private Sub chkUpdateTaskDueDateWith_Update()
        optWhichDueDateProject.Enabled = chkUpdateTaskDueDateWith.Checked
        optWhichDueDateActivity.Enabled = chkUpdateTaskDueDateWith.Checked
    End Sub


    ''' <summary>
    ''' Keeps the due date options in step with the check box as the user toggles it.
    ''' </summary>
    Private Sub chkUpdateTaskDueDateWith_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUpdateTaskDueDateWith.CheckedChanged
        chkUpdateTaskDueDateWith_Update()
    End Sub

    ''' <summary>
    ''' The member-may-change-rate box is shown only for Member rates. This matches the save, which
    ''' stores 0 for that setting otherwise.
    ''' </summary>
    Private Sub optRateFromMember_Update()
        If optRateFromMember.Checked Then
            chkAllowMemberToChangeRate.Visible = True
        Else
            chkAllowMemberToChangeRate.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The hide-billable box is enabled only when cost uses Duration. This matches the save, which
    ''' stores 0 for that setting otherwise.
    ''' </summary>
    Private Sub optCostBillableOrDuration_Update()
        If optDuration.Checked Then
            chkHideBillableHours.Enabled = True
        Else
            chkHideBillableHours.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only optDuration is handled. Because radio buttons in one container uncheck each other,
    ''' choosing Billable Hours also changes optDuration and triggers this handler.
    ''' </summary>
    Private Sub optDuration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDuration.CheckedChanged
        optCostBillableOrDuration_Update()
    End Sub

    ''' <summary>
    ''' Choosing Project or Activity unchecks Member, so this single handler also covers hiding the
    ''' box.
    ''' </summary>
    Private Sub optRateFromMember_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateFromMember.CheckedChanged
        optRateFromMember_Update()
    End Sub

    ''' <summary>
    ''' Each keystroke in the custom interval box goes to the shared AllowOnlyNumericInTextBox
    ''' helper. The save writes this box's text as given.
    ''' </summary>
    Private Sub txtHours_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHours.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' subGetSettings traps its own errors. Resume Next and Err.Clear keep anything left over from
    ''' stopping the control from loading.
    ''' </summary>
    Private Sub ucAdvancedOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     On Error Resume Next
20:     subGetSettings()
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' The custom interval box and its hours label are shown only when the rate interval is Custom.
    ''' The box's value is saved either way.
    ''' </summary>
    Private Sub optRateIntervalCustom_Update()
        If optRateIntervalCustom.Checked Then
            txtHours.Visible = True
            lblHrs.Visible = True
        Else
            txtHours.Visible = False
            lblHrs.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Choosing Hours unchecks Custom, so this handler also hides the box.
    ''' </summary>
    Private Sub optRateIntervalCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRateIntervalCustom.CheckedChanged
        optRateIntervalCustom_Update()
    End Sub
End Class
