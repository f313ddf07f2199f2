' Turns a named search time period into a start date, an end date and a between flag, and builds
' the bracketed heading text for the advanced search. The caller passes its date variables by
' reference and reads them back after the call; the returned string is only for display. Custom
' periods read the form's dtStart, dtEnd and dtOn pickers, so those must be set before the call.
Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Compares the label with the mLanguages constants and fills the ByRef outputs; blnBetween is
    ''' False for single-day periods and True for ranges. Weeks run Sunday to Saturday: on a
    ''' Wednesday, Weekday gives 4, so the start is Now minus 3 days and the end is Now plus 3 days.
    ''' Last week then moves both back 7 days. Values built from Now keep the current time of day,
    ''' while DateSerial values fall at midnight. Last month starts on the first of the previous
    ''' month and ends on the day TotalDays gives for that month number.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date, ByRef blnBetween As Boolean) As String

10:     On Error GoTo ErrorHandler

        'Returns the date range string for the advanced heading

20:     Dim strReturn As String = ""

30:     Select Case TimePeriod

            ' Today and yesterday set both outputs to the same moment, and the heading shows one
            ' date instead of a range.
            Case mLanguages.LANG_TODAY

40:             dteStartDate = Now()
50:             dteEndDate = Now()

60:             blnBetween = False

70:             strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

80:         Case mLanguages.LANG_YESTERDAY

90:             dteStartDate = DateAdd(DateInterval.Day, -1, Now())
100:            dteEndDate = DateAdd(DateInterval.Day, -1, Now())

110:            blnBetween = False

120:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

130:        Case mLanguages.LANG_THIS_WEEK

140:            dteStartDate = DateAdd(DateInterval.Day, (0 - (Weekday(Now(), FirstDayOfWeek.Sunday) - 1)), Now)
150:            dteEndDate = DateAdd(DateInterval.Day, (7 - Weekday(Now(), FirstDayOfWeek.Sunday)), Now())

160:            blnBetween = True

170:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

180:        Case mLanguages.LANG_LAST_WEEK

190:            dteStartDate = DateAdd(DateInterval.Day, (0 - (Weekday(Now(), FirstDayOfWeek.Sunday) - 1)), Now)
200:            dteEndDate = DateAdd(DateInterval.Day, (7 - Weekday(Now(), FirstDayOfWeek.Sunday)), Now())

210:            dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
220:            dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)

230:            blnBetween = True

240:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

250:        Case mLanguages.LANG_THIS_MONTH

260:            dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
270:            dteEndDate = Now()

280:            blnBetween = True

290:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

300:        Case mLanguages.LANG_LAST_MONTH

310:            dteStartDate = DateSerial(Year(Now()), Month(Now()), 1)
320:            dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)
330:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))

340:            blnBetween = True

350:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

360:        Case mLanguages.LANG_THIS_YEAR

370:            dteStartDate = DateSerial(Year(Now()), 1, 1)
380:            dteEndDate = Now()

390:            blnBetween = True

400:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

410:        Case mLanguages.LANG_LAST_YEAR

420:            dteStartDate = DateSerial(Year(Now()) - 1, 1, 1)
430:            dteEndDate = DateSerial(Year(Now()) - 1, 12, 31)

440:            blnBetween = True

450:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

460:        Case mLanguages.LANG_DATE_RANGE

470:            dteStartDate = dtStart.Value
480:            dteEndDate = dtEnd.Value

490:            blnBetween = True

500:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

510:        Case mLanguages.LANG_ON

520:            dteStartDate = dtOn.Value
530:            dteEndDate = dtOn.Value

540:            blnBetween = False

550:            strReturn = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            ' A label that matches no constant leaves all three ByRef arguments exactly as the
            ' caller passed them.
            Case Else

                ' The heading is then only the all-periods text, with no date in brackets.
                strReturn = mLanguages.LANG_ALL_PERIODS

560:    End Select

570:    Return strReturn

' Errors jump here, and the numbered line from Erl goes to the global handler. If that handler
' returns, the function ends without reaching Return, so the caller gets Nothing.
ErrorHandler:

590:    Call subGlobalErrorHandler(Err, Erl(), "GetTimePeriod", "")

    End Function

End Class
