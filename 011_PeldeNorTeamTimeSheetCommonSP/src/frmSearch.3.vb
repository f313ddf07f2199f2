' Lets the search form keep its layout between sessions, build the SharePoint field list for a
' query, show result counts in the status strip and turn a named time period into a date range.
' SaveUISettings copies column widths, combo selections, sort, scope, item type and window
' geometry into objUISettings, then persists them for the current SearchMode; it runs from
' FormClosing. SelectedFields and GetTimePeriod both read form controls and blnAppointmentMode, so
' those must reflect the user's choice before either is called. UpdateSearchResults depends on
' intApproved and intDeclined having been counted while lvResult was filled.
Imports Microsoft.SharePoint.Client
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Data.SqlClient
Imports PeldeNor.Core.SP.clsAMT
Imports Microsoft.VisualBasic.CallType
Imports PeldeNor.Core.SP.CustomWorkflows

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------
    '-----------------------------------------------------
    '-----------------------------------------------------

    '=========================================================================
    '=========================================================================
    Private Sub SaveUISettings()
10:     On Error GoTo PROC_ERR

        ' Points at the shared objUISettings instance; some values below are written through this
        ' variable and some through objUISettings directly, and all are persisted together by
        ' SaveReportUIValues.
        Dim objSetting As cUISettings
        ' Serialized to text via ToText and keyed by each column's Tag, so only tagged columns are
        ' remembered; two columns with the same Tag would make DicList.Add raise, jumping to
        ' PROC_ERR before anything is saved.
        Dim objColumnsWidths As cColumnsWidths
20:     objSetting = objUISettings

30:     objColumnsWidths = New cColumnsWidths
50:     Dim objColWidth As cColumnWidth
60:     For Each hdColumnHeader As System.Windows.Forms.ColumnHeader In lvResult.Columns
70:         objColWidth = New cColumnWidth
80:         objColWidth.ColumnName = CStr(hdColumnHeader.Tag)
90:         objColWidth.ColumnWidth = CInt(hdColumnHeader.Width)
100:        objColWidth.DisplayIndex = CInt(hdColumnHeader.DisplayIndex)
110:        If objColWidth.ColumnName <> "" Then
120:            objColumnsWidths.DicList.Add(objColWidth.ColumnName, objColWidth)
130:        End If
140:    Next
150:    objSetting.Report_ColumnsWidths = objColumnsWidths.ToText
160:    objSetting.Report_TimePeriodIndex = cboTimePeriod.SelectedIndex
170:    objSetting.Report_DateTypeIndex = cmbReportType.SelectedIndex
180:    objSetting.Report_SearchByIndex = cmbSearchFields.SelectedIndex

190:    If Not m_SortingColumn Is Nothing Then
200:        objSetting.Report_SortingColumnName = m_SortingColumn.Name
210:        If m_SortingColumn.Text.StartsWith("> ") Then
220:            objSetting.Report_SortingColumnOrder = "> "
230:        ElseIf m_SortingColumn.Text.StartsWith("< ") Then
240:            objSetting.Report_SortingColumnOrder = "< "
250:        End If
260:    End If
270:    objUISettings.Report_GroupByIndex = cmbGroupBy.SelectedIndex

280:    If optScopeAllTickets.Enabled = True Then
290:        If IsAdminMode = False Then
300:            objUISettings.Report_TimeSheetScope = enMyTeam.Team
310:        Else
320:            If optScopeAllTickets.Checked = True Then
330:                objUISettings.Report_TimeSheetScope = enMyTeam.My
340:            Else
350:                objUISettings.Report_TimeSheetScope = enMyTeam.Team
360:            End If
370:        End If
380:    End If

390:    If optAppointments.Checked = True Then
400:        objUISettings.Report_TimeSheetType = enumTimeSheetType.Appointment
410:    Else
420:        objUISettings.Report_TimeSheetType = enumTimeSheetType.Task
430:    End If

440:    If Me.WindowState <> FormWindowState.Minimized Then
450:        objSetting.Report_WindowState = Me.WindowState
460:    End If
470:    If Me.WindowState = FormWindowState.Normal Then
480:        objSetting.Report_Width = Me.Width
490:        objSetting.Report_Height = Me.Height
500:    End If

510:    objSetting = Nothing
        ' Runs only after every field above is set, so the persisted snapshot includes the sort,
        ' scope, type and window values; any error earlier skips this call entirely and nothing is
        ' stored.
        objUISettings.SaveReportUIValues(Me.SearchMode)
' Normal exit label; the success path reaches Exit Sub here so the error handler below is not run.
PROC_EXIT:
520:    Exit Sub

' Any runtime error in the method lands here with Erl giving the numbered line that failed.
PROC_ERR:
530:    subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")
End Sub
    '=========================================================================
    '=========================================================================
    Private Sub frmSearch_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
630:    SaveUISettings()
    End Sub
    '=========================================================================
    '=========================================================================
    Private Sub frmSearch_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

680:    subSetCaptions()
690:    TopMost = False

    End Sub

    '=========================================================================
    '=========================================================================
    Private Function SelectedFields() As List(Of String)

10:     On Error GoTo PROC_ERR

        ' Ordered list of SharePoint internal field names to request; logical names go through
        ' GetSharePointFieldName so the appointment or task mapping picks the real column, while
        ' ID, Created and Author are added as is.
        Dim lstFields As List(Of String)
20:     lstFields = New List(Of String)

30:     lstFields.Add("ID")
40:     lstFields.Add(GetSharePointFieldName("Subject", blnAppointmentMode))
50:     lstFields.Add(GetSharePointFieldName("Approved", blnAppointmentMode))
60:     lstFields.Add(GetSharePointFieldName("ApprovedBy", blnAppointmentMode))
70:     lstFields.Add(GetSharePointFieldName("StartDate", blnAppointmentMode))

80:     lstFields.Add(GetSharePointFieldName("ProjectValue", blnAppointmentMode))
90:     lstFields.Add(GetSharePointFieldName("ActivityValue", blnAppointmentMode))
100:    lstFields.Add(GetSharePointFieldName("TotalCost", blnAppointmentMode))
110:    If blnAppointmentMode = True Then
120:        lstFields.Add(GetSharePointFieldName("EndDate", blnAppointmentMode))
130:        lstFields.Add(GetSharePointFieldName("Duration", blnAppointmentMode))
140:    Else
150:        lstFields.Add(GetSharePointFieldName("DueDate", blnAppointmentMode))
160:        lstFields.Add(GetSharePointFieldName("TotalWork", blnAppointmentMode))
170:    End If
180:    lstFields.Add("Created")
190:    lstFields.Add("Author")

        'Add the groupby reportType field
        Dim objMapping As cMappings
200:    Select Case cmbGroupBy.Text
            ' Project, Activity and Reported By add nothing here because the base list already
            ' requests ProjectValue, ActivityValue and Author.
            Case LANG_PROJECT

210:        Case LANG_ACTIVITY

220:        Case LANG_REPORTED_BY

230:        Case LANG_IMPORTANCE

240:            If blnAppointmentMode Then
250:                If objGlobalSettings.MappingAppointments.dicList.ContainsKey("Importance") = True Then
260:                    If Not lstFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) Then
                            ' The Contains check keeps each field once, since the same field can
                            ' be demanded by both the group-by and the search-field choice.
                            lstFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
                        End If
270:                End If
280:            Else
290:                If objGlobalSettings.MappingTasks.dicList.ContainsKey("Importance") = True Then
300:                    If Not lstFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) Then
                            lstFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
                        End If
310:                End If
320:            End If
330:        Case LANG_CATEGORIES
340:            If blnAppointmentMode Then
350:                If objGlobalSettings.MappingAppointments.dicList.ContainsKey("Categories") = True Then
360:                    If Not lstFields.Contains(GetSharePointFieldName("Categories", blnAppointmentMode)) Then
                            ' Categories is requested only when the active mapping defines it;
                            ' otherwise grouping by categories proceeds without that column.
                            lstFields.Add(GetSharePointFieldName("Categories", blnAppointmentMode))
                        End If
370:                End If
380:            Else
390:                If objGlobalSettings.MappingTasks.dicList.ContainsKey("Categories") = True Then
400:                    If Not lstFields.Contains(GetSharePointFieldName("Categories", blnAppointmentMode)) Then
                            lstFields.Add(GetSharePointFieldName("Categories", blnAppointmentMode))
                        End If
410:                End If
420:            End If

430:        Case Else
440:    End Select

        ''Add the reporttype reportType field
        Select Case cmbSearchFields.Text
            ' These search choices need no extra columns beyond the base set built above.
            Case LANG_PROJECT_ACTIVITY

450:        Case LANG_REPORTED_BY

460:        Case LANG_DURATION

470:        Case LANG_BILLABLE_HOURS
480:            If Not lstFields.Contains(GetSharePointFieldName("BillableHours", blnAppointmentMode)) Then
                    ' BillableHours is added without first checking the mapping dictionary, unlike
                    ' Importance, Categories and custom lists.
                    lstFields.Add(GetSharePointFieldName("BillableHours", blnAppointmentMode))
                End If

490:        Case LANG_IMPORTANCE

500:            If blnAppointmentMode Then
510:                If objGlobalSettings.MappingAppointments.dicList.ContainsKey("Importance") = True Then
520:                    If Not lstFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) Then
                            ' Same mapping-key guard as in the group-by branch; if group-by
                            ' already added Importance, the Contains test skips a second copy.
                            lstFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
                        End If
530:                End If
540:            Else
550:                If objGlobalSettings.MappingTasks.dicList.ContainsKey("Importance") = True Then
560:                    If Not lstFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) Then
                            lstFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
                        End If
570:                End If
580:            End If

590:        Case LANG_CUSTOM_LISTS

600:            If blnAppointmentMode Then
610:                If objGlobalSettings.MappingAppointments.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
620:                    If Not lstFields.Contains(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode)) Then
                            ' Custom list fields are keyed as "CL_" followed by the name selected
                            ' in cboCustomFieldNames; for a selection of Region the mapping key is
                            ' CL_Region.
                            lstFields.Add(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode))
                        End If
630:                End If
640:            Else
650:                If objGlobalSettings.MappingTasks.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
660:                    If Not lstFields.Contains(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode)) Then
                            lstFields.Add(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode))
                        End If
670:                End If
680:            End If
690:        Case Else
700:    End Select

710:    If blnAppointmentMode = True Then
720:        objMapping = objGlobalSettings.MappingAppointments
730:    Else
740:        objMapping = objGlobalSettings.MappingTasks
750:    End If

        ' User-picked display columns are appended last; Duration and EndDate are skipped because
        ' appointment mode already has them in the base list, and any name missing from the active
        ' mapping is ignored.
        Dim strNewSharepointFieldName As String
760:    strNewSharepointFieldName = ""
        'Need to add the sharepoint field names
770:    If Me.CurrentChosenColumns.DicList.Count > 0 Then
780:        For Each strFieldName As String In CurrentChosenColumns.DicList.Values
790:            strNewSharepointFieldName = GetSharePointFieldName(strFieldName, blnAppointmentMode)
800:            If lstFields.Contains(strNewSharepointFieldName) = False Then
810:                If strFieldName <> "Duration" And strFieldName <> "EndDate" Then
820:                    If objMapping.dicList.ContainsKey(strFieldName) = True Then
830:                        lstFields.Add(strNewSharepointFieldName)
840:                    End If
850:                End If
860:            End If
870:        Next
880:    End If

890:    objMapping = Nothing

900:    Return lstFields

' Reached only on error, since the success path returns earlier; after the handler the function
' returns Nothing, so callers get no list at all rather than a partial one.
PROC_ERR:
920:    subGlobalErrorHandler(Err, Erl, "SelectedFields", "")
End Function
    '=========================================================================
    '=========================================================================
    Private Sub UpdateSearchResults()
10:     On Error GoTo PROC_ERR

20:     intTotalTimeSheetsFound = lvResult.Items.Count
30:     tsWarning.Text = ""
40:     tsColorDeclined.Text = "Declined (" & intDeclined & ")"
50:     tsColorApproved.Text = "Approved (" & intApproved & ")"
60:     tsColorPending.Text = "Pending Approval (" & intTotalTimeSheetsFound - intApproved - intDeclined & ")"

70:     tsTotalTimeSheets.Text = "Total: " & intTotalTimeSheetsFound

80:     If blnAppointmentMode = True Then
90:         tsTotalTimeSheets.Image = ilSearch.Images("appointment")
100:    Else
110:        tsTotalTimeSheets.Image = ilSearch.Images("task")
120:    End If

130:    If intTotalTimeSheetsFound = 0 Then
140:        tsWarning.Text = "Search Result : No timesheets found!"
150:    ElseIf intTotalTimeSheetsFound >= 1 Then
160:        tsWarning.Text = "Search Result : " & intTotalTimeSheetsFound & " timesheets found!"
170:    End If
180:    tsWarning.Visible = True
' Normal exit label separating the success path from the error handler.
PROC_EXIT:
190:    Exit Sub

' Errors while updating status-strip labels are reported here and the remaining labels keep their
' previous text.
PROC_ERR:
200:    subGlobalErrorHandler(Err, Erl, "UpdateSearchResults", "")
End Sub
    '=========================================================================
    '=========================================================================
    Private Function TotalDays(ByVal intMonth As Integer) As Integer

10:     On Error Resume Next

        'Check for Month
20:     Select Case intMonth
            ' Months are numbered 1 to 12; any other value, including 0 or 13, falls to Case Else
            ' and yields 30.
            Case 1, 3, 5, 7, 8, 10, 12
        '-Return 31
30:             TotalDays = 31
40:         Case 2
        '-Check for Leap Year
50:             If Year(Now) Mod 4 = 0 Then
                '-Return 29
60:                 TotalDays = 29
70:             Else
                '-Return 28 Days
80:                 TotalDays = 28
90:             End If
100:        Case Else
        '-Other Months Have 30 Days
110:        TotalDays = 30
120:    End Select

        ' On Error Resume Next plus this Clear means the function never raises and leaves no
        ' pending error for the caller's Err object.
        Err.Clear()

    End Function
    '=========================================================================
    '=========================================================================
    Private Function GetTimePeriod(TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date, ByRef blnBetween As Boolean) As String
10:     On Error GoTo PROC_ERR

20:     Dim tmpString As String = ""
30:     Select Case TimePeriod
            ' Now carries the current time of day, so both ends hold the same moment; blnBetween
            ' False tells the caller to treat this as a single-day match rather than a range.
            Case LANG_TODAY
40:             dteStartDate = Now
50:             dteEndDate = Now
                ' Single-day periods report only the start date in the returned label.
                blnBetween = False

60:             tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
70:         Case LANG_YESTERDAY
                'Yesterday
80:             dteStartDate = DateAdd(DateInterval.Day, -1, Now)
90:             dteEndDate = DateAdd(DateInterval.Day, -1, Now)
100:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                ' Yesterday and Tomorrow shift Now by one day, keeping the time of day.
                blnBetween = False
110:        Case LANG_TOMORROW
                'Tomorrow
120:            dteStartDate = DateAdd(DateInterval.Day, 1, Now)
130:            dteEndDate = DateAdd(DateInterval.Day, 1, Now)
140:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                blnBetween = False
150:        Case LANG_THIS_WEEK
                'This week
160:            dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, vbSunday) - 1), Now)
170:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, vbSunday), Now)
180:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Weekday with vbSunday gives Sunday 1 to Saturday 7; on a Wednesday (4) the start
                ' is Now minus 3 days (Sunday) and the end Now plus 3 days (Saturday).
                blnBetween = True
190:        Case LANG_LAST_WEEK
                'Last week
200:            dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, vbSunday) - 1), Now)
210:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, vbSunday), Now)
220:            dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
230:            dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)
240:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Builds the current Sunday-to-Saturday week as above, then moves both ends back 7
                ' days.
                blnBetween = True
250:        Case LANG_NEXT_WEEK
                'Next week
260:            dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, vbSunday) - 1), Now)
270:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, vbSunday), Now)
280:            dteStartDate = DateAdd(DateInterval.Day, 7, dteStartDate)
290:            dteEndDate = DateAdd(DateInterval.Day, 7, dteEndDate)
300:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Same current-week calculation moved forward 7 days.
                blnBetween = True
310:        Case LANG_THIS_MONTH
                'This Month
320:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
330:            dteEndDate = Now
340:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' The range ends at the present moment, not at the last day of the month; for
                ' example, on the 15th it covers days 1 to 15.
                blnBetween = True
350:        Case LANG_LAST_MONTH
                'Last Month
360:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
370:            dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)
380:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
390:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Start is the first of the current month minus one month; the end day comes from
                ' TotalDays, so from any date in March the range is February 1 to February 28, or
                ' 29 when Year(Now) Mod 4 is 0.
                blnBetween = True
400:        Case LANG_NEXT_MONTH
                'Next Month
410:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
420:            dteStartDate = DateAdd(DateInterval.Month, 1, dteStartDate)
430:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
440:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Same as last month but one month forward; from a date in January the start is
                ' February 1 and the end day follows TotalDays(2).
                blnBetween = True
450:        Case LANG_THIS_YEAR
460:            dteStartDate = DateSerial(Year(Now), 1, 1)
470:            dteEndDate = Now
480:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Like this month, the range runs from January 1 up to the current moment.
                blnBetween = True
490:        Case LANG_LAST_YEAR
                'Last Year
500:            dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
510:            dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
520:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' A fixed full calendar year that needs no TotalDays lookup.
                blnBetween = True
530:        Case LANG_DATE_RANGE
540:            dteStartDate = dtStart.Value
550:            dteEndDate = dtEnd.Value
560:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Both ends come straight from the dtStart and dtEnd pickers with no check that
                ' start precedes end.
                blnBetween = True
570:        Case LANG_ON
580:            dteStartDate = dtOn.Value
590:            dteEndDate = dtOn.Value
600:            tmpString = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                ' A single picked day, so blnBetween is False and the label shows one date.
                blnBetween = False
610:        Case Else
620:            tmpString = "All Periods"

630:    End Select

640:    Return tmpString

' Unmatched periods return All Periods and leave the ByRef dates and blnBetween as the caller
' passed them; on error the handler runs and the function returns Nothing, with the ByRef
' arguments holding whatever was set before the failure.
PROC_ERR:
660:    subGlobalErrorHandler(Err, Erl, "GetTimePeriod", "")
    End Function
    '=========================================================================
    '=========================================================================

End Class
