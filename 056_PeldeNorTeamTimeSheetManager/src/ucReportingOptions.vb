' A settings panel that loads options for reporting timesheet items from the shared general
' settings into its controls and writes them back. subGetSettings reads each key from
' objGlobalSettings.GeneralSettings, sets the checkboxes, text boxes and option buttons, and then
' refreshes which dependent inputs are enabled. SaveGlobalSettings writes the same keys back from
' the controls and saves the siteReportedItems section. The two folder buttons open an Outlook
' folder picker and accept a folder only if its default item type matches, offering another pick
' otherwise. The Load event fills the panel, and the checkbox handlers keep the related inputs
' enabled only while their box is checked.
Imports PeldeNor.TeamTimeSheetCommon

Public Class ucReportingOptions

    Public Sub subGetSettings()

10:
        On Error GoTo L0

        Dim objGeneralSettings As TeamTimeSheetCommon.cGeneralSettings
20:
        objGeneralSettings = objGlobalSettings.GeneralSettings

90:
100:
110:
        ' Integer flags become Checked through VB's implicit Integer-to-Boolean conversion, so any
        ' nonzero value checks the box. For example, a stored -1 written by SaveGlobalSettings
        ' reads back as True.
        chkPreventPostingItemWithExpiredProjects.Checked = objGeneralSettings.GetValue("tpoPreventPostingWithExpiredProjects", VariantType.Integer)
120:
        chkPreventPostingItemWithExpiredTask.Checked = objGeneralSettings.GetValue("tpoPreventPostingWithExpiredActivities", VariantType.Integer)
130:
        chkPreventPostingItemLessThan.Checked = objGeneralSettings.GetValue("tpoPreventWorkTimeLessThan", VariantType.Integer)
140:
        txtMinimumPostingWorkTime.Text = objGeneralSettings.GetValue("tpoMinimumWorkTimeRequired", VariantType.String)
150:
        chkAllowUpdateToReportedData.Checked = objGeneralSettings.GetValue("tpoAllowUpdatedToReportedData", VariantType.Integer)
160:
        chkAllowMembersToWithdrawReportedData.Checked = objGeneralSettings.GetValue("tpoAllowWithdrawalOfReport", VariantType.Integer)
170:
        chkReportFromDefaultCalendarOnly.Checked = objGeneralSettings.GetValue("tpoReportAppointmentFromDefaultFolderOnly", VariantType.Integer)
180:
        chkReportFromDefaultTaskFolderOnly.Checked = objGeneralSettings.GetValue("tpoReportTaskFromDefaultFolderOnly", VariantType.Integer)
190:
        chkRetainOriginalReportedByUser.Checked = objGeneralSettings.GetValue("tpoRetainOriginalReportedByUserInUpdate", VariantType.Integer)
200:
        chkCopyReportedTaskItemTo.Checked = objGeneralSettings.GetValue("tpoCopyReportedTaskToRepository", VariantType.Integer)
210:
        txtRepositoryTaskPublicFolder.Text = objGeneralSettings.GetValue("tpoTaskRepositoryFolder", VariantType.String)
220:
        chkCopyReportedAppointmentItemTo.Checked = objGeneralSettings.GetValue("tpoCopyReportedAppointmentToRepository", VariantType.Integer)
230:
        txtRepositoryAppointmentPublicFolder.Text = objGeneralSettings.GetValue("tpoAppointmentRepositoryFolder", VariantType.String)

260:
        ' Only zero selects the current user; every other stored value selects the shared calendar
        ' name.
        If objGeneralSettings.GetValue("tpoUserNameForSharedCalendar", VariantType.Integer) = 0 Then
270:
            optReportedByCurrentUser.Checked = True
280:
        Else
290:
            optReportedBySharedCalendarName.Checked = True
300:
        End If

310:
        ' Zero and one pick the two master-based options; 2, or any unexpected value, falls
        ' through to the occurrence option.
        If objGeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 0 Then
320:
            optUseFromMaster.Checked = True
330:
        ElseIf objGeneralSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 1 Then
340:
            optUseFromMasterOnlyEmpty.Checked = True
350:
        Else
360:
            optUseOccurence.Checked = True
370:
        End If

380:
        objGeneralSettings = Nothing

390:
        ' Setting Checked raises CheckedChanged only when the value actually changes. If a loaded
        ' value matches the control's current state, no handler runs, so the dependent enabled
        ' states are refreshed here explicitly.
        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
400:
        chkCopyReportedTaskItemTo_Update()
410:
        chkCopyReportedAppointmentItemTo_Update()
420:
        Exit Sub
' Control values set before a failure keep their new values; the error is passed to the global
' handler along with Erl.
L0:
430:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Returns True only when every write and the final save complete. If an error jumps to L0, the
    ''' result is never assigned and keeps the Boolean default, False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean

10:
        On Error GoTo L0

        Dim objGeneralSettings As TeamTimeSheetCommon.cGeneralSettings
90:
        objGeneralSettings = objGlobalSettings.GeneralSettings

100:
110:
120:
        ' CInt on a Boolean gives -1 for True and 0 for False. This round-trips through the
        ' nonzero test when the settings are loaded.
        objGeneralSettings.SetValue("tpoPreventPostingWithExpiredProjects", CInt(chkPreventPostingItemWithExpiredProjects.Checked))
130:
        objGeneralSettings.SetValue("tpoPreventPostingWithExpiredActivities", CInt(chkPreventPostingItemWithExpiredTask.Checked))
140:
        objGeneralSettings.SetValue("tpoPreventWorkTimeLessThan", CInt(chkPreventPostingItemLessThan.Checked))
150:
        ' The minimum work time is stored as the raw text of the box, with no numeric conversion
        ' or range check here.
        objGeneralSettings.SetValue("tpoMinimumWorkTimeRequired", txtMinimumPostingWorkTime.Text)
160:
        objGeneralSettings.SetValue("tpoReportAppointmentFromDefaultFolderOnly", CInt(chkReportFromDefaultCalendarOnly.Checked))
170:
        objGeneralSettings.SetValue("tpoReportTaskFromDefaultFolderOnly", CInt(chkReportFromDefaultTaskFolderOnly.Checked))
180:
        objGeneralSettings.SetValue("tpoAllowUpdatedToReportedData", CInt(chkAllowUpdateToReportedData.Checked))
190:
        objGeneralSettings.SetValue("tpoAllowWithdrawalOfReport", CInt(chkAllowMembersToWithdrawReportedData.Checked))
        objGeneralSettings.SetValue("tpoCopyReportedTaskToRepository", CInt(chkCopyReportedTaskItemTo.Checked))
200:
        objGeneralSettings.SetValue("tpoTaskRepositoryFolder", txtRepositoryTaskPublicFolder.Text)
210:
        objGeneralSettings.SetValue("tpoRetainOriginalReportedByUserInUpdate", CInt(chkRetainOriginalReportedByUser.Checked))
220:
        objGeneralSettings.SetValue("tpoCopyReportedAppointmentToRepository", CInt(chkCopyReportedAppointmentItemTo.Checked))
230:
        objGeneralSettings.SetValue("tpoAppointmentRepositoryFolder", txtRepositoryAppointmentPublicFolder.Text)

260:
        ' If neither option button is checked, the stored key is left as it was.
        If optReportedByCurrentUser.Checked = True Then
270:
            objGeneralSettings.SetValue("tpoUserNameForSharedCalendar", 0)
280:
        ElseIf optReportedBySharedCalendarName.Checked = True Then
290:
            objGeneralSettings.SetValue("tpoUserNameForSharedCalendar", 1)
300:
        End If

310:
        ' The codes 0, 1 and 2 written here match the branches subGetSettings uses when it reads
        ' this key back.
        If optUseFromMaster.Checked = True Then
320:
            objGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 0)
330:
        ElseIf optUseFromMasterOnlyEmpty.Checked = True Then
340:
            objGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 1)
350:
        ElseIf optUseOccurence.Checked = True Then
360:
            objGeneralSettings.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 2)
370:
        End If

440:
        objGeneralSettings = Nothing

450:
        ' The section is saved only after every value above has been set, so a failure partway
        ' through skips the save.
        objGlobalSettings.SaveGlobalSettings(TeamTimeSheetCommon.eAdminSections.siteReportedItems)
460:
        ' Reached only if the save call returned without raising an error.
        SaveGlobalSettings = True

470:
        Exit Function
L0:
480:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.SaveGlobalSettings", "")

    End Function

    Private Sub chkPreventPostingItemLessThan_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreventPostingItemLessThan.CheckedChanged
        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
    End Sub

    Private Sub cmdRepositoryAppointmentPublicFolder_Click(sender As Object, e As EventArgs) Handles cmdRepositoryAppointmentPublicFolder.Click

10:
        On Error GoTo L4

20:
        Dim objPFolder As Object
30:
        ' The loop repeats only when the user rejects a wrong-type folder and asks to pick again.
        ' A matching folder, a "No" answer or a cancelled pick ends it.
        Do
40:
            ' Picker failures are suppressed and cleared, so the settings form gets its TopMost
            ' flag back even if the picker call raises.
            On Error Resume Next

50:
            ' The settings form stops being topmost while the picker is open, and is restored
            ' right after the picker returns.
            frmManagerSettings.TopMost = False

60:
            objPFolder = mOutlookCode.funcPickOutlookFolderRDO(frmManagerSettings, True)
70:
            Err.Clear()

80:
            frmManagerSettings.TopMost = True

90:
            ' Normal trapping is restored, so errors in the folder checks below go to L4 instead
            ' of being skipped.
            On Error GoTo L4

100:
            If objPFolder Is Nothing = False Then
110:
                ' The folder is late-bound, so DefaultItemType, FolderPath and Name are resolved
                ' at run time.
                If objPFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem Then
120:
                    txtRepositoryAppointmentPublicFolder.Text = objPFolder.FolderPath
130:
                    Exit Do
                Else
                    Dim objAns As MsgBoxResult
140:
                    objAns = MsgBox("'" & objPFolder.Name & "' is not a calendar folder! Do you want to pick another folder?", vbYesNo + vbQuestion, "Team TimeSheet Manager Process")

150:
                    ' The empty Yes branch simply lets the loop run again; No leaves the text box
                    ' unchanged.
                    If objAns = vbYes Then
160:
                    Else
                        Exit Do
                    End If
                End If
            Else
                ' A Nothing result, for example a cancelled pick, exits without changing the text
                ' box.
                Exit Do
            End If
        Loop
170:
180:
190:
200:
        objPFolder = Nothing
210:
        Exit Sub
L4:
220:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryAppointmentPublicFolder.Click", "")
    End Sub

    Private Sub cmdRepositoryTaskPublicFolder_Click(sender As Object, e As EventArgs) Handles cmdRepositoryTaskPublicFolder.Click

10:
        On Error GoTo L4

20:
        Dim objPFolder As Object
30:
        Do
40:
            ' Unlike the appointment button, TopMost is cleared before Resume Next takes effect.
            ' An error at this step therefore goes to L4.
            frmManagerSettings.TopMost = False

50:
            On Error Resume Next

60:
            objPFolder = mOutlookCode.funcPickOutlookFolderRDO(frmManagerSettings, False)
70:
            Err.Clear()

80:
            frmManagerSettings.TopMost = True

90:
            On Error GoTo L4

100:
            If objPFolder Is Nothing = False Then
110:
                ' Only folders whose default item type is task items are accepted for the task
                ' repository.
                If objPFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem Then
120:
                    txtRepositoryTaskPublicFolder.Text = objPFolder.FolderPath
130:
                    Exit Do
                Else
                    Dim objAns As MsgBoxResult
140:
                    objAns = MsgBox("'" & objPFolder.Name & "' is not a task folder! Do you want to pick another folder?", vbYesNo + vbQuestion, "Team TimeSheet Manager Process")

150:
                    If objAns = vbYes Then
160:
                    Else
                        Exit Do
                    End If
                End If
            Else
                Exit Do
            End If
        Loop
170:
180:
190:
200:
        objPFolder = Nothing
210:
        Exit Sub
L4:
220:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryTaskPublicFolder.Click", "")
    End Sub

    Private Sub txtMinimumPostingWorkTime_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMinimumPostingWorkTime.KeyPress
        ' Each keystroke in the minimum work-time box is passed to the shared numeric-only filter.
        TeamTimeSheetCommon.mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub txtWorkingHoursMonth_KeyPress(sender As Object, e As KeyPressEventArgs)
        TeamTimeSheetCommon.mCommonCodes.AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub ucReportingOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load

10:
        ' subGetSettings reports its own errors; anything that still escapes is ignored here so
        ' the control can finish loading.
        On Error Resume Next

20:
        subGetSettings()
30:
        Err.Clear()

    End Sub

    Private Sub chkCopyReportedTaskItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedTaskItemTo.CheckedChanged
        chkCopyReportedTaskItemTo_Update()
    End Sub

    ''' <summary>
    ''' The appointment folder text box and its picker button are usable only while copying reported
    ''' appointments is enabled.
    ''' </summary>
    Private Sub chkCopyReportedAppointmentItemTo_Update()
        If chkCopyReportedAppointmentItemTo.Checked = True Then
            txtRepositoryAppointmentPublicFolder.Enabled = True
            cmdRepositoryAppointmentPublicFolder.Enabled = True
        Else
            txtRepositoryAppointmentPublicFolder.Enabled = False
            cmdRepositoryAppointmentPublicFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The task folder inputs follow the task copy checkbox in the same way; subGetSettings also
    ''' calls this after loading.
    ''' </summary>
    Private Sub chkCopyReportedTaskItemTo_Update()
        If chkCopyReportedTaskItemTo.Checked = True Then
            txtRepositoryTaskPublicFolder.Enabled = True
            cmdRepositoryTaskPublicFolder.Enabled = True
        Else
            txtRepositoryTaskPublicFolder.Enabled = False
            cmdRepositoryTaskPublicFolder.Enabled = False
        End If
    End Sub

    Private Sub chkCopyReportedAppointmentItemTo_CheckedChanged(sender As Object, e As EventArgs) Handles chkCopyReportedAppointmentItemTo.CheckedChanged
        chkCopyReportedAppointmentItemTo_Update()
    End Sub
End Class
