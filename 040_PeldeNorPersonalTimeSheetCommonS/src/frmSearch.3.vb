' Supports a search form that switches between appointment and task timesheets through the shared
' flag blnAppointmentMode. That flag picks the field mapping (MappingAppointments or MappingTasks)
' and is passed to every GetSharePointFieldName call. SelectedFields builds the list of field
' names to request from the grouping, the search field and the chosen columns. GetTimePeriod turns
' a period label into start and end dates plus a display caption. UpdateSearchResults writes the
' result counts to the status strip after lvResult and the intOngoing and intCompleted counters
' have been filled.
Option Explicit On

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the field list in a fixed order: ID, subject, start date, project, activity and total
    ''' cost, then end date and duration for appointments or due date and total work for tasks, then
    ''' Created and Author. It adds optional fields only when they are missing, so the list never
    ''' repeats a name. In the final loop, each chosen column is added only if the active mapping
    ''' contains its key. Duration and EndDate are skipped there because the appointment branch
    ''' above already adds them.
    ''' </summary>
    Private Function SelectedFields() As List(Of String)
10:     On Error GoTo ErrorHandler

20:     Dim slFields As New List(Of String)

30:     slFields.Add("ID")
40:     slFields.Add(GetSharePointFieldName("Subject", blnAppointmentMode))
50:
60:
70:     slFields.Add(GetSharePointFieldName("StartDate", blnAppointmentMode))
80:     slFields.Add(GetSharePointFieldName("ProjectValue", blnAppointmentMode))
90:     slFields.Add(GetSharePointFieldName("ActivityValue", blnAppointmentMode))
100:    slFields.Add(GetSharePointFieldName("TotalCost", blnAppointmentMode))
110:    If (blnAppointmentMode = True) Then
120:        slFields.Add(GetSharePointFieldName("EndDate", blnAppointmentMode))
130:        slFields.Add(GetSharePointFieldName("Duration", blnAppointmentMode))
140:    Else
150:        slFields.Add(GetSharePointFieldName("DueDate", blnAppointmentMode))
160:        slFields.Add(GetSharePointFieldName("TotalWork", blnAppointmentMode))
170:    End If
180:    slFields.Add("Created")
190:    slFields.Add("Author")

200:    Select Case cmbGroupBy.Text
            ' VB does not fall through between cases, so grouping by project, activity or reporter
            ' adds nothing. Importance and Categories add a field only when the active mapping has
            ' that key.
            Case (LANG_PROJECT)

210:        Case (LANG_ACTIVITY)

220:        Case (LANG_REPORTED_BY)

230:        Case (LANG_IMPORTANCE)

240:            If (blnAppointmentMode = True) Then
250:                If (objMySettings.MappingAppointments.dicList.ContainsKey("Importance")) Then
260:                    If (slFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
270:                End If
280:            Else
290:                If (objMySettings.MappingTasks.dicList.ContainsKey("Importance")) Then
300:                    If (slFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
310:                End If
320:            End If

330:        Case (LANG_CATEGORIES)

340:            If (blnAppointmentMode = True) Then
350:                If (objMySettings.MappingAppointments.dicList.ContainsKey("Categories")) Then
360:                    If (slFields.Contains(GetSharePointFieldName("Categories", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Categories", blnAppointmentMode))
370:                End If
380:            Else
390:                If (objMySettings.MappingTasks.dicList.ContainsKey("Categories")) Then
400:                    If (slFields.Contains(GetSharePointFieldName("Categories", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Categories", blnAppointmentMode))
410:                End If
420:            End If

430:    End Select

440:    Select Case cmbSearchFields.Text
            ' Project/activity, reporter and duration searches add nothing here. Billable hours is
            ' added without a mapping check. Importance and custom lists are added only when the
            ' mapping has the key. A custom list named "Client" is looked up as "CL_Client".
            Case (LANG_PROJECT_ACTIVITY)

450:        Case (LANG_REPORTED_BY)

460:        Case (LANG_DURATION)

470:        Case (LANG_BILLABLE_HOURS)

480:            If (slFields.Contains(GetSharePointFieldName("BillableHours", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("BillableHours", blnAppointmentMode))

490:        Case (LANG_IMPORTANCE)

500:            If (blnAppointmentMode = True) Then
510:                If (objMySettings.MappingAppointments.dicList.ContainsKey("Importance")) Then
520:                    If (slFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
530:                End If
540:            Else
550:                If (objMySettings.MappingTasks.dicList.ContainsKey("Importance")) Then
560:                    If (slFields.Contains(GetSharePointFieldName("Importance", blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("Importance", blnAppointmentMode))
570:                End If
580:            End If

590:        Case (LANG_CUSTOM_LISTS)
600:            If (blnAppointmentMode = True) Then
610:                If (objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text)) Then
620:                    If (slFields.Contains(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode))
630:                End If
640:            Else
650:                If (objMySettings.MappingTasks.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text)) Then
660:                    If (slFields.Contains(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode)) = False) Then slFields.Add(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode))
670:                End If
680:            End If

690:    End Select


700:    Dim mapping As cMappings

710:    If (blnAppointmentMode = True) Then
720:        mapping = objMySettings.MappingAppointments
730:    Else
740:        mapping = objMySettings.MappingTasks
750:    End If

760:    Dim FieldNeeded As String = ""

770:    If (CurrentChosenColumns.DicList.Count > 0) Then
780:        For Each kvpItem As String In CurrentChosenColumns.DicList.Values
790:            FieldNeeded = GetSharePointFieldName(kvpItem, blnAppointmentMode)
800:            If (slFields.Contains(FieldNeeded) = False) Then
810:                If (kvpItem <> "Duration" And kvpItem <> "EndDate") Then
820:                    If mapping.dicList.ContainsKey(kvpItem) Then
830:                        slFields.Add(FieldNeeded)
840:                    End If
850:                End If
860:            End If
870:        Next
880:    End If
890:    mapping = Nothing

900:    Return slFields

' Any error is reported with its numbered label through Erl. The function then returns Nothing
' instead of a partial list, so callers must handle a missing result.
ErrorHandler:
920:    subGlobalErrorHandler(Err, Erl, "SelectedFields", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the total from lvResult and the ongoing and completed counts from form fields, so it
    ''' must run after the list view and counters are filled. With 3 items the warning reads "Search
    ''' Result : 3 timesheets found!", and with 0 items it reads "No timesheets found!". The total's
    ''' icon is the ilSearch image keyed "appointment" or "task", following the mode.
    ''' </summary>
    Private Sub UpdateSearchResults()
10:     On Error GoTo ErrorHandler

20:     intTotalTimeSheetsFound = lvResult.Items.Count()
30:     tsWarning.Text = ""
40:     tsColorOngoing.Text = "Ongoing (" & intOngoing & ")"
50:     tsColorCompleted.Text = "Completed (" & intCompleted & ")"
60:

70:     tsTotalTimeSheets.Text = "Total: " & intTotalTimeSheetsFound
80:     If (blnAppointmentMode = True) Then
90:         tsTotalTimeSheets.Image = ilSearch.Images("appointment")
100:    Else
110:        tsTotalTimeSheets.Image = ilSearch.Images("task")
120:    End If

130:    If (intTotalTimeSheetsFound = 0) Then
140:        tsWarning.Text = "Search Result : No timesheets found!"
150:    ElseIf (intTotalTimeSheetsFound >= 1) Then
160:        tsWarning.Text = "Search Result : " & intTotalTimeSheetsFound & " timesheets found!"
170:    End If
180:    tsWarning.Visible = True

190:    Exit Sub

' Errors are passed to the global handler and the status strip is left as far as it got.
ErrorHandler:
200:    subGlobalErrorHandler(Err, Erl, "UpdateSearchResults", "")
    End Sub

    ''' <summary>
    ''' Returns the day count for a month number. February gives 29 when Year(Now) is divisible by 4
    ''' and 28 otherwise. Months 4, 6, 9 and 11, and any value outside 1 to 12 such as 0 or 13, give
    ''' 30.
    ''' </summary>
    Private Function TotalDays(ByVal intMonth As Integer) As Integer
10:     On Error Resume Next

20:     Select Case intMonth
            ' These are the 31-day months, January, March, May, July, August, October and
            ' December.
            Case 1, 3, 5, 7, 8, 10, 12
30:             TotalDays = 31
40:         Case 2
50:             If (Year(Now) Mod 4 = 0) Then
60:                 TotalDays = 29
70:             Else
80:                 TotalDays = 28
90:             End If
100:        Case Else
110:            TotalDays = 30
120:    End Select

        ' On Error Resume Next swallows any failure, and clearing Err here keeps that error state
        ' from reaching the caller.
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the period name followed by its dates in brackets, and writes the range into the
    ''' ByRef dates. blnBetween is set True for multi-day ranges and False for single days. An
    ''' unmatched label returns "All Periods" and leaves all three ByRef arguments untouched, so
    ''' callers keep whatever values they passed in.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date, ByRef blnBetween As Boolean) As String
10:     On Error GoTo ErrorHandler

20:     GetTimePeriod = ""

30:     Select Case TimePeriod
            ' Single-day periods take their dates from Now, so both dates carry the current time
            ' of day.
            Case (LANG_TODAY)
40:             dteStartDate = Now()
50:             dteEndDate = Now()
                ' False marks a one-day period, where start and end are the same day.
                blnBetween = False
60:             GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
70:         Case (LANG_YESTERDAY)
80:             dteStartDate = DateAdd(DateInterval.Day, -1, Now())
90:             dteEndDate = DateAdd(DateInterval.Day, -1, Now())
100:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                ' Yesterday is one day back from Now, with the time of day kept.
                blnBetween = False
110:        Case (LANG_TOMORROW)
120:            dteStartDate = DateAdd(DateInterval.Day, 1, Now())
130:            dteEndDate = DateAdd(DateInterval.Day, 1, Now())
140:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                ' Tomorrow is one day ahead from Now, with the time of day kept.
                blnBetween = False
150:        Case (LANG_THIS_WEEK)
160:            dteStartDate = DateAdd(DateInterval.Day, 0 - (Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1), Now())
170:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday), Now())
180:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' The week runs Sunday to Saturday because Weekday is counted with Sunday as day
                ' 1. On a Wednesday (weekday 4) the start is Now minus 3 days and the end is Now
                ' plus 3 days.
                blnBetween = True
190:        Case (LANG_LAST_WEEK)
200:            dteStartDate = DateAdd(DateInterval.Day, 0 - (Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1), Now())
210:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday), Now())
220:            dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
230:            dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)
240:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Last week is the current Sunday-to-Saturday range shifted back 7 days.
                blnBetween = True
250:        Case (LANG_NEXT_WEEK)
260:            dteStartDate = DateAdd(DateInterval.Day, 0 - (Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday) - 1), Now())
270:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now(), Microsoft.VisualBasic.FirstDayOfWeek.Sunday), Now())
280:            dteStartDate = DateAdd(DateInterval.Day, 7, dteStartDate)
290:            dteEndDate = DateAdd(DateInterval.Day, 7, dteEndDate)
300:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Next week is the current Sunday-to-Saturday range shifted forward 7 days.
                blnBetween = True
310:        Case (LANG_THIS_MONTH)
320:            dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
330:            dteEndDate = Now()
340:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' This month runs from the first of the month up to the present moment, not to the
                ' month's last day.
                blnBetween = True
350:        Case (LANG_LAST_MONTH)
360:            dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
370:            dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)
380:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
390:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Starts from the first of the current month and steps back one month. In March
                ' this gives February 1 to February 28 or 29. In January, DateAdd rolls back to
                ' December of the previous year, and the end date takes its year from the new
                ' start date.
                blnBetween = True
400:        Case (LANG_NEXT_MONTH)
410:            dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
420:            dteStartDate = DateAdd(DateInterval.Month, 1, dteStartDate)
430:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
440:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Starts one month after the first of the current month and ends on that month's
                ' last day from TotalDays. In December this rolls forward to January of the next
                ' year.
                blnBetween = True
450:        Case (LANG_THIS_YEAR)
460:            dteStartDate = DateSerial(Year(Now()), 1, 1)
470:            dteEndDate = Now()
480:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' This year runs from January 1 up to the present moment.
                blnBetween = True
490:        Case (LANG_LAST_YEAR)
500:            dteStartDate = DateSerial(Year(Now()) - 1, 1, 1)
510:            dteEndDate = DateSerial(Year(Now()) - 1, 12, 31)
520:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' Last year covers the whole previous calendar year, January 1 to December 31.
                blnBetween = True
530:        Case (LANG_DATE_RANGE)
540:            dteStartDate = dtStart.Value()
550:            dteEndDate = dtEnd.Value()
560:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
                ' A custom range takes the dtStart and dtEnd picker values as they stand.
                blnBetween = True
570:        Case (LANG_ON)
580:            dteStartDate = dtOn.Value()
590:            dteEndDate = dtOn.Value()
600:            GetTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
                ' A single chosen day sets both dates to the dtOn value.
                blnBetween = False
610:        Case Else
620:            GetTimePeriod = "All Periods"
630:    End Select

640:    Exit Function

' On error the caller gets Nothing instead of a caption, and the ByRef dates may be only partly
' set.
ErrorHandler:
660:    subGlobalErrorHandler(Err, Erl, "GetTimePeriod", "")
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the operator combo box text exactly as displayed, with no translation into a symbol.
    ''' </summary>
    Function GetOperatorSymbol() As String

10:     On Error GoTo ErrorHandler

20:     GetOperatorSymbol = ""
30:     Return cboOperators.Text

' An error is reported under the name "Addin.GetOperatorSymbol", and the function then returns
' Nothing.
ErrorHandler:
180:    subGlobalErrorHandler(Err, Erl, "Addin.GetOperatorSymbol", "")
        Return Nothing
    End Function

End Class
