' Builds the search form's date ranges and SQL filter text from its controls. GetTimePeriod turns
' a chosen period label into a start and end date, passed back through ByRef arguments, and
' returns a caption such as the label followed by the dates in brackets. LoadCommonTimePeriodSQL
' turns such a pair of dates into an OR of range tests on StartDate, then EndDate or DueDate
' depending on blnAppointmentMode, then ReportedDate. GetSQLWhereFilter reads the chosen search
' field and the matching controls to build a filter fragment, quoting text values through doubled
' quotes. Each method uses On Error with numbered lines, so Erl tells subGlobalErrorHandler which
' step failed.
Imports System.Data.OleDb
Imports AMTWebEditNET
Imports FarPoint.Win

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region " Search Functions "

    ''' <summary>
    ''' Sets dteStartDate and dteEndDate through ByRef and returns the caption; the caller must read
    ''' both dates after the call. Dates built from Now keep the current time of day.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date) As String
10:     On Error GoTo ErrorHandler

20:     Dim sFilter As String = ""

30:     Select Case TimePeriod

            ' Today, yesterday and tomorrow use the same single day for start and end, and the
            ' caption shows only that one date.
            Case LANG_TODAY

40:             dteStartDate = Now()
50:             dteEndDate = Now()
60:             sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
70:
            Case LANG_YESTERDAY

80:             dteStartDate = DateAdd(DateInterval.Day, -1, Now())
90:             dteEndDate = DateAdd(DateInterval.Day, -1, Now())
100:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
110:
            Case LANG_TOMORROW

120:            dteStartDate = DateAdd(DateInterval.Day, 1, Now())
130:            dteEndDate = DateAdd(DateInterval.Day, 1, Now())
140:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
150:
            ' Weekday with Sunday as first day runs from 1 for Sunday to 7 for Saturday. On a
            ' Wednesday it is 4, so the start is Now minus 3 days (Sunday) and the end is Now plus
            ' 3 days (Saturday).
            Case LANG_THIS_WEEK

160:            dteStartDate = DateAdd(DateInterval.Day, (0 - (Weekday(Now(), FirstDayOfWeek.Sunday) - 1)), Now())
170:            dteEndDate = DateAdd(DateInterval.Day, (7 - (Weekday(Now(), FirstDayOfWeek.Sunday))), Now())
180:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
190:
            ' Finds the current Sunday to Saturday week as above, then shifts both ends back 7
            ' days.
            Case LANG_LAST_WEEK

200:            dteStartDate = DateAdd(DateInterval.Day, (0 - (Weekday(Now(), FirstDayOfWeek.Sunday) - 1)), Now())            'Start this week
210:            dteEndDate = DateAdd(DateInterval.Day, (7 - (Weekday(Now(), FirstDayOfWeek.Sunday))), Now())                'End this week
220:            dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)                                                  'Now get last week
230:            dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)
240:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
250:
            ' Same as last week but shifts both ends forward 7 days.
            Case LANG_NEXT_WEEK

260:            dteStartDate = DateAdd(DateInterval.Day, (0 - (Weekday(Now(), FirstDayOfWeek.Sunday) - 1)), Now())            'Start this week
270:            dteEndDate = DateAdd(DateInterval.Day, (7 - (Weekday(Now(), FirstDayOfWeek.Sunday))), Now())                'End this week
280:            dteStartDate = DateAdd(DateInterval.Day, 7, dteStartDate)                                                    'Now get next week
290:            dteEndDate = DateAdd(DateInterval.Day, 7, dteEndDate)
300:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
310:
            ' Runs from the 1st of the current month up to this moment, not to the month's end.
            Case LANG_THIS_MONTH

320:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
330:            dteEndDate = Now()
340:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
350:
            ' Takes the 1st of this month, steps back one month, then builds the end date in the
            ' same year and month using TotalDays for that month number. In January, stepping back
            ' gives December of the previous year.
            Case LANG_LAST_MONTH

360:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
370:            dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)
380:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
390:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
400:
            Case LANG_NEXT_MONTH

410:            dteStartDate = DateSerial(Year(Now), Month(Now), 1)
420:            dteStartDate = DateAdd(DateInterval.Month, 1, dteStartDate)
430:            dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
440:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
450:
            ' Runs from 1 January of this year up to this moment.
            Case LANG_THIS_YEAR

460:            dteStartDate = DateSerial(Year(Now), 1, 1)
470:            dteEndDate = Now
480:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
490:
            Case LANG_LAST_YEAR

500:            dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
510:            dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
520:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
530:
            ' Takes both dates as they stand from the range pickers; nothing here checks that the
            ' start comes before the end.
            Case LANG_DATE_RANGE
540:            dteStartDate = dtStart.Value
550:            dteEndDate = dtEnd.Value
560:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"
570:
            Case LANG_ON

                'Search task/appointments flying around on this day
580:            dteStartDate = dtOn.Value
590:            dteEndDate = dtOn.Value
600:            sFilter = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"
610:
            ' Any other label leaves the ByRef dates as the caller passed them and returns only
            ' the caption.
            Case Else
620:            sFilter = "All Periods"
630:
        End Select
640:    Return sFilter

' Reached only on a run-time error, because the Return above exits first. If the handler returns,
' the function ends with no Return, so the caller gets Nothing.
ErrorHandler:
660:    Call subGlobalErrorHandler(Err, Erl, "GetTimePeriod", "")
    End Function

    'FUNCTION LOADS THE CORRECT SQL FOR LOADING USING COMMON TIME PERIODS
    Private Function LoadCommonTimePeriodSQL(ByVal dteStartDate As Date, ByVal dteEndDate As Date) As String

10:     On Error GoTo ErrorHandler
20:     Dim sSQL As String = ""

30:     sSQL = "(StartDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
40:     sSQL = sSQL & "StartDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "

50:     If blnAppointmentMode Then
60:         sSQL = sSQL & "(EndDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
70:         sSQL = sSQL & "EndDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "
80:
        Else
90:         sSQL = sSQL & "(DueDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
100:        sSQL = sSQL & "DueDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "
110:
        End If

120:    sSQL = sSQL & "(ReportedDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
130:    sSQL = sSQL & "ReportedDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ")"

140:    Return sSQL

ErrorHandler:
160:    Call subGlobalErrorHandler(Err, Erl, "Search.LoadCommonTimePeriodSQL", "")
    End Function

#End Region

#Region " Advanced Search Functions "

    ''' <summary>
    ''' Returns a LIKE test that matches the keyword anywhere in the field. Single quotes are
    ''' doubled, so O'Neil becomes '%O''Neil%'; the field name is inserted exactly as passed.
    ''' </summary>
    Public Function GetSearchFieldSQL(ByVal strFilterField As String, ByVal strKeyword As String) As String
10:     On Error GoTo ErrorHandler

20:     Dim strSQL As String = ""
30:     strSQL = strFilterField & " Like '%" & Replace(strKeyword, "'", "''") & "%'"

40:     Return strSQL

ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "fAdvancedSearch.GetSearchFieldSQL", "")
    End Function

    ''' <summary>
    ''' Builds the filter for whichever entry is chosen in cmbSearchFields. An empty result means no
    ''' filter, which is what an unset control, an unknown field or a rejected keyword produce.
    ''' </summary>
    Private Function GetSQLWhereFilter() As String
10:     On Error GoTo ErrorHandler
20:     Dim strSQL As String = ""

30:     Dim strSearchField As String = cmbSearchFields.Text
40:     Select Case strSearchField
            ' An empty keyword or "*" gives no filter. A numeric keyword is matched against ID
            ' only. Any other keyword must be at least 3 characters, counted before trimming, and
            ' is then matched against ProjectValue, ActivityValue or Subject.
            Case LANG_KEYWORDS

50:             If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then
60:                 If IsNumeric(txtKeyword.Text) Then
70:                     strSQL = GetSearchFieldSQL("ID", Trim(txtKeyword.Text))
80:
                    Else
90:                     If Len(txtKeyword.Text) < 3 Then
100:                        Call PopupMessage(LANG_KEYWORDS_3CHARS, "Personal TimeSheet Common Library")
110:                        tsWarning.Text = LANG_KEYWORDS_3CHARS
120:                        Exit Function
                        End If

140:                    strSQL = GetSearchFieldSQL("ProjectValue", Trim(txtKeyword.Text))
150:                    strSQL = strSQL & " OR " & GetSearchFieldSQL("ActivityValue", Trim(txtKeyword.Text))
170:                    strSQL = strSQL & " OR " & GetSearchFieldSQL("Subject", Trim(txtKeyword.Text))
190:
200:
                    End If
210:
                End If
220:
            ' The text returned here ends with an ORDER BY clause, so it has to be the last part
            ' of the statement; nothing can be joined after it. With no project chosen, the
            ' activity is ignored.
            Case LANG_PROJECT_ACTIVITY
                'Quick Search Filters
                'Project/Activity Filters
230:            If cmbProject.Text <> "" Then
240:                If cmbActivity.Text <> "" Then
250:                    strSQL = strSQL & "ProjectValue = '" & Replace(cmbProject.Text, "'", "''") & "' AND "
260:                    strSQL = strSQL & "ActivityValue = '" & Replace(cmbActivity.Text, "'", "''") & "'"
270:                    strSQL = strSQL & " ORDER BY ActivityValue DESC"
280:
                    Else
290:                    strSQL = strSQL & "ProjectValue = '" & Replace(cmbProject.Text, "'", "''") & "'"
300:                    strSQL = strSQL & " ORDER BY ProjectValue DESC"
310:
                    End If
320:
                End If
360:
            ' Appointment mode filters on Duration; otherwise it filters on TotalWork.
            Case LANG_DURATION
                ' The value must be numeric, but the operator comes straight from cboOperators.
                ' For example, ">" with " 2.5 " gives Duration > 2.5 ORDER BY Duration DESC.
                If Trim(tbDurationValue.Text) <> "" And IsNumeric(Trim(tbDurationValue.Text)) Then
370:                If blnAppointmentMode Then
380:                    strSQL = strSQL & "Duration " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
390:                    strSQL = strSQL & " ORDER BY Duration DESC"
400:
                    Else
410:                    strSQL = strSQL & "TotalWork " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
420:                    strSQL = strSQL & " ORDER BY TotalWork DESC"
430:
                    End If
                End If
440:
            Case LANG_BILLABLE_HOURS
                ' Uses the same operator and value boxes as the duration search, applied to
                ' BillableHours.
                If Trim(tbDurationValue.Text) <> "" And IsNumeric(Trim(tbDurationValue.Text)) Then
450:                strSQL = strSQL & "BillableHours " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
460:                strSQL = strSQL & " ORDER BY BillableHours DESC"
                End If
470:
            Case LANG_IMPORTANCE

                ' Compares Importance as quoted text, so the stored value must match the combo's
                ' text exactly.
                If cmbImportance.Text <> "" Then
480:                strSQL = strSQL & "Importance = '" & Replace(cmbImportance.Text, "'", "''") & "'"
                End If
490:
            Case LANG_CUSTOM_LISTS
                ' Both a field name and a value are needed. The field name is wrapped in brackets
                ' with any "]" doubled, so Cost]Code becomes [Cost]]Code]. The value is quoted
                ' with doubled single quotes.
                If Trim(cboCustomFieldNames.Text) <> "" And Trim(cboCustomFieldValue.Text) <> "" Then
500:                strSQL = strSQL & "[" & Replace(Trim(cboCustomFieldNames.Text), "]", "]]") & "] = '" & Replace(Trim(cboCustomFieldValue.Text), "'", "''") & "'"
                End If
510:
            ' Unrecognised search fields fall through, and an empty filter is returned.
            Case Else
520:
        End Select

530:    Return strSQL

ErrorHandler:
550:    Call subGlobalErrorHandler(Err, Erl, "fReports.GetSQLWhereFilter", "")
    End Function

#End Region

#Region " Update Search boxes "

    ''' <summary>
    ''' Returns the operator text exactly as shown in cboOperators, the same text GetSQLWhereFilter
    ''' places between a column and its value.
    ''' </summary>
    Public Function GetOperatorSymbol() As String
10:     On Error GoTo ErrorHandler
20:     Dim strOperator As String = ""
30:     strOperator = cboOperators.Text
        Return strOperator

ErrorHandler:
180:    Call subGlobalErrorHandler(Err, Erl, "Addin.GetOperatorSymbol", "")
    End Function

#End Region

End Class
