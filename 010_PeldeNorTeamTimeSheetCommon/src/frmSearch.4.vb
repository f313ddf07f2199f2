' Builds the SQL text and status-bar text for the timesheet search form from the current state of
' its controls. SelectedFields composes the SELECT list and source table from the appointment/task
' mode, the grouping choice and the chosen custom columns. GetSQLWhereFilter turns the selected
' search field and its inputs into a condition, escaping typed text through GetSearchFieldSQL and
' EscapeSingleQuote. GetTimePeriod converts a named period into start and end dates through its
' ByRef arguments and returns a label for it, using TotalDays for month ends. UpdateSearchResults
' reports counts from lvResult and the approval counters, which must be current before it runs.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Private Sub"
    Private Function SelectedFields() As String
        On Error GoTo ErrHandler

        ' The column order in oFields becomes the column order of the SELECT, and the list doubles
        ' as the duplicate check for custom columns further down.
        Dim oFields As New List(Of String)
        Dim strSelect As String = ""
        Dim strWhere As String = ""
        Dim strOrder As String = ""
        Dim strFrom As String = ""
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        oFields.Add("ID")
        oFields.Add("Subject")
        oFields.Add("Approved")
        oFields.Add("ApprovedBy")
        oFields.Add("StartDate")
        oFields.Add("ProjectValue")
        oFields.Add("ActivityValue")
        oFields.Add("TotalCost")

        ' Mode chooses both the source table and the mode-specific columns, so appointments get
        ' EndDate/Duration and tasks get DueDate/TotalWork from the matching table.
        If BlnAppointmentMode Then
            strFrom = " from tReportedAppointments"
            oFields.Add("EndDate")
            oFields.Add("Duration")
        Else
            strFrom = " from tReportedTasks"
            oFields.Add("DueDate") 'Report is: "Start Date ~ Due Date"
            oFields.Add("TotalWork")
        End If
        'END IF

        oFields.Add("ReportedDate") 'Reported Date

        '2013-02-24 added for 8.0
        'Handle Group Fields
        Select Case cmbGroupBy.Text
            ' Project and Activity grouping add nothing here because ProjectValue and
            ' ActivityValue are already in the base list.
            Case LANG_PROJECT
            Case LANG_ACTIVITY

            Case LANG_REPORTED_BY
                oFields.Add("ReportedBy")
            Case LANG_IMPORTANCE
                oFields.Add("Importance")
            Case LANG_CATEGORIES
                oFields.Add("Categories")
        End Select
        'END SELECT

        'If custom fields were chosen, add them here
        If CurrentChosenColumns.DicList.Count > 0 Then
            For Each strColumnName As String In CurrentChosenColumns.DicList.Values
                If oFields.Contains(strColumnName) = False Then
                    ' Custom columns already in the list are skipped, and so are Duration and
                    ' EndDate even in task mode, so a task query never asks tReportedTasks for
                    ' those columns.
                    If strColumnName <> "Duration" And strColumnName <> "EndDate" Then
                        oFields.Add(strColumnName)
                    End If
                End If
            Next
            'End For
        End If
        'END IF

        'Initialize SQL Statement
        For Each oFieldName As String In oFields
            ' Each name is wrapped in brackets so names with spaces stay valid; for example task
            ' mode grouped by Importance yields "SELECT [ID], [Subject], ..., [DueDate],
            ' [TotalWork], [ReportedDate], [Importance] from tReportedTasks".
            If strSelect = "" Then
                strSelect = "[" & oFieldName & "]"
            Else
                strSelect = strSelect & ", [" & oFieldName & "]"
            End If
        Next
        'END FOR

        strSelect = "SELECT " & strSelect & strFrom 'Build Sql statement
        ' Returning here keeps the normal path out of ErrHandler; when an error does occur, Exit
        ' Function leaves the function's default Nothing as the result.
        Return strSelect

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "SelectedFields", "")
        Exit Function
    End Function
    Private Sub UpdateSearchResults()
        On Error GoTo ErrHandler

        ' The total comes from the rows already in lvResult, while intApproved and intDeclined
        ' must already be tallied for the same result set before this runs.
        intTotalTimeSheetsFound = lvResult.Items.Count
        tsWarning.Text = ""

        'change the statusbar
        tsColorDeclined.Text = "Declined (" & intDeclined & ")"
        tsColorApproved.Text = "Approved (" & intApproved & ")"
        ' Pending is whatever is neither approved nor declined, e.g. 10 found with 4 approved and
        ' 1 declined shows "Pending Approval (5)".
        tsColorPending.Text = "Pending Approval (" & intTotalTimeSheetsFound - intApproved - intDeclined & ")"
        tsTotalTimeSheets.Text = "Total: " & intTotalTimeSheetsFound

        If BlnAppointmentMode = True Then
            tsTotalTimeSheets.Image = ilSearch.Images("appointment")
        Else
            tsTotalTimeSheets.Image = ilSearch.Images("task")
        End If

        ' Zero and positive counts get different messages; the ElseIf leaves the warning empty for
        ' a negative count but still shows the label below.
        If intTotalTimeSheetsFound = 0 Then
            tsWarning.Text = "Search Result : No timesheets found!"
        ElseIf intTotalTimeSheetsFound >= 1 Then
            tsWarning.Text = "Search Result : " & intTotalTimeSheetsFound & " timesheets found!"
        End If

        tsWarning.Visible = True

        Exit Sub

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "UpdateSearchResults", "")
        Exit Sub
    End Sub
    Private Function TotalDays(ByVal intMonth As Integer) As Integer
        '''''''''''''''''''''''''''''''''''''''''''''
        'Purpose   : Returns total days in a month

        'Accepts   : intMonth = The number of the month you want to return the number of days for.
        '''''''''''''''''''''''''''''''''''''''''''''

        On Error Resume Next

        ' Values outside 1 to 12, such as 0 or 13, fall to Case Else and return 30.
        Select Case intMonth
            Case 1, 3, 5, 7, 8, 10, 12
                TotalDays = 31 'If month is Jan, Mar, May, Jul, Aug, Oct, or Dec then
            Case 2
                ' February's length tests Year(Now), not a year passed in, and uses only
                ' divisibility by 4.
                If Year(Now()) Mod 4 = 0 Then
                    TotalDays = 29 'Leap Year Is True
                Else
                    TotalDays = 28 'Leap Year Is False
                End If
            Case Else
                TotalDays = 30 'If it's any other month it can only be 30 days.
        End Select

        ' On Error Resume Next plus this Err.Clear keep any error from reaching the caller's Err
        ' object.
        Err.Clear()
    End Function
    ''' <summary>
    ''' Both dates are written back through ByRef and the return value is the display label; on the
    ''' Case Else path the dates are left as the caller passed them.
    ''' </summary>
    Private Function GetTimePeriod(ByVal TimePeriod As String, ByRef dteStartDate As Date, ByRef dteEndDate As Date) As String
        On Error GoTo ErrHandler

        Dim strPeriod As String = ""

        'Get Time periods
        'Reference from Outlook Appointment View
        Select Case TimePeriod
            Case LANG_TODAY
                ' Relative periods keep the current time of day from Now rather than midnight, so
                ' today's start and end are the same instant.
                dteStartDate = Now()
                dteEndDate = Now
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            Case LANG_YESTERDAY
                dteStartDate = DateAdd(DateInterval.Day, -1, Now)
                dteEndDate = DateAdd(DateInterval.Day, -1, Now)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            Case LANG_TOMORROW
                dteStartDate = DateAdd(DateInterval.Day, 1, Now)
                dteEndDate = DateAdd(DateInterval.Day, 1, Now)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            Case LANG_THIS_WEEK
                ' Weekday with Sunday first gives 1 to 7; on a Wednesday (4) the start is Now
                ' minus 3 days (Sunday) and the end is Now plus 3 days (Saturday).
                dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                dteEndDate = DateAdd(DateInterval.Day, 7 - (Weekday(Now, FirstDayOfWeek.Sunday)), Now)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_LAST_WEEK
                dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                dteEndDate = DateAdd(DateInterval.Day, 7 - (Weekday(Now, FirstDayOfWeek.Sunday)), Now)
                ' Last week shifts this week's Sunday-to-Saturday span back by exactly 7 days;
                ' next week shifts it forward by 7.
                dteStartDate = DateAdd(DateInterval.Day, -7, dteStartDate)
                dteEndDate = DateAdd(DateInterval.Day, -7, dteEndDate)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_NEXT_WEEK
                dteStartDate = DateAdd(DateInterval.Day, -(Weekday(Now, FirstDayOfWeek.Sunday) - 1), Now)
                dteEndDate = DateAdd(DateInterval.Day, 7 - (Weekday(Now, FirstDayOfWeek.Sunday)), Now)
                dteStartDate = DateAdd(DateInterval.Day, 7, dteStartDate)
                dteEndDate = DateAdd(DateInterval.Day, 7, dteEndDate)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_THIS_MONTH
                ' This month and this year run from the first day up to the current moment, not to
                ' the period's last day.
                dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                dteEndDate = Now
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_LAST_MONTH
                dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                ' Stepping back from the first of the month avoids day overflow, e.g. from 31
                ' March: 1 March minus one month is 1 February, then the end becomes 1 February's
                ' month with TotalDays(2) as its day; in January the result rolls into the
                ' previous year's December through Year(dteStartDate).
                dteStartDate = DateAdd(DateInterval.Month, -1, dteStartDate)
                dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_NEXT_MONTH
                dteStartDate = DateSerial(Year(Now), Month(Now), 1)
                dteStartDate = DateAdd(DateInterval.Month, 1, dteStartDate)
                dteEndDate = DateSerial(Year(dteStartDate), Month(dteStartDate), TotalDays(Month(dteStartDate)))
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_THIS_YEAR
                dteStartDate = DateSerial(Year(Now), 1, 1)
                dteEndDate = Now
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_LAST_YEAR
                dteStartDate = DateSerial(Year(Now) - 1, 1, 1)
                dteEndDate = DateSerial(Year(Now) - 1, 12, 31)
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_DATE_RANGE
                ' Date range and On read the pickers directly, so the caller does not need to pass
                ' those values in.
                dteStartDate = dtStart.Value
                dteEndDate = dtEnd.Value
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & " to " & FormatDateTime(dteEndDate, DateFormat.ShortDate) & "]"

            Case LANG_ON
                dteStartDate = dtOn.Value
                dteEndDate = dtOn.Value
                strPeriod = TimePeriod & " [" & FormatDateTime(dteStartDate, DateFormat.ShortDate) & "]"

            Case Else
                strPeriod = "All Periods"
        End Select
        'END SELECT

        Return strPeriod

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "GetTimePeriod", "")
        Exit Function
    End Function
#End Region

#Region "Search Functions"
    Public Function GetSearchFieldSQL(ByVal strFilterField As String, ByVal strKeyword As String) As String
        On Error GoTo ErrHandler
        Dim strSql As String = ""

        ' The keyword is escaped and wrapped for a contains match, e.g. ("Subject", "it's") gives
        ' "Subject Like '%it''s%'"; the field name goes in unchanged.
        strSql = strFilterField & " Like '%" & EscapeSingleQuote(strKeyword) & "%'"

        Return strSql

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "fAdvancedSearch.GetSearchFieldSQL", "")
        Exit Function
    End Function

    Private Function GetSQLWhereFilter() As String
        On Error GoTo ErrHandler
        Dim strSql As String = ""
        Dim strSearchField As String = cmbSearchFields.Text

        ' Each branch yields an empty string when its input is blank or invalid, so the caller
        ' gets no condition rather than a partial one.
        Select Case strSearchField
            Case LANG_KEYWORDS
                ' An empty keyword or a lone "*" means no filter at all.
                If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then
                    ' Numeric keywords search only the ID column, still through a Like match, so
                    ' 12 also matches 112 or 120.
                    If IsNumeric(txtKeyword.Text) Then
                        strSql = GetSearchFieldSQL("ID", Trim(txtKeyword.Text))
                    Else
                        If Len(txtKeyword.Text) < 3 Then
                            Call PopupMessage(LANG_KEYWORDS_3CHARS, "Team TimeSheet for Outlook")
                            tsWarning.Text = LANG_KEYWORDS_3CHARS
                            ' Leaving here skips the Return, so the result is the function's
                            ' default Nothing rather than strSql, after the user has been warned.
                            Exit Function
                        End If
                        ' The four Like tests are joined with OR and no surrounding parentheses.
                        strSql = GetSearchFieldSQL("ProjectValue", Trim(txtKeyword.Text))
                        strSql = strSql & " OR " & GetSearchFieldSQL("ActivityValue", Trim(txtKeyword.Text))
                        strSql = strSql & " OR " & GetSearchFieldSQL("ReportedBy", Trim(txtKeyword.Text))

                        'remember Group by "Subject"... 
                        strSql = strSql & " OR " & GetSearchFieldSQL("Subject", Trim(txtKeyword.Text))
                    End If
                    'End IF


                End If
            Case LANG_PROJECT_ACTIVITY
                If cmbProject.Text <> "" Then
                    If cmbActivity.Text <> "" Then
                        strSql = strSql & "ProjectValue = '" & EscapeSingleQuote(cmbProject.Text) & "' AND "
                        strSql = strSql & "ActivityValue = '" & EscapeSingleQuote(cmbActivity.Text) & "'"
                        ' Several branches append an ORDER BY clause to the condition, so this
                        ' text has to go at the very end of the statement it is placed into.
                        strSql = strSql & " ORDER BY ActivityValue DESC"
                    Else
                        strSql = strSql & "ProjectValue = '" & EscapeSingleQuote(cmbProject.Text) & "'"
                        strSql = strSql & " ORDER BY ProjectValue DESC"
                    End If
                    'End If
                End If
                'End IF
            Case LANG_REPORTED_BY
                If cmbReportedBy.Text <> "" Then
                    strSql = strSql & "(" & "ReportedBy" & " Like '%" & EscapeSingleQuote(cmbReportedBy.Text) & "%')"
                    strSql = strSql & " ORDER BY ReportedBy DESC"
                End If
                'End If
            Case LANG_DURATION
                ' The value must be numeric and is inserted without quotes; the operator is taken
                ' as typed in cboOperators.
                If Trim(tbDurationValue.Text) <> "" And IsNumeric(Trim(tbDurationValue.Text)) Then
                    If BlnAppointmentMode = True Then
                        ' Appointment mode compares Duration while task mode compares TotalWork,
                        ' matching the columns SelectedFields adds for each mode.
                        strSql = strSql & "Duration" & " " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
                        strSql = strSql & " ORDER BY Duration DESC"
                    Else
                        strSql = strSql & "TotalWork" & " " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
                        strSql = strSql & " ORDER BY TotalWork DESC"
                    End If
                End If
                'End
            Case LANG_BILLABLE_HOURS
                If Trim(tbDurationValue.Text) <> "" And IsNumeric(Trim(tbDurationValue.Text)) Then
                    strSql = strSql & "BillableHours" & " " & cboOperators.Text & " " & Trim(tbDurationValue.Text)
                    strSql = strSql & " ORDER BY BillableHours DESC"
                End If
                'End
            Case LANG_IMPORTANCE
                If cmbImportance.Text <> "" Then
                    strSql = strSql & "Importance = '" & EscapeSingleQuote(cmbImportance.Text) & "'"
                End If
                'End
            Case LANG_CUSTOM_LISTS
                If Trim(cboCustomFieldNames.Text) <> "" And Trim(cboCustomFieldValue.Text) <> "" Then
                    ' The custom field name is bracketed with any "]" doubled to "]]", and the
                    ' value is quoted and escaped, so both parts may contain those characters.
                    strSql = strSql & "[" & Replace(Trim(cboCustomFieldNames.Text), "]", "]]") & "] = " & "'" & EscapeSingleQuote(Trim(cboCustomFieldValue.Text)) & "'"
                End If
                'End
            Case Else
        End Select
        'End Select

        Return strSql

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "fReports.GetSQLWhereFilter", "")
        Exit Function
    End Function
    Public Function EscapeSingleQuote(strRaw As String) As String
        EscapeSingleQuote = ""

        ' Each apostrophe is doubled, which is how a quote is written inside a single-quoted SQL
        ' literal.
        EscapeSingleQuote = Replace(strRaw, "'", "''")
    End Function

    Public Function GetOperatorSymbol() As String
        On Error GoTo ErrHandler

        ' Returns the operator text exactly as shown in the combo box; GetSQLWhereFilter reads
        ' cboOperators.Text directly for the same value.
        Return cboOperators.Text

ErrHandler:
        Call subGlobalErrorHandler(Err, Erl(), "Addin.GetOperatorSymbol", "")
        Exit Function
    End Function
#End Region
End Class
