' Edits the team's service level agreements: a four-column grid of SLA rows (name, priority,
' response time, due time), the helpdesk service days and hours, and the supervisors who get
' breach notifications. The form's Load event runs subSetCaptions, which builds the headers,
' column widths, supervisor picker and day lists. It then runs subGetSettings, which copies the
' current values from mVariables.objTeamSettings into the controls and turns grid columns 1 to 3
' into drop-down cells. subSaveSettings checks the inputs, writes the grid and controls back into
' objTeamSettings, stores them and may push the choice lists. Grid column widths are read from
' objUISettings on load and written back when the form closes.
Imports PeldeNor.TeamIssueTrackerHelper

Public Class frmManagerSLA
    Private intSelectedColumn As Long


    ''' <summary>
    ''' Creates a new cUISettings in mVariables.objUISettings, replacing any earlier one, and
    ''' restores stored column widths before any data arrives. The day combos are filled Sunday
    ''' first, so index 0 is Sunday and 6 is Saturday, and saved day indexes rely on that order.
    ''' Items are appended without clearing, so a second call would list every day twice. Monday to
    ''' Saturday is only a default, because subGetSettings overwrites both indexes.
    ''' </summary>
    Public Sub subSetCaptions()
10:
        ' Erl in the handler reports the last numeric label reached, which is why each statement
        ' carries one.
        On Error GoTo PROC_ERR

20:     mVariables.objUISettings = New cUISettings
30:     With FPS.ActiveSheet
40:         .ColumnCount = 4
50:         .ColumnHeader.Cells(0, 0).Text = "SLA"
60:         .ColumnHeader.Cells(0, 1).Text = mLanguages.LANG_PRIORITY
70:         .ColumnHeader.Cells(0, 2).Text = mLanguages.LANG_RESPONSE_TIME
80:         .ColumnHeader.Cells(0, 3).Text = mLanguages.LANG_DUE_TIME

90:         mVariables.objUISettings.ReadSLAListValues()

100:        .Columns(0).Width = mVariables.objUISettings.SLA_Col_Name
110:        .Columns(1).Width = mVariables.objUISettings.SLA_Col_Priority
120:        .Columns(2).Width = mVariables.objUISettings.SLA_Col_Response
130:        .Columns(3).Width = mVariables.objUISettings.SLA_Col_Due
140:     End With
150:     If mVariables.objTeamSettings.dicTechnicians.dicList.Count > 0 Then
160:         mVariables.objTeamSettings.dicTechnicians.PopulateComboList(cboSelectSupervisor, False)
170:     End If

180:     With cmbStartDay
190:         .Items.Add(mLanguages.LANG_SUNDAY)
200:         .Items.Add(mLanguages.LANG_MONDAY)
210:         .Items.Add(mLanguages.LANG_TUESDAY)
220:         .Items.Add(mLanguages.LANG_WEDNESDAY)
230:         .Items.Add(mLanguages.LANG_THURSDAY)
240:         .Items.Add(mLanguages.LANG_FRIDAY)
250:         .Items.Add(mLanguages.LANG_SATURDAY)
260:     End With
270:     With cmbEndDay
280:         .Items.Add(mLanguages.LANG_SUNDAY)
290:         .Items.Add(mLanguages.LANG_MONDAY)
300:         .Items.Add(mLanguages.LANG_TUESDAY)
310:         .Items.Add(mLanguages.LANG_WEDNESDAY)
320:         .Items.Add(mLanguages.LANG_THURSDAY)
330:         .Items.Add(mLanguages.LANG_FRIDAY)
340:         .Items.Add(mLanguages.LANG_SATURDAY)
350:     End With
360:     cmbStartDay.SelectedIndex = 1
370:     cmbEndDay.SelectedIndex = 6
380:     lblStartDay.Text = mLanguages.LANG_FROM
390:     lblEndDay.Text = mLanguages.LANG_TO
400:     lblHelpdeskServiceHours.Text = mLanguages.LANG_HELPDESK_SERVICE_HOURS
410:     lblServiceHours.Text = mLanguages.LANG_HELPDESK_HOURS
420:     FPS.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
430:     tabSLA.Text = mLanguages.LANG_SERVICE_LEVEL
440:     tabSupervisors.Text = mLanguages.LANG_SUPERVISORS
450:     lblDefineSupervisors.Text = mLanguages.LANG_SUPERVISORS_BREACH_NOTIFICATIONS
460:     optSupervisorsSpecific.Text = mLanguages.LANG_USE_SUPERVISORS_SPECIFIC_EACH_TECH
470:     lblSelectSupervisor.Text = mLanguages.LANG_SELECT_A_SUPERVISOR
480:     lblSupervisorsList.Text = mLanguages.LANG_SUPERVISORS_LIST
490:     optSupervisorsCommon.Text = mLanguages.LANG_USE_COMMON_SUPERVISORS

' Normal completion falls through to here, so the handler below runs only after an error.
PROC_EXIT:
500:     Exit Sub

' Nothing resumes after the report. For example, a failure in ReadSLAListValues leaves the widths
' at their designer values and both day combos empty.
PROC_ERR:
510:     subGlobalErrorHandler(Err, Erl, "fManagerSLA.Initialize", "")
End Sub

''' <summary>
''' The hour pickers can be edited only while the hours restriction is on. subGetSettings repeats
''' this after loading, because setting Checked to the value it already has does not raise this
''' event.
''' </summary>
Private Sub chkBusinessHoursOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkBusinessHoursOnly.CheckedChanged
    dtpHoursStart.Enabled = chkBusinessHoursOnly.Checked
    dtpHoursEnd.Enabled = chkBusinessHoursOnly.Checked
End Sub

''' <summary>
''' Copies the grid's current column widths into objUISettings and stores them. It depends on the
''' objUISettings instance created by subSetCaptions. Math.Round rounds a midpoint to the even
''' neighbour, so a width of 80.5 is saved as 80 and 81.5 as 82.
''' </summary>
Public Sub SaveUISettings()
10:     On Error GoTo PROC_ERR

20:     With mVariables.objUISettings
30:         .SLA_Col_Name = Math.Round(FPS.ActiveSheet.Columns(0).Width)
40:         .SLA_Col_Priority = Math.Round(FPS.ActiveSheet.Columns(1).Width)
50:         .SLA_Col_Response = Math.Round(FPS.ActiveSheet.Columns(2).Width)
            ' This statement has no numeric label, so an error here is reported with Erl of the
            ' statement above it.
            .SLA_Col_Due = Math.Round(FPS.ActiveSheet.Columns(3).Width)
60:         .SaveSLAListvalues()
70:     End With

PROC_EXIT:
80:     Exit Sub

' Errors are reported under the name SaveUISettings and the stored widths stay as they were if
' saving fails.
PROC_ERR:
90:     subGlobalErrorHandler(Err, Erl, "fManagerSLA.SaveUISettings", "")
End Sub

''' <summary>
''' Supervisors are stored as one "/"-separated string, split by cSingleList.FromString and listed
''' in the order stored. The integer flag for business hours becomes the check state through
''' conversion, so any nonzero value checks the box. A supervisors option of 0 selects
''' per-technician supervisors and any other value selects the common list. SetArray runs only when
''' SLAs exist. The combo cell types are assigned after the data is loaded, and the response and due
''' lists offer the same entries, led by a blank one so a time can be left unset. Every column is
''' then made sortable by header click.
''' </summary>
Sub subGetSettings()
10:     On Error GoTo PROC_ERR

20:     ''----------------------------------------------------------------
30:     ''Purpose    : In SLAs tab, in the spread, set the following properties for the 'priority' column
40:     ''           : i. Use combo boxes
50:     ''           : ii.Populate 'Priority' column with drop down list of low, normal, high
60:
70:     ''----------------------------------------------------------------
80:     Me.lstSupervisors.Items.Clear()

90:     Dim strContents As String = Trim(mVariables.objTeamSettings.strSLASupervisors)
100:    If strContents <> "" Then
110:        Dim objCList As New cSingleList
120:        objCList.FromString(strContents, "/")
130:        subAddToComboOrList(lstSupervisors, objCList.dicList, True)
140:    End If

150:    cmbStartDay.SelectedIndex = mVariables.objTeamSettings.intDayServiceStart
160:    cmbEndDay.SelectedIndex = mVariables.objTeamSettings.intDayServiceEnd
170:    chkBusinessHoursOnly.Checked = mVariables.objTeamSettings.intServiceHoursEnabled
180:    dtpHoursStart.Text = mVariables.objTeamSettings.strServiceHourStart
190:    dtpHoursEnd.Text = mVariables.objTeamSettings.strServiceHourEnd
200:    If mVariables.objTeamSettings.intSupervisorsOptionToUse = 0 Then
210:        optSupervisorsSpecific.Checked = True
220:    Else
230:        optSupervisorsCommon.Checked = True
240:    End If
250:    dtpHoursStart.Enabled = chkBusinessHoursOnly.Checked
260:    dtpHoursEnd.Enabled = chkBusinessHoursOnly.Checked

270:    FPS.ButtonDrawMode = FarPoint.Win.Spread.ButtonDrawModes.CurrentRow
280:    If (mVariables.objTeamSettings.SLAs.dicList.Count > 0) Then
290:        FPS.ActiveSheet.SetArray(0, 0, mVariables.objTeamSettings.SLAs.ToArray())
300:    End If

310:    With FPS.ActiveSheet
320:        Dim intCombo As New FarPoint.Win.Spread.CellType.ComboBoxCellType
330:        .Columns(1).CellType = intCombo
340:        Dim objListBox As New ListBox
350:        objListBox.Items.Add("Low")
360:        objListBox.Items.Add("Normal")
370:        objListBox.Items.Add("High")
380:        objListBox.BackColor = Color.Beige
390:        objListBox.BorderStyle = BorderStyle.Fixed3D
400:        objListBox.ForeColor = Color.Red
410:        objListBox.ItemHeight = 30
420:        intCombo.ListControl = objListBox

430:        Dim intComboResponse As New FarPoint.Win.Spread.CellType.ComboBoxCellType
440:        .Columns(2).CellType = intComboResponse
450:        Dim objListBoxResponse As New ListBox
460:        objListBoxResponse.Items.Add("")
470:        objListBoxResponse.Items.Add("10-mins")
480:        objListBoxResponse.Items.Add("15-mins")
490:        objListBoxResponse.Items.Add("20-mins")
500:        objListBoxResponse.Items.Add("25-mins")
510:        objListBoxResponse.Items.Add("30-mins")
520:        objListBoxResponse.Items.Add("35-mins")
530:        objListBoxResponse.Items.Add("40-mins")
540:        objListBoxResponse.Items.Add("45-mins")
550:        objListBoxResponse.Items.Add("50-mins")
560:        objListBoxResponse.Items.Add("55-mins")
570:        objListBoxResponse.Items.Add("1-hr")
580:        objListBoxResponse.Items.Add("2-hrs")
590:        objListBoxResponse.Items.Add("3-hrs")
600:        objListBoxResponse.Items.Add("4-hrs")
610:        objListBoxResponse.Items.Add("5-hrs")
620:        objListBoxResponse.Items.Add("6-hrs")
630:        objListBoxResponse.Items.Add("7-hrs")
640:        objListBoxResponse.Items.Add("8-hrs")
650:        objListBoxResponse.Items.Add("9-hrs")
660:        objListBoxResponse.Items.Add("10-hrs")
670:        objListBoxResponse.Items.Add("11-hrs")
680:        objListBoxResponse.Items.Add("12-hrs")
690:        objListBoxResponse.Items.Add("15-hrs")
700:        objListBoxResponse.Items.Add("20-hrs")
710:        objListBoxResponse.Items.Add("1-day")
720:        objListBoxResponse.Items.Add("2-days")
730:        objListBoxResponse.Items.Add("3-days")
740:        objListBoxResponse.Items.Add("4-days")
750:        objListBoxResponse.Items.Add("5-days")
760:        objListBoxResponse.Items.Add("6-days")
770:        objListBoxResponse.Items.Add("1-week")
780:        objListBoxResponse.Items.Add("8-days")
790:        objListBoxResponse.Items.Add("9-days")
800:        objListBoxResponse.Items.Add("10-days")
810:        objListBoxResponse.Items.Add("11-days")
820:        objListBoxResponse.Items.Add("12-days")
830:        objListBoxResponse.Items.Add("13-days")
840:        objListBoxResponse.Items.Add("2-weeks")
850:        objListBoxResponse.Items.Add("3-weeks")
860:        objListBoxResponse.Items.Add("1-month")
870:        objListBoxResponse.BackColor = Color.Beige
880:        objListBoxResponse.BorderStyle = BorderStyle.Fixed3D
890:        objListBoxResponse.ForeColor = Color.Red
900:        objListBoxResponse.ItemHeight = 30
910:        intComboResponse.ListControl = objListBoxResponse


920:        Dim intComboDue As New FarPoint.Win.Spread.CellType.ComboBoxCellType
930:        .Columns(3).CellType = intComboDue
940:        Dim objListBoxDue As New ListBox
950:        objListBoxDue.Items.Add("")
960:        objListBoxDue.Items.Add("10-mins")
970:        objListBoxDue.Items.Add("15-mins")
980:        objListBoxDue.Items.Add("20-mins")
990:        objListBoxDue.Items.Add("25-mins")
1000:       objListBoxDue.Items.Add("30-mins")
1010:       objListBoxDue.Items.Add("35-mins")
1020:       objListBoxDue.Items.Add("40-mins")
1030:       objListBoxDue.Items.Add("45-mins")
1040:       objListBoxDue.Items.Add("50-mins")
1050:       objListBoxDue.Items.Add("55-mins")
1060:       objListBoxDue.Items.Add("1-hr")
1070:       objListBoxDue.Items.Add("2-hrs")
1080:       objListBoxDue.Items.Add("3-hrs")
1090:       objListBoxDue.Items.Add("4-hrs")
1100:       objListBoxDue.Items.Add("5-hrs")
1110:       objListBoxDue.Items.Add("6-hrs")
1120:       objListBoxDue.Items.Add("7-hrs")
1130:       objListBoxDue.Items.Add("8-hrs")
1140:       objListBoxDue.Items.Add("9-hrs")
1150:       objListBoxDue.Items.Add("10-hrs")
1160:       objListBoxDue.Items.Add("11-hrs")
1170:       objListBoxDue.Items.Add("12-hrs")
1180:       objListBoxDue.Items.Add("15-hrs")
1190:       objListBoxDue.Items.Add("20-hrs")
1200:       objListBoxDue.Items.Add("1-day")
1210:       objListBoxDue.Items.Add("2-days")
1220:       objListBoxDue.Items.Add("3-days")
1230:       objListBoxDue.Items.Add("4-days")
1240:       objListBoxDue.Items.Add("5-days")
1250:       objListBoxDue.Items.Add("6-days")
1260:       objListBoxDue.Items.Add("1-week")
1270:       objListBoxDue.Items.Add("8-days")
1280:       objListBoxDue.Items.Add("9-days")
1290:       objListBoxDue.Items.Add("10-days")
1300:       objListBoxDue.Items.Add("11-days")
1310:       objListBoxDue.Items.Add("12-days")
1320:       objListBoxDue.Items.Add("13-days")
1330:       objListBoxDue.Items.Add("2-weeks")
1340:       objListBoxDue.Items.Add("3-weeks")
1350:       objListBoxDue.Items.Add("1-month")
1360:       objListBoxDue.BackColor = Color.Beige
1370:       objListBoxDue.BorderStyle = BorderStyle.Fixed3D
1380:       objListBoxDue.ForeColor = Color.Red
1390:       objListBoxDue.ItemHeight = 30
1400:       intComboDue.ListControl = objListBoxDue
1410:   End With

1420:   FPS.EditMode = True

1430:   Dim intCol As Integer
1440:   For intCol = 0 To FPS.Sheets(0).ColumnCount - 1
1670:       FPS.Sheets(0).Columns(intCol).AllowAutoSort = True
1680:   Next

' Normal exit; the SLA rows and drop-down cells are in place.
PROC_EXIT:
1690:   Exit Sub

' An error here stops the load at the failing statement, so later steps such as the drop-down cell
' types may not be applied.
PROC_ERR:
1700:   subGlobalErrorHandler(Err, Erl, "fManagerSLA.LoadSettings", "")
End Sub

''' <summary>
''' Returns True unless validation fails, and on failure puts the reason in lblWarning so the form
''' can stay open. The start day index must be strictly below the end index. With Sunday as 0, a
''' single-day week (3 to 3) or Saturday to Sunday (6 to 0) is rejected. Once validation passes, the
''' grid's non-empty rows are read as four columns from row 0 into the SLA list, and the day, hour
''' and supervisor controls are copied into objTeamSettings and stored. An AutoUpdate flag of 0
''' pushes the choice lists without asking, 1 asks first and any other value skips the push.
''' </summary>
Function subSaveSettings() As Boolean
10:
20:     On Error GoTo PROC_ERR
30:     subSaveSettings = True
40:     If cmbStartDay.SelectedIndex >= cmbEndDay.SelectedIndex Then
50:         subSendMessage(mLanguages.LANG_START_DAY_BEFORE_END_DATE)
60:         lblWarning.Text = mLanguages.LANG_START_DAY_BEFORE_END_DATE
70:         subSaveSettings = False
80:         Exit Function
90:     End If
100:    If chkBusinessHoursOnly.Checked Then
110:        If DateDiff(DateInterval.Minute, dtpHoursStart.Value, dtpHoursEnd.Value) <= 0 Then
120:            subSendMessage(mLanguages.LANG_START_HOUR_BEFORE_END_HOUR)
130:            lblWarning.Text = mLanguages.LANG_START_HOUR_BEFORE_END_HOUR
140:            subSaveSettings = False
                ' Example: 09:00 to 17:30 gives 510 minutes and passes, while 18:00 to 08:00 gives
                ' a negative difference and stops here. Equal times give 0 and are also rejected.
                Exit Function
150:        End If
160:    End If
170:    FPS.ActiveSheet.SetActiveCell(FPS.ActiveSheet.NonEmptyRowCount + 1, 0)
180:    Dim vntArray(,)
190:    If FPS.ActiveSheet.NonEmptyRowCount > 0 Then
200:        ReDim Preserve vntArray(FPS.ActiveSheet.NonEmptyRowCount, 3)
210:    Else
220:        ReDim Preserve vntArray(0, 3)
230:    End If
240:    vntArray = FPS.ActiveSheet.GetArray(0, 0, FPS.ActiveSheet.NonEmptyRowCount, 4)
250:    mVariables.objTeamSettings.SLAs.FromArray(vntArray)
260:    With mVariables.objTeamSettings
270:        .strSLASupervisors = GetSupervisorsString()
280:        .intServiceHoursEnabled = chkBusinessHoursOnly.Checked
290:        .intDayServiceStart = cmbStartDay.SelectedIndex
300:        .intDayServiceEnd = cmbEndDay.SelectedIndex
310:        .strServiceHourStart = dtpHoursStart.Text
320:        .strServiceHourEnd = dtpHoursEnd.Text
330:    End With
340:    If optSupervisorsSpecific.Checked Then
350:        mVariables.objTeamSettings.intSupervisorsOptionToUse = 0
360:    Else
370:        mVariables.objTeamSettings.intSupervisorsOptionToUse = 1
380:    End If
390:    mVariables.objTeamSettings.SaveOtherSettingsToSharePointItem()
400:    mVariables.objTeamSettings.SaveGlobalSettings(9)
410:    If mVariables.objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 0 Then
420:        mVariables.objTeamSettings.UpdateChoiceListsToSharePoint(False, False, False, True)
430:    ElseIf mVariables.objTeamSettings.intProblemDropDownAutoUpdateChoiceFields = 1 Then
440:        If MsgBox(mLanguages.LANG_UPDATE_SLA_LIST_TO_SP_CONFIRMATION, MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Team Issue Tracker Admin Process") = vbYes Then
450:            mVariables.objTeamSettings.UpdateChoiceListsToSharePoint(False, False, False, True)
460:        End If
470:    End If
' Reached after a successful save, with the return value still True.
PROC_EXIT:
480:     Exit Function

' Errors are reported under the name SaveSettings, and objTeamSettings keeps whatever fields were
' assigned before the failure.
PROC_ERR:
490:     subGlobalErrorHandler(Err, Erl, "fManagerSLA.SaveSettings", "")
End Function

''' <summary>
''' Adds whatever the supervisor combo shows, whether picked or typed, provided it is not blank and
''' not already listed. Matching ignores case, so "abc" is not added when "ABC" is present.
''' </summary>
Private Sub cmdAddSupervisor_Click(sender As Object, e As EventArgs) Handles cmdAddSupervisor.Click
10:     '----------------------------------------------------------------
20:
30:     '----------------------------------------------------------------

40:     On Error GoTo PROC_ERR

50:     Dim strUser As String = cboSelectSupervisor.Text
60:     If strUser <> "" Then
70:         If IsSelectedSupervisorExists(strUser) = False Then
80:             lstSupervisors.Items.Add(strUser)
90:         End If
100:    End If

' Normal exit, whether or not a name was added.
PROC_EXIT:
110:    Exit Sub

PROC_ERR:
120:    subGlobalErrorHandler(Err, Erl, "fManagerSLA.cmdAddSupervisor.Click", "")
End Sub

''' <summary>
''' Compares upper-cased text item by item and stops at the first match. An empty list, or an error
''' during the scan, leaves the result False.
''' </summary>
Public Function IsSelectedSupervisorExists(strSupervisor As String) As Boolean
10:     '----------------------------------------------------------------
20:
30:     '----------------------------------------------------------------
40:     On Error GoTo PROC_ERR

50:     IsSelectedSupervisorExists = False
60:     If lstSupervisors.Items.Count > 0 Then
70:         Dim i As Integer
80:         For i = 0 To lstSupervisors.Items.Count - 1
90:             If UCase(strSupervisor) = UCase(lstSupervisors.Items(i)) Then
100:                IsSelectedSupervisorExists = True
110:                Exit For
120:            End If
130:        Next
140:    End If

PROC_EXIT:
150:    Exit Function

PROC_ERR:
160:    subGlobalErrorHandler(Err, Erl, "fManagerSLA.IsSelectedSuperExists", "")
End Function

''' <summary>
''' Joins the list items with "/" in list order, the inverse of the split in subGetSettings. For
''' example, items A, B and C give "A/B/C", and an empty list gives "". A name that itself contains
''' "/" comes back as two supervisors on the next load.
''' </summary>
Public Function GetSupervisorsString() As String
10:     '----------------------------------------------------------------
20:
30:     '----------------------------------------------------------------
40:     Dim strSlaSupervisors As String = ""
50:     Dim i As Integer = 0  'index for reading the supervisors
60:     On Error GoTo PROC_ERR

70:     GetSupervisorsString = ""
80:     If lstSupervisors.Items.Count > 0 Then
90:         For i = 0 To lstSupervisors.Items.Count - 1
100:            If strSlaSupervisors = "" Then
110:                strSlaSupervisors = lstSupervisors.Items(i)
120:            Else
130:                strSlaSupervisors = strSlaSupervisors & "/" & lstSupervisors.Items(i)
140:            End If
150:        Next
160:    End If

170:    GetSupervisorsString = strSlaSupervisors

' Normal exit with the joined string as the result.
PROC_EXIT:
180:    Exit Function

PROC_ERR:
190:    subGlobalErrorHandler(Err, Erl, "fManagerSLA.GetSupervisorsString", "")
End Function

''' <summary>
''' Runs on every close, whether through Save or Exit, so column widths are kept even when other
''' changes are discarded.
''' </summary>
Private Sub frmManagerSLA_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    SaveUISettings()
End Sub

''' <summary>
''' subSetCaptions must run before subGetSettings, because setting SelectedIndex on a day combo that
''' has no items yet raises an error. The supervisor labels are assigned again after both calls.
''' </summary>
Private Sub frmManagerSLA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     On Error GoTo PROC_ERR

20:     Me.TopMost = False

30:     subSetCaptions()
40:     subGetSettings()
50:     lblSupervisorsList.Text = mLanguages.LANG_SUPERVISORS_LIST
60:     lblSelectSupervisor.Text = mLanguages.LANG_SELECT_A_SUPERVISOR
70:     tb.Items("cmdSave").Text = "  " & mLanguages.LANG_SAVE & "  "
80:     tb.Items("cmdExit").Text = mLanguages.LANG_EXIT

90:     Me.Text = mLanguages.LANG_SERVICE_LEVEL_AGREEMENTS

PROC_EXIT:
100:    Exit Sub

' A failure in either call is reported under Load, and the form still opens with what was filled
' so far.
PROC_ERR:
110:    subGlobalErrorHandler(Err, Erl, "fManagerSLA.Load", "")
End Sub

''' <summary>
''' The form closes only when validation passes. Otherwise it stays open with the warning label
''' showing why.
''' </summary>
Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
    If subSaveSettings() = True Then
        subSendMessage(CStr(0))
        Me.Close()
    End If
End Sub

''' <summary>
''' Closes without saving; FormClosing still stores the column widths.
''' </summary>
Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
    Me.Close()
End Sub

''' <summary>
''' With no item selected, SelectedIndex is -1 and RemoveAt raises an error. Resume Next swallows
''' it, so the click then does nothing.
''' </summary>
Private Sub cmdRemoveSupervisor_Click(sender As Object, e As EventArgs) Handles cmdRemoveSupervisor.Click
10:     On Error Resume Next

20:     If lstSupervisors.Items.Count > 0 Then
30:         lstSupervisors.Items.RemoveAt(lstSupervisors.SelectedIndex)
40:     End If
50:     Err.Clear()
End Sub

''' <summary>
''' The two options act as a pair, so the common supervisor panel is usable only while the common
''' option is chosen.
''' </summary>
Private Sub optSupervisorsSpecific_CheckedChanged(sender As Object, e As EventArgs) Handles optSupervisorsSpecific.CheckedChanged
    panelSupervisorsCommon.Enabled = Not optSupervisorsSpecific.Checked
End Sub

''' <summary>
''' Forwards every released key; DeleteRows acts only on Delete, and any error is swallowed here.
''' </summary>
Private Sub fps_KeyUp(sender As Object, e As KeyEventArgs) Handles FPS.KeyUp
10:     On Error Resume Next
20:     DeleteRows(e.KeyCode, FPS)
30:     Err.Clear()
End Sub
''' <summary>
''' Removes every row covered by the first selection range, even when only some cells are selected.
''' For example, cells selected in rows 2 to 4 give RemoveRows(2, 3). Deleted rows are no longer
''' among the grid's non-empty rows, so they drop out of the SLA list at the next save.
''' </summary>
Private Sub DeleteRows(ByVal KeyCode As Integer, ByRef objSpread As FarPoint.Win.Spread.FpSpread)
10:     On Error GoTo PROC_ERR

20:     If KeyCode = Keys.Delete Then
30:         If objSpread.ActiveSheet Is Nothing Then Exit Sub

40:

50:             Dim selectedRows As FarPoint.Win.Spread.Model.CellRange = objSpread.ActiveSheet.GetSelection(0)
60:             If selectedRows Is Nothing Then Exit Sub

70:             Dim rowCount As Integer = selectedRows.RowCount
80:             If rowCount > 0 Then
90:                 objSpread.ActiveSheet.RemoveRows(selectedRows.Row, rowCount)
100:            End If

110:
120:    End If

PROC_EXIT:
130:    Exit Sub

' Errors are reported with the location name given here, and the grid keeps its rows.
PROC_ERR:
140:    subGlobalErrorHandler(Err, Erl, "fMainList.DeleteRows", "")

End Sub

End Class
