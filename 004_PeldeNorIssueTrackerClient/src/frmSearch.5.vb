' Turns a chosen time-period label into a start date, an end date and a flag, and returns a
' readable description of that period for the search form. GetTimePeriod matches the label against
' the language constants and fills its three ByRef arguments. It reads the form's dtStart, dtEnd
' and dtOn pickers only for the date-range and single-date choices. A runtime error is passed to
' subGlobalErrorHandler together with the number of the line that failed.
Imports FarPoint.Win.Spread
Imports PeldeNor.IssueTrackerHelper.modGlobals
Imports PeldeNor.IssueTrackerHelper.mLanguages
Imports PeldeNor.IssueTrackerHelper.modErrorHandling

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Callers pass the dates and the flag ByRef and read them back after the call. The returned
    ''' string is the label followed by the short date, or by the date range, in brackets. Dates
    ''' built from Now keep the current time of day, while DateSerial results fall at midnight.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date, ByRef blnBetween As Boolean) As String

        '## Build time period description and determine start and end dates which we will be searching between.

10:     On Error GoTo GetTimePeriod_Error
20:     Dim strTimePeriod As String = ""

30:     Select Case TimePeriod

            ' Single-day choices set the start and end to the same day and blnBetween to False,
            ' while range choices set blnBetween to True. TimePeriod must equal a constant's text
            ' to match a case. For this week, with Sunday as day one, take a Wednesday: Weekday
            ' returns 4, so the start is Now minus 3 days (Sunday) and the end is Now plus 3 days
            ' (Saturday). Last week moves both of those dates back 7 days.
            Case LANG_TODAY

40:             dteStartDate = Now()
50:             dteEndDate = Now()
60:             blnBetween = False
70:             strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

80:         Case LANG_YESTERDAY

90:             dteStartDate = DateAdd(DateInterval.Day, -1, Now)
100:            dteEndDate = DateAdd(DateInterval.Day, -1, Now)
110:            blnBetween = False
120:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

130:        Case LANG_THIS_WEEK

140:            dteStartDate = DateAdd(DateInterval.Day, -Weekday(Now, FirstDayOfWeek.Sunday) + 1, Now)
                'Remember the +1 is to move onto the start of the week.
150:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

160:            blnBetween = True
170:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

180:        Case LANG_LAST_WEEK

190:            dteStartDate = DateAdd(DateInterval.Day, -Weekday(Now, FirstDayOfWeek.Sunday) + 1, Now)
200:            dteEndDate = DateAdd(DateInterval.Day, 7 - Weekday(Now, FirstDayOfWeek.Sunday), Now)

                'Get last week dates
210:            dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
220:            dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)

230:            blnBetween = True
240:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

250:        Case LANG_THIS_MONTH

260:            dteStartDate = DateSerial(DateAdd(DateInterval.Year, 0, Now).Year, DateAdd(DateInterval.Month, 0, Now).Month, 1)
270:            dteEndDate = Now()

280:            blnBetween = True
290:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

300:        Case LANG_LAST_MONTH

                'Get Start date for last month
310:            dteStartDate = DateSerial(DateAdd(DateInterval.Year, 0, Now).Year, DateAdd(DateInterval.Month, 0, Now).Month, 1) 'This month
320:            dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate) 'Last month

                ''Get End date for last month NOTE: this numebr of days changes each month it typically between 28-31
330:            dteEndDate = DateSerial(DateAdd(DateInterval.Year, 0, dteStartDate).Year, DateAdd(DateInterval.Month, 0, dteStartDate).Month, TotalDays(DateAdd(DateInterval.Month, 0, dteStartDate).Month))

340:            blnBetween = True
350:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

360:        Case LANG_THIS_YEAR

370:            dteStartDate = DateSerial(DateAdd(DateInterval.Year, 0, Now).Year, 1, 1)
380:            dteEndDate = Now()

390:            blnBetween = True
400:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

410:        Case LANG_LAST_YEAR

420:            dteStartDate = DateSerial(DateAdd(DateInterval.Year, -1, Now).Year, 1, 1)
430:            dteEndDate = DateSerial(DateAdd(DateInterval.Year, -1, Now).Year, 12, 31)

440:            blnBetween = True
450:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

460:        Case LANG_DATE_RANGE

470:            dteStartDate = dtStart.Value
480:            dteEndDate = dtEnd.Value

490:            blnBetween = True
500:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

510:        Case LANG_ON

520:            dteStartDate = dtOn.Value
530:            dteEndDate = dtOn.Value

540:            blnBetween = False
550:            strTimePeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            ' Any label that matches no case, including an empty string, leaves the three ByRef
            ' arguments as the caller passed them in.
            Case Else
                ' Only the description is set here, without a bracketed date.
                strTimePeriod = LANG_ALL_PERIODS
560:    End Select

570:    Return strTimePeriod

' Control reaches this label only on a runtime error, because Return leaves the function before
' it. Erl gives the numbered line that failed, which is why the statements carry line numbers.
GetTimePeriod_Error:
590:    Call subGlobalErrorHandler(Err, Erl(), "GetTimePeriod", Err.Description)

    End Function

End Class
