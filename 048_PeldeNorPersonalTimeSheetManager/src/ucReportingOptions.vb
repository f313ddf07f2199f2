' Lets a user view and edit reporting options in a user control. Values come from the shared
' objMySettings, objGlobalSettings.GeneralSettings and cUISettings objects into checkboxes,
' combos, text boxes and a FarPoint grid of custom-field defaults, and go back the same way on
' save. subGetSettings fills every control and runs on load. SaveGlobalSettings reads the controls
' back, rebuilds the custom-field defaults from the grid, then persists UI widths, personal
' settings and the reporting section of the global settings, in that order. setupCustomFields must
' build the grid first, since UpdateCustomFieldValueToOutlookItem reads each row by the names and
' cell types placed there.
Imports PeldeNor.PersonalTimeSheetCommon
Imports Microsoft.Office.Interop

Public Class ucReportingOptions

#Region "Public Functions"

    ''' <summary>
    ''' Fills every control from the shared settings objects and creates objUISettings, which
    ''' setupCustomFields and SaveUISettings later read. Both Load handlers call it, so it must give
    ''' the same result when run twice.
    ''' </summary>
    Public Sub subGetSettings()

10:
        On Error GoTo L0

20:
        objUISettings = New cUISettings
30:
        objUISettings.ReadDefaultValuesUIValues()

        'Custom fields control is inplace of fields control
        'So lets give it same size and positions
40:
        ' picNoCF is laid exactly over the grid so that, when setupCustomFields finds no custom
        ' lists or fields, the placeholder shows in the grid's place.
        picNoCF.Top = FPS.Top
50:
        picNoCF.Left = FPS.Left
60:
        picNoCF.Width = FPS.Width
70:
        picNoCF.Height = FPS.Height

80:
        Dim objMy As cMySettings = objMySettings

        'Project
90:
        lblProjectDefaultValue.Text = "Select a " & objMySettings.ProjectTitle & " as its default value"
        'Activity
100:
        lblDefaultTaskValue.Text = "Select a " & objMySettings.ActivityTitle & " as its default value"
110:
        chkEnableDefaultValueForProjectTask.Text = "Enable default value for " & objMySettings.ProjectTitle & " and " & objMySettings.ActivityTitle & " fields"
120:
        ' Flags are integers, and any nonzero value counts as checked, including the -1 that
        ' CInt(True) produces on save.
        chkEnableDefaultValueForProjectTask.Checked = (objMy.EnableDefaultValueForProjectTask <> 0)

130:
        Dim strDefaultValueForProject As String

140:
        ' The stored project key is kept so the activity combo can be filled from that project's
        ' own task list.
        strDefaultValueForProject = objMy.DefaultValueForProject
150:
        objMySettings.Projects.PopulateComboList(cboDefaultValueForProject, objMy.DefaultValueForProject, False)

160:
        Dim objTemp As cTasksPerProject
        Dim objTemp2 As Object

170:
        ' From here to the end of the method, errors are skipped and execution continues with the
        ' next statement. A project missing from MyProjectsTasks or a failing read leaves that
        ' control as it was instead of stopping the load.
        On Error Resume Next
180:
        If strDefaultValueForProject <> "" Then
190:
            ' MyProjectsTasks maps a project name to its cTasksPerProject. The stored activity is
            ' passed as the preferred selection for the activity combo.
            objTemp = objMySettings.MyProjectsTasks.dicList.Item(strDefaultValueForProject)
200:
            If objTemp Is Nothing = False Then

210:
                objTemp2 = cboDefaultValueForActivity
                objTemp.PopulateComboList(objTemp2, objMy.DefaultValueForActivity, False)
                cboDefaultValueForActivity = objTemp2

220:
            End If
230:
        End If
240:
        objTemp = Nothing

250:
        chkEnableDefaultValuesCustomFields.Checked = (objMy.EnableDefaultValueForCustomFields <> 0)
260:
        chkAllowPrivate.Checked = (objMySettings.AllowPrivate <> 0)
270:
        chkAllowRecurring.Checked = (objMySettings.AllowRecurring <> 0)
280:
        chkMoveReportedItemsToSubFolder.Checked = (objMySettings.ReportedItemsToSubFolder <> 0)
290:
        chkReportIemsOnDueDateLapsedAutomatically.Checked = (objMySettings.ReportIemsOnDueDateLapsedAutomatically <> 0)
300:
        chkReportCompletedTaskItemsAutomatically.Checked = (objMySettings.ReportCompletedTaskItemsAutomatically <> 0)
310:
        chkMarkCompleteForReportedTasks.Checked = (objMySettings.MarkCompleteForReportedTasks <> 0)
320:
        chkAskForConfirmationBeforeReporting.Checked = (objMySettings.AskForConfirmationBeforeReporting <> 0)
330:
        chkDontAllowMultipleItemsReporting.Checked = (objMySettings.DontAllowMultipleItemsReporting <> 0)
340:
        chkDontAllowChangesToReportedItem.Checked = (objMySettings.DontAllowChangesToReportedItem <> 0)

        'Reminder data
580:
        ' These checkboxes are paired with fields whose names differ: WhenMemberUpdates feeds the
        ' withdrawal box and WhenMemberDeletes feeds the updates box. SaveGlobalSettings writes
        ' back the same pairing, so a change to one side must be made in both places.
        chkNotifyManagerWhenMemberReports.Checked = objMy.intNotifyManagerWhenMemberReports <> 0
590:
        chkNotifyManagerOnTaskWithdrawal.Checked = objMy.intNotifyManagerWhenMemberUpdates <> 0
600:
        chkNotifyManagerWhenMemberUpdates.Checked = objMy.intNotifyManagerWhenMemberDeletes <> 0

350:
        ' The handlers are called directly because setting Checked raises CheckedChanged only when
        ' the value actually changes. Without this, the combos and grid would keep the wrong
        ' enabled state whenever a box already held its loaded value.
        chkEnableDefaultValueForProjectTask_CheckedChanged(Nothing, Nothing)
360:
        chkEnableDefaultValuesCustomFields_CheckedChanged(Nothing, Nothing)

370:
        ' Builds the custom-field grid and prefills column 1 from DefaultValuesCustomFields.
        setupCustomFields()

380:
        objMy = Nothing

390:
        Dim objTempSettings As cGeneralSettings = objGlobalSettings.GeneralSettings

400:
        ' GetValue returns the stored integer, which converts implicitly to Boolean: 0 unchecks
        ' and any other value checks.
        chkPreventPostingItemLessThan.Checked = objTempSettings.GetValue("tpoPreventWorkTimeLessThan", VariantType.Integer)
410:
        txtMinimumPostingWorkTime.Text = objTempSettings.GetValue("tpoMinimumWorkTimeRequired", VariantType.String)
420:
        chkAllowUpdateToReportedData.Checked = objTempSettings.GetValue("tpoAllowUpdatedToReportedData", VariantType.Integer)
430:
        chkAllowMembersToWithdrawReportedData.Checked = objTempSettings.GetValue("tpoAllowWithdrawalOfReport", VariantType.Integer)
440:
        chkReportFromDefaultCalendarOnly.Checked = objTempSettings.GetValue("tpoReportAppointmentFromDefaultFolderOnly", VariantType.Integer)
450:
        chkReportFromDefaultTaskFolderOnly.Checked = objTempSettings.GetValue("tpoReportTaskFromDefaultFolderOnly", VariantType.Integer)

        'Reported objects
460:
        chkCopyReportedTaskItemTo.Checked = objTempSettings.GetValue("tpoCopyReportedTaskToRepository", VariantType.Integer)
470:
        txtRepositoryTaskPublicFolder.Text = objTempSettings.GetValue("tpoTaskRepositoryFolder", VariantType.String)

480:
        chkCopyReportedAppointmentItemTo.Checked = objTempSettings.GetValue("tpoCopyReportedAppointmentToRepository", VariantType.Integer)
490:
        txtRepositoryAppointmentPublicFolder.Text = objTempSettings.GetValue("tpoAppointmentRepositoryFolder", VariantType.String)

500:
        ' Mode 0 selects the master option and 1 selects master-only-when-empty. Any other value,
        ' including 2, selects the occurrence option. SaveGlobalSettings writes the same three
        ' codes.
        If objTempSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 0 Then
510:
            optUseFromMaster.Checked = True
520:
        ElseIf objTempSettings.GetValue("tpoFieldsToUseForRecurringItemMasterMode", VariantType.Integer) = 1 Then
530:
            optUseFromMasterOnlyEmpty.Checked = True
540:
        Else
550:
            optUseOccurence.Checked = True
560:
        End If

570:
        objTempSettings = Nothing

610:
        ' The dependent controls are enabled from the loaded values directly, for the same reason
        ' as the direct handler calls above.
        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
620:
        chkCopyReportedTaskItemTo_Update()
630:
        chkCopyReportedAppointmentItemTo_Update()

640:
        Exit Sub
L0:
650:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.GetSettings", "")
    End Sub

    ''' <summary>
    ''' Copies every control back into the settings objects and saves them. It returns True on
    ''' success. On a caught error the handler reports it and the function ends with its default
    ''' value, False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean

10:
        On Error GoTo L0

20:
        Dim strValue As String = ""

30:
        Dim objTemp As New cGeneralSettings
        Dim objCustom As cGeneralSettings

40:
        Dim vUsedValue As Object = Nothing
50:
        Dim objMy As cMySettings = objMySettings

        'Update
60:
        ' CInt(True) is -1 and CInt(False) is 0, so a checked box is stored as -1. The loader
        ' reads any nonzero value as checked.
        objMy.AllowPrivate = CInt(chkAllowPrivate.Checked)
70:
        objMy.AllowRecurring = CInt(chkAllowRecurring.Checked)
80:
        objMy.ReportedItemsToSubFolder = CInt(chkMoveReportedItemsToSubFolder.Checked)
90:
        objMy.ReportIemsOnDueDateLapsedAutomatically = CInt(chkReportIemsOnDueDateLapsedAutomatically.Checked)
100:
        objMy.ReportCompletedTaskItemsAutomatically = CInt(chkReportCompletedTaskItemsAutomatically.Checked)
110:
        objMy.MarkCompleteForReportedTasks = CInt(chkMarkCompleteForReportedTasks.Checked)
120:
        objMy.EnableDefaultValueForProjectTask = CInt(chkEnableDefaultValueForProjectTask.Checked)
130:
        objMy.EnableDefaultValueForCustomFields = CInt(chkEnableDefaultValuesCustomFields.Checked)
140:
        ' The combo text is stored as shown, so an empty string means no default.
        objMy.DefaultValueForProject = cboDefaultValueForProject.Text
150:
        objMy.DefaultValueForActivity = cboDefaultValueForActivity.Text

        'Get the custom fields value
160:
        ' The grid's enabled state is brought in line with the checkbox before its values are
        ' read.
        FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
170:
        ' Moves the active cell to a row below all filled rows before the values are read.
        FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)

180:
        If FPS.ActiveSheet.RowCount > 0 Then

190:
            With FPS.ActiveSheet

200:
                If .RowCount > 0 Then

210:
                    ' Rows whose name cell in column 0 is blank are skipped. The value of every
                    ' other row is converted by cell type in UpdateCustomFieldValueToOutlookItem.
                    For i As Integer = 0 To .RowCount - 1

220:
                        strValue = .GetText(i, 0)
230:
                        If Trim(strValue) <> "" Then

240:
                            vUsedValue = UpdateCustomFieldValueToOutlookItem(i)

250:
                            If vUsedValue Is Nothing = False Then

                                'If custom field was a combo box
                                'check if master is applied
260:
                                ' Only non-empty values are kept, and a name that appears twice
                                ' keeps its first value. Example: a blank date cell returns
                                ' Nothing and is dropped, while an unparseable currency cell
                                ' returns 0 and is stored as "0".
                                If CStr(vUsedValue) <> "" Then
270:
                                    If objTemp.dicList.ContainsKey(strValue) = False Then

280:
                                        objTemp.SetValue(strValue, CStr(vUsedValue))

290:
                                    End If
300:
                                End If
310:
                            End If

320:
                        End If

330:
                    Next

340:
                End If

350:
            End With

        End If

360:
        ' The whole defaults collection is replaced, so any name not present in the grid loses its
        ' stored default.
        objMy.DefaultValuesCustomFields = objTemp
370:
        objMy.AskForConfirmationBeforeReporting = CInt(chkAskForConfirmationBeforeReporting.Checked)
380:
        objMy.DontAllowMultipleItemsReporting = CInt(chkDontAllowMultipleItemsReporting.Checked)
390:
        objMy.DontAllowChangesToReportedItem = CInt(chkDontAllowChangesToReportedItem.Checked)

980:
        objMy.intNotifyManagerWhenMemberReports = CInt(chkNotifyManagerWhenMemberReports.Checked)
990:
        objMy.intNotifyManagerWhenMemberUpdates = CInt(chkNotifyManagerOnTaskWithdrawal.Checked)
1000:
        objMy.intNotifyManagerWhenMemberDeletes = CInt(chkNotifyManagerWhenMemberUpdates.Checked)

400:
        objMy = Nothing
410:
        ' UI widths are saved first, then personal settings, then the global reporting section. An
        ' error in an earlier step jumps to the handler and skips the later ones.
        SaveUISettings()
420:
        objMySettings.SaveSettings()

        'Save general settings 
430:
        ' These keys are the same ones subGetSettings reads from GeneralSettings, so a key renamed
        ' here must be renamed there too.
        objCustom = objGlobalSettings.GeneralSettings
440:
        objCustom.SetValue("tpoPreventWorkTimeLessThan", CInt(chkPreventPostingItemLessThan.Checked))
450:
        objCustom.SetValue("tpoMinimumWorkTimeRequired", txtMinimumPostingWorkTime.Text)
460:
        objCustom.SetValue("tpoReportAppointmentFromDefaultFolderOnly", CInt(chkReportFromDefaultCalendarOnly.Checked))
470:
        objCustom.SetValue("tpoReportTaskFromDefaultFolderOnly", CInt(chkReportFromDefaultTaskFolderOnly.Checked))
480:
        objCustom.SetValue("tpoAllowUpdatedToReportedData", CInt(chkAllowUpdateToReportedData.Checked))
490:
        objCustom.SetValue("tpoAllowWithdrawalOfReport", CInt(chkAllowMembersToWithdrawReportedData.Checked))
        'Reported objects
500:
        objCustom.SetValue("tpoCopyReportedTaskToRepository", CInt(chkCopyReportedTaskItemTo.Checked))
510:
        objCustom.SetValue("tpoTaskRepositoryFolder", txtRepositoryTaskPublicFolder.Text)
530:
        objCustom.SetValue("tpoCopyReportedAppointmentToRepository", CInt(chkCopyReportedAppointmentItemTo.Checked))
540:
        objCustom.SetValue("tpoAppointmentRepositoryFolder", txtRepositoryAppointmentPublicFolder.Text)

600:
        ' If none of the three options is checked, the mode key keeps its earlier value.
        If optUseFromMaster.Checked Then
610:
            objCustom.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 0)
620:
        ElseIf optUseFromMasterOnlyEmpty.Checked Then
630:
            objCustom.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 1)
640:
        ElseIf optUseOccurence.Checked Then
650:
            objCustom.SetValue("tpoFieldsToUseForRecurringItemMasterMode", 2)
660:
        End If

670:
        objCustom = Nothing

680:
        ' Only the reporting section of the global settings is written.
        objGlobalSettings.SaveGlobalSettings(eAdminSections.lngSectionReporting)

740:
        Return True
L0:
760:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.SaveGlobalSettings", "")

    End Function

#End Region

#Region "Control Event"

    Private Sub chkPreventPostingItemLessThan_CheckedChanged(sender As Object, e As EventArgs) Handles chkPreventPostingItemLessThan.CheckedChanged
        txtMinimumPostingWorkTime.Enabled = chkPreventPostingItemLessThan.Checked
    End Sub

    ''' <summary>
    ''' Lets the user pick a calendar folder for copies of reported appointments. The picker runs
    ''' under Resume Next, so a cancel or failure leaves objFolder as Nothing and nothing changes. A
    ''' folder of the wrong item type prompts the user, and Yes jumps back to TryAgain to show the
    ''' picker again.
    ''' </summary>
    Private Sub cmdRepositoryAppointmentPublicFolder_Click(sender As Object, e As EventArgs) Handles cmdRepositoryAppointmentPublicFolder.Click

10:
        On Error GoTo L0

20:
        Dim objFolder As Object = Nothing
        Dim MsgResult As MsgBoxResult

TryAgain:
40:
        On Error Resume Next
50:
        ' The settings form stops being top-most while the picker is open and is restored
        ' afterwards, so it does not cover the picker.
        frmManagerSettings.TopMost = False

60:
        objFolder = funcPickOutlookFolderRDO(frmManagerSettings, True)

70:
        Err.Clear()
80:
        frmManagerSettings.TopMost = True

90:
        On Error GoTo L0
100:
        If Not objFolder Is Nothing Then

110:
            ' objFolder is late-bound, so DefaultItemType and FolderPath are resolved at run time.
            ' The path is kept as text and saved under tpoAppointmentRepositoryFolder.
            If objFolder.DefaultItemType = Outlook.OlItemType.olAppointmentItem Then
120:
                txtRepositoryAppointmentPublicFolder.Text = objFolder.FolderPath
130:
                GoTo Proceed
            Else

140:
                MsgResult = MsgBox("'" & objFolder.Name & "' is not a calendar folder! Do you want to pick another folder?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Personal TimeSheet Manager Process")

150:
                If MsgResult = MsgBoxResult.Yes Then
160:
                    GoTo TryAgain
                Else
170:
                    GoTo Proceed
                End If

180:
            End If

190:
        End If

Proceed:

200:
        objFolder = Nothing

210:
        Exit Sub
L0:
220:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryAppointmentPublicFolder.Click", "")
    End Sub

    ''' <summary>
    ''' Same flow as the appointment picker, but it accepts only folders whose default item type is
    ''' task and fills the task repository path. Here TopMost is cleared before Resume Next is set.
    ''' </summary>
    Private Sub cmdRepositoryTaskPublicFolder_Click(sender As Object, e As EventArgs) Handles cmdRepositoryTaskPublicFolder.Click
10:
        On Error GoTo L0
20:
        Dim objFolder As Object = Nothing
        Dim MsgResult As MsgBoxResult
TryAgain:
40:
        frmManagerSettings.TopMost = False
50:
        On Error Resume Next
60:
        objFolder = funcPickOutlookFolderRDO(frmManagerSettings, False)
70:
        Err.Clear()
80:
        frmManagerSettings.TopMost = True
90:
        On Error GoTo L0
100:
        If Not objFolder Is Nothing Then
110:
            If objFolder.DefaultItemType = Outlook.OlItemType.olTaskItem Then
120:
                txtRepositoryTaskPublicFolder.Text = objFolder.FolderPath
130:
                GoTo Proceed
            Else
140:
                MsgResult = MsgBox("'" & objFolder.Name & "' is not a task folder! Do you want to pick another folder?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Personal TimeSheet Manager Process")
150:
                If MsgResult = MsgBoxResult.Yes Then
160:
                    GoTo TryAgain
                Else
170:
                    GoTo Proceed
                End If
180:
            End If
190:
        End If

Proceed:

200:
        objFolder = Nothing

210:
        Exit Sub
L0:
220:
        subGlobalErrorHandler(Err, Erl, "ReportingOptions.cmdRepositoryTaskPublicFolder.Click", "")

    End Sub

    Private Sub txtMinimumPostingWorkTime_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinimumPostingWorkTime.KeyPress
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    Private Sub txtWorkingHoursMonth_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        AllowOnlyNumericInTextBox(e.KeyChar)
    End Sub

    ''' <summary>
    ''' Any error escaping subGetSettings is ignored so the control still loads. ucMySettings_Load
    ''' also handles MyBase.Load and calls subGetSettings again.
    ''' </summary>
    Private Sub ucReportingOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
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
    ''' Enables the appointment folder path and its picker button only while copying is checked.
    ''' subGetSettings also calls it after loading, because the checkbox event may not fire.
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
    ''' Enables the task folder path and its picker button only while copying reported tasks is
    ''' checked.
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

    ''' <summary>
    ''' Converts the value cell of one grid row into a typed value, chosen by the cell type of
    ''' column 1, and returns Nothing when the row's name cell is blank. Currency text that does not
    ''' parse gives 0 as a Double. Date text gives a Date, or Nothing when blank. A checkbox gives 1
    ''' or 0. Number and all other cell types give the raw text.
    ''' </summary>
    Private Function UpdateCustomFieldValueToOutlookItem(ByVal row As Integer) As Object

10:
        On Error GoTo L0

        Dim vUsedValue As Object = Nothing
20:
        Dim strFieldValue As String = ""
30:
        Dim strCustomDate As String = ""
        Dim varCustom As Double
50:
        Dim datCustom As Date = #12:00:00 AM#
        Dim Temp As Boolean
        Dim strReminder As String

80:
        With FPS.ActiveSheet

90:
            strFieldValue = .GetText(row, 0)

100:
            If Trim(strFieldValue) <> "" Then

110:
                If TypeOf .Cells.Item(row, 1).CellType Is FarPoint.Win.Spread.CellType.CurrencyCellType Then

120:
                    On Error Resume Next
130:
                    varCustom = CDbl(.GetText(row, 1))
140:
                    If Err.Number <> 0 Then
150:
                        varCustom = 0
160:
                    End If
170:
                    Err.Clear()
180:
                    On Error GoTo L0

190:
                    vUsedValue = varCustom

200:
                ElseIf TypeOf .Cells.Item(row, 1).CellType Is FarPoint.Win.Spread.CellType.DateTimeCellType Then

210:
                    strCustomDate = Trim(.GetText(row, 1))

220:
                    If strCustomDate <> "" Then
230:
                        datCustom = CDate(fNZ(.GetText(row, 1), VariantType.Date, False))
240:
                        vUsedValue = datCustom
250:
                    End If

260:
                ElseIf TypeOf .Cells.Item(row, 1).CellType Is FarPoint.Win.Spread.CellType.CheckBoxCellType Then

270:
                    On Error Resume Next
280:
                    Temp = CBool(.GetText(row, 1))
290:
                    If Err.Number <> 0 Then
                        Temp = False
                    End If
300:
                    ' CInt(True) is -1, so Math.Abs turns a checked box into 1. For example, the
                    ' text "True" gives 1, while "False" or unparseable text gives 0.
                    vUsedValue = Math.Abs(CInt(Temp))

310:
                ElseIf TypeOf .Cells.Item(row, 1).CellType Is FarPoint.Win.Spread.CellType.NumberCellType Then

320:
                    strReminder = .GetText(row, 1)
330:
                    vUsedValue = strReminder

340:
                Else

350:
                    strReminder = .GetText(row, 1)
360:
                    vUsedValue = strReminder

370:
                End If

380:
            End If

390:
        End With

400:
        UpdateCustomFieldValueToOutlookItem = vUsedValue
410:
        Exit Function
L0:
420:
        subGlobalErrorHandler(Err, Erl, "frmFields.UpdateCustomFieldValueToOutlookItem", "")
    End Function

    ''' <summary>
    ''' Builds the default-values grid with one row per custom list, followed by one row per custom
    ''' field, in dictionary order. Column 0 holds the locked name, shown in red when mandatory.
    ''' Column 1 holds an editor matching the type, prefilled from DefaultValuesCustomFields. With
    ''' no lists or fields, the grid is hidden and picNoCF is shown instead.
    ''' </summary>
    Private Sub setupCustomFields()

10:
        On Error GoTo L0
20:
        Dim blnNoCF As Boolean = True
30:
        Dim strReminder As String = ""
        Dim datReminder As Date
50:
        Dim intTotalCF As Integer = 0
60:
        Dim lngCounter As Long = 0
70:
        ' Counts both collections together. For example, 0 lists and 0 fields give 0, and the
        ' placeholder is shown.
        intTotalCF = objMySettings.objCustomFields.dicList.Count + objMySettings.objCustomLists.DicList.Count
80:
        If intTotalCF > 0 Then
90:
            blnNoCF = False
100:
        End If

110:
        If blnNoCF Then
120:
            picNoCF.Visible = True
130:
            FPS.Visible = False
140:
        Else
150:
            picNoCF.Visible = False
160:
            FPS.Visible = True
170:
            With FPS.ActiveSheet
                'Make the background transparent
180:
                .GrayAreaBackColor = Color.Transparent
190:
                .LockBackColor = SystemColors.ButtonFace
200:
                .ColumnCount = 2

210:
                ' Leaves room for the rows before they are filled. The count is trimmed to the
                ' filled rows once both loops finish.
                .RowCount = 500

220:
                .RowHeaderVisible = False
230:
                .ColumnHeaderVisible = False
240:
                .ColumnHeader.Cells.Item(0, 0).Text = CONST_NAME
250:
                .ColumnHeader.Cells.Item(0, 1).Text = CONST_VALUE

260:
                .RowHeader.Visible = False
270:
                .ColumnHeader.Visible = False

280:
                .Columns.Item(0).BackColor = Color.Transparent
290:
                FPS.BorderStyle = BorderStyle.None

300:
                Dim objCustomList As cCustomList
                Dim objCustomField As cCustomField

310:
                For Each objCustomList In objMySettings.objCustomLists.DicList.Values

320:
                    .SetText(lngCounter, 0, objCustomList.Name)
330:
                    If objCustomList.Mandatory Then
340:
                        .Cells.Item(lngCounter, 0).ForeColor = Color.Red
350:
                    End If
360:
                    .Cells.Item(lngCounter, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right

370:
                    ' Each list row gets its own combo cell, whose drop-down is a ListBox filled
                    ' with that list's values.
                    Dim objCellType As New FarPoint.Win.Spread.CellType.ComboBoxCellType
380:
                    .Cells.Item(lngCounter, 1).CellType = objCellType

                    'Prefill the combo list
390:
                    Dim lstValues As New ListBox
400:
                    objCustomList.objValues.ToListBox(lstValues)
410:
                    lstValues.BackColor = Color.Beige
420:
                    lstValues.BorderStyle = BorderStyle.Fixed3D
430:
                    lstValues.ForeColor = Color.Red
440:
                    lstValues.ItemHeight = 30
450:
                    objCellType.ListControl = lstValues

460:
                    ' Defaults are looked up by list or field name, so renaming a list or field
                    ' leaves its stored default unmatched.
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomList.Name) Then
470:
                        strReminder = objMySettings.DefaultValuesCustomFields.GetValue(objCustomList.Name, VariantType.String)
480:
                        .SetText(lngCounter, 1, strReminder)
490:
                    End If

500:
                    lngCounter = lngCounter + 1
510:
                Next

540:
                For Each objCustomField In objMySettings.objCustomFields.dicList.Values
550:
                    .SetText(lngCounter, 0, objCustomField.Name)
560:
                    If objCustomField.Mandatory Then
570:
                        .Cells.Item(lngCounter, 0).ForeColor = Color.Red
580:
                    End If
590:
                    .Cells.Item(lngCounter, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
600:
                    ' GetCellTypeFromCustomField picks the editor from the field type. For "Note",
                    ' the result is treated as a RichTextCellType below.
                    Dim objFieldCellType As Object = GetCellTypeFromCustomField(objCustomField.Type)
610:
                    .Cells.Item(lngCounter, 1).CellType = objFieldCellType
620:
                    If objCustomField.Type = "Note" Then
630:
                        Dim rtfCellType As FarPoint.Win.Spread.CellType.RichTextCellType = objFieldCellType
640:
                        .SetRowHeight(lngCounter, 100)
650:
                        rtfCellType.MaxLength = 32000
660:
                        rtfCellType.Multiline = True
670:
                        rtfCellType.ScrollBars = RichTextBoxScrollBars.Vertical
680:
                        rtfCellType.ShowSubEditor()
690:
                    ElseIf objCustomField.Type = "Currency" Or objCustomField.Type = "Numeric" Then
700:
                        .Cells.Item(lngCounter, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
710:
                    End If

720:
                    If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(objCustomField.Name) Then
730:
                        ' A Date/Time default is read as a Date only when its stored text is not
                        ' empty, so an empty value leaves the cell blank.
                        If objCustomField.Type = "Date/Time" Then
740:
                            strReminder = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
750:
                            If strReminder Is Nothing = False Then
760:
                                If strReminder <> "" Then

770:
                                    datReminder = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.Date)
780:
                                    .SetText(lngCounter, 1, datReminder)
790:
                                End If
800:
                            End If
810:
                        ElseIf objCustomField.Type = "Numeric" Then
820:
                            strReminder = Trim(objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String))
830:
                            ' Stored text that is not numeric is shown as "0". For example, " 12 "
                            ' is trimmed to "12", while "abc" shows "0".
                            If IsNumeric(strReminder) Then
840:
                                .SetText(lngCounter, 1, strReminder)
850:
                            Else
860:
                                .SetText(lngCounter, 1, "0")
870:
                            End If

880:
                        ElseIf objCustomField.Type = "Yes/No" Then
890:
                            strReminder = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
900:
                            ' An empty stored value is written as empty text, and any other value
                            ' is written as stored; for example, "1" stays "1".
                            If strReminder = "" Then
910:
                                If IsNumeric(strReminder) Then
920:
                                    .SetText(lngCounter, 1, CInt(strReminder))
930:
                                Else
940:
                                    .SetText(lngCounter, 1, strReminder)
950:
                                End If
960:
                            Else
970:
                                .SetText(lngCounter, 1, strReminder)
980:
                            End If
990:
                        Else
1000:
                            strReminder = objMySettings.DefaultValuesCustomFields.GetValue(objCustomField.Name, VariantType.String)
1010:
                            ' Note cells receive their text through the cell's Text property,
                            ' while other types use SetText.
                            If objCustomField.Type = "Note" Then
1020:
                                .Cells.Item(lngCounter, 1).Text = strReminder
1030:
                            Else
1040:
                                .SetText(lngCounter, 1, strReminder)
1050:
                            End If
1060:
                        End If
1070:
                    End If
1080:
                    lngCounter = lngCounter + 1
1090:
                Next

1100:
                ' Trims the 500 rows down to the filled ones; for example, 3 lists and 4 fields
                ' leave 7 rows.
                .RowCount = .NonEmptyRowCount

1110:
                If .RowCount > 0 Then
1120:
                    ' LockCells takes both columns before both rows, so this locks column 0 from
                    ' row 0 to the last row, without changing the background.
                    LockCells(0, 0, 0, .RowCount - 1, True, False)
1130:
                End If
            End With

            'Items column width
1140:
            ' Stored widths are applied under Resume Next so that an unreadable value cannot stop
            ' the setup.
            On Error Resume Next
1150:
            FPS.ActiveSheet.Columns(0).Width = objUISettings.DefaultValues_CustomField_Name
1160:
            FPS.ActiveSheet.Columns(1).Width = objUISettings.DefaultValues_Value

1170:
            Err.Clear()
1180:
            On Error GoTo L0

1190:
            ' Minimum widths apply: a stored name width of 120 becomes 175, and a value width of
            ' 150 becomes 200.
            If objUISettings.DefaultValues_CustomField_Name < 175 Then
1200:
                FPS.ActiveSheet.Columns(0).Width = 175
1210:
            End If

1220:
            If objUISettings.DefaultValues_Value < 200 Then
1230:
                FPS.ActiveSheet.Columns(1).Width = 200
1240:
            End If

        End If


1260:
        Exit Sub
L0:
1270:
        subGlobalErrorHandler(Err, Erl, "CaseForm.setupCustomFields", "")
    End Sub

    ''' <summary>
    ''' Records the two grid column widths into objUISettings and saves them, so setupCustomFields
    ''' can restore them next time. Widths are recorded only when the grid has rows. objUISettings
    ''' is Nothing until subGetSettings has run, and in that case nothing is saved.
    ''' </summary>
    Private Sub SaveUISettings()

10:
        On Error GoTo L0

        'Save UI Settings
20:
        If objUISettings Is Nothing = False Then
30:
            Dim objTemp As cUISettings = objUISettings
40:
            If FPS.ActiveSheet.RowCount > 0 Then
50:
                objTemp.DefaultValues_CustomField_Name = FPS.ActiveSheet.Columns.Item(0).Width
60:
                objTemp.DefaultValues_Value = FPS.ActiveSheet.Columns.Item(1).Width
70:
            End If
80:
            objTemp.saveDefaultValuesUIValues()
90:
            objTemp = Nothing
        End If

100:
        Exit Sub
L0:
110:
        subGlobalErrorHandler(Err, Erl, "CaseForm.SaveUISettings", "")
    End Sub


    ''' <summary>
    ''' Sets the Locked flag on the cell range from (Row, Col) to (row2, col2) and paints the range
    ''' AliceBlue unless blnBgColor is False. Both column arguments come before both row arguments.
    ''' </summary>
    Public Sub LockCells(ByVal Col As Long, ByVal col2 As Long, ByVal Row As Long, ByVal row2 As Long, ByVal celllock As Boolean, Optional ByVal blnBgColor As Boolean = True)
10:
        On Error GoTo L0
20:
        FPS.ActiveSheet.Cells.Item(Row, Col, row2, col2).Locked = celllock
30:
        If blnBgColor = True Then
40:
            FPS.ActiveSheet.Cells.Item(Row, Col, row2, col2).BackColor = Color.AliceBlue
50:
        End If

60:
        Exit Sub
L0:
70:
        subGlobalErrorHandler(Err, Erl, "fNewIssue.LockCells", "")
    End Sub

    ''' <summary>
    ''' Refills the activity combo from the selected project's task list, passing the current
    ''' activity text as the preferred selection. An empty or unknown project leaves the activity
    ''' list unchanged.
    ''' </summary>
    Private Sub cboDefaultValueForProject_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDefaultValueForProject.SelectedIndexChanged

10:
        On Error GoTo L0

20:
        Dim strSelected As String
        Dim objTaskCollection As cTasksPerProject

40:
        strSelected = cboDefaultValueForProject.Text

50:
        If strSelected <> "" Then

60:
            If objMySettings.MyProjectsTasks.dicList.ContainsKey(strSelected) = True Then

70:
                objTaskCollection = objMySettings.MyProjectsTasks.dicList.Item(strSelected)
80:
                objTaskCollection.PopulateComboList(cboDefaultValueForActivity, cboDefaultValueForActivity.Text, False)
90:
                objTaskCollection = Nothing

100:
            End If

110:
        End If

120:
        Exit Sub
L0:
130:
        subGlobalErrorHandler(Err, Erl, "MySettings.cboDefaultValueForProject.Click", "")
    End Sub

    ''' <summary>
    ''' Also handles MyBase.Load, so subGetSettings runs a second time on load, this time without
    ''' the error suppression used in ucReportingOptions_Load.
    ''' </summary>
    Private Sub ucMySettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        subGetSettings()
    End Sub


    ''' <summary>
    ''' The default project and activity can be edited only while this option is checked.
    ''' subGetSettings calls this handler with Nothing arguments to apply the loaded state.
    ''' </summary>
    Private Sub chkEnableDefaultValueForProjectTask_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDefaultValueForProjectTask.CheckedChanged
        cboDefaultValueForProject.Enabled = chkEnableDefaultValueForProjectTask.Checked
        cboDefaultValueForActivity.Enabled = chkEnableDefaultValueForProjectTask.Checked
    End Sub
    ''' <summary>
    ''' The grid accepts input only while custom-field defaults are enabled; SaveGlobalSettings sets
    ''' the same state before reading the grid.
    ''' </summary>
    Private Sub chkEnableDefaultValuesCustomFields_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableDefaultValuesCustomFields.CheckedChanged
        FPS.Enabled = chkEnableDefaultValuesCustomFields.Checked
    End Sub
#End Region

End Class
