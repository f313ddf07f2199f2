' Builds a SQL query from the chosen report type, time period and search filters, runs it, and
' adds each returned row to the result list, where items can be grouped by a value. GetReportSQL
' joins the clause from SelectedFields, a date or empty-value condition for the report type, and
' the filter from GetSQLWhereFilter. SearchTicketsInList runs that query through
' fncReturnDBRecordset, keeps the table in adrTickets and hands each row to subAddValuesToList. If
' no table comes back and the order-field flag is set, ResetUISettings deletes the saved layout
' key for the current search mode from the current user's registry and reapplies captions. Errors
' in each numbered routine go to subGlobalErrorHandler with Erl.
Imports Microsoft.Win32

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Example: with a constant filter X and the Starting type over a chosen period, the result is
    ''' the field clause plus " WHERE ((StartDate BETWEEN a AND b)) AND X". The type condition is
    ''' wrapped in brackets so its own ANDs stay grouped apart from X. Period index 0 adds no date
    ''' range, leaving only the conditions some types apply anyway.
    ''' </summary>
    Private Function GetReportSQL() As String
10:         Dim strSQL As String
30:         Dim strFullSQL As String = ""
40:         Dim strDataSource As String = ""
        ' Read only after the GetTimePeriod call, so both bounds carry whatever it sets for the
        ' selected period text.
        Dim datStartBounds As Date
        Dim datEndBounds As Date
        ' Type-specific condition; it stays empty for Any, Starting, Ending and Reporting when
        ' period index 0 is selected, and then no WHERE is added unless a search filter exists.
        Dim strWhereFilter As String
        ' Filter from the search fields, appended after the type condition with AND.
        Dim strConstantFilter As String

50:         On Error GoTo ErrorHandler

60:         If blnAppointmentMode = True Then
70:             strDataSource = "EndDate"
80:         Else
90:             strDataSource = "DueDate"
100:        End If

110:        Call GetTimePeriod(cboTimePeriod.Text, datStartBounds, datEndBounds)

120:        strWhereFilter = ""
130:        strConstantFilter = ""

140:        strConstantFilter = GetSQLWhereFilter()

        ' Set up the from/joins clause :
150:        strFullSQL = SelectedFields()

160:        Select Case cmbReportType.Text
            ' Time sheets
            Case mLanguages.LANG_ANY
170:                If cboTimePeriod.SelectedIndex <> 0 Then
180:                    strWhereFilter = LoadCommonTimePeriodSQL(datStartBounds, datEndBounds)
190:                End If
            ' Range is tested on StartDate, whatever the appointment mode.
            Case mLanguages.LANG_TIMESHEETS_STARTING
210:                If cboTimePeriod.SelectedIndex <> 0 Then
220:                    strWhereFilter = strWhereFilter & "(StartDate BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
230:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ")"
240:                End If
            ' Uses EndDate in appointment mode and DueDate otherwise, as set in strDataSource.
            Case mLanguages.LANG_TIMESHEETS_ENDING
260:                If cboTimePeriod.SelectedIndex <> 0 Then
270:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
280:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ")"
290:                End If
            ' Range is tested on ReportedDate.
            Case mLanguages.LANG_TIMESHEETS_REPORTING
310:                If cboTimePeriod.SelectedIndex <> 0 Then
320:                    strWhereFilter = strWhereFilter & "(ReportedDate BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
330:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ")"
340:                End If
            ' Ongoing means the date column is later than the current time; with a period, the
            ' range is also required, so a period that ends before now returns no rows.
            Case mLanguages.LANG_TIMESHEETS_ONGOING
360:                If cboTimePeriod.SelectedIndex <> 0 Then
370:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
380:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ") AND "
390:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " > " & mDBFunctions.GetCorrectDBdateFormat(Now, False) & ")"
400:                Else
410:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " > " & mDBFunctions.GetCorrectDBdateFormat(Now, False) & ")"
420:                End If
            ' Completed is the mirror of Ongoing: the date column must be earlier than the current
            ' time, plus the range when a period is chosen.
            Case mLanguages.LANG_TIMESHEETS_COMPLETED
680:                If cboTimePeriod.SelectedIndex <> 0 Then
690:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
700:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ") AND "
710:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " < " & mDBFunctions.GetCorrectDBdateFormat(Now, False) & ")"
720:                Else
730:                    strWhereFilter = strWhereFilter & "(" & strDataSource & " < " & mDBFunctions.GetCorrectDBdateFormat(Now, False) & ")"
740:                End If
            ' A NULL and an empty string both count as an empty project; the period range here is
            ' tested on StartDate, not strDataSource.
            Case mLanguages.LANG_TIMESHEETS_WITH_EMPTY_PROJECT
760:                If cboTimePeriod.SelectedIndex <> 0 Then
770:                    strWhereFilter = strWhereFilter & "(StartDate BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
780:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ") AND "
790:                    strWhereFilter = strWhereFilter & "(ProjectValue IS NULL OR ProjectValue = '')"
800:                Else
810:                    strWhereFilter = strWhereFilter & "(ProjectValue IS NULL OR ProjectValue = '')"
820:                End If
            ' Same as the empty-project case, applied to ActivityValue.
            Case mLanguages.LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY
840:                If cboTimePeriod.SelectedIndex <> 0 Then
850:                    strWhereFilter = strWhereFilter & "(StartDate BETWEEN " & mDBFunctions.GetCorrectDBdateFormat(datStartBounds, True) & " AND "
860:                    strWhereFilter = strWhereFilter & mDBFunctions.GetCorrectDBdateFormat(datEndBounds, False) & ") AND "
870:                    strWhereFilter = strWhereFilter & "(ActivityValue IS NULL OR ActivityValue = '')"
880:                Else
890:                    strWhereFilter = strWhereFilter & "(ActivityValue IS NULL OR ActivityValue = '')"
900:                End If
        End Select

1010:       If strConstantFilter <> "" Then
1020:           If strWhereFilter <> "" Then
                ' Where filters plus search filters
1030:               strFullSQL = strFullSQL & " WHERE (" & strWhereFilter & ") AND " & strConstantFilter
1040:           Else
                'no where filters but search filters present
1050:               strFullSQL = strFullSQL & " WHERE " & strConstantFilter
1060:           End If
1070:       Else
1080:           If strWhereFilter <> "" Then
                ' Where filters, but no search filter :
1090:               strFullSQL = strFullSQL & " WHERE " & strWhereFilter
1100:           End If
1110:       End If

1120:       GetReportSQL = strFullSQL

1130:       Exit Function

' After the handler the function ends without assigning a result, so it returns Nothing.
ErrorHandler:
1140:       Call subGlobalErrorHandler(Err, Erl, "fReports.GetReportSQL", "")

    End Function

    ''' <summary>
    ''' Returns the number of rows found; it is 0 when the query returns no rows or no table. The
    ''' table is kept in adrTickets, which lives beyond this call.
    ''' </summary>
    Private Function SearchTicketsInList() As Integer

10:         Dim lngCount As Long
20:         Dim blnOrderFieldExists As Boolean
30:         Dim strSQL As String
        Dim adrChildTickets As DataTable
        Dim drTicket As DataRow

40:         On Error GoTo ErrorHandler

        ' Call to the function that creates the SQLs needed for searching data into the database
50:         strSQL = GetReportSQL()

        ' Initialize counter that contain data collected by the tickets Recordset to 0.
70:         lngCount = 0

        ' Create ticket Recordset.
80:         adrTickets = fncReturnDBRecordset(strSQL, Nothing, True, blnOrderFieldExists)

        ' To see if there is any data in the Recordset.
        ' Will not bother adding the data if there is not any.
90:         If Not adrTickets Is Nothing Then
100:            lngCount = adrTickets.Rows.Count
110:            If lngCount > 0 Then
                ' Displaying the data collected.
                ' Call to the procedure in the Module that adds values.

120:                For Each drTicket In adrTickets.Rows

130:                    Call subAddValuesToList(drTicket)

140:                Next

150:            End If
160:        Else
170:            If blnOrderFieldExists Then
180:                ResetUISettings()
190:            End If
200:        End If

210:        SearchTicketsInList = lngCount

220:        Exit Function

' On error the result is never assigned, so the caller receives 0.
ErrorHandler:
230:        Call subGlobalErrorHandler(Err, Erl, "Search.SearchTicketsInList", "")

    End Function

    ''' <summary>
    ''' Only the Search and SummaryReport modes have a key to delete; in any other mode nothing is
    ''' deleted, but captions are still reapplied.
    ''' </summary>
    Private Sub ResetUISettings()
        ' Reset UI To delete registry settings, might be invalid after viewing layout changed

10:         On Error GoTo ErrorHandler

20:         Select Case SearchMode
            ' Removes the saved layout for the search screen.
            Case enSearchMode.Search
                ' Reset UI :
30:                 Call mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\PTO\SearchUI", "")
            ' Removes the saved layout for the summary report screen.
            Case enSearchMode.SummaryReport
                ' Reset UI :
70:                 Call mRegistry.DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\PTO\SummaryReportsUI", "")
        End Select

        ' Runs after the key deletion, so captions are set without the removed layout values.
        Call subSetCaptions()

90:         Exit Sub

ErrorHandler:
100:        Call subGlobalErrorHandler(Err, Erl, "Search.ResetUISettings", "")

    End Sub

    ''' <summary>
    ''' Example: report type LANG_ANY with a period gives "TimeSheets : " followed by the period
    ''' label that GetTimePeriod returns; any other type text is used unchanged.
    ''' </summary>
    Public Function GetReportHeader(ByVal strReportType As String, ByVal strPeriod As String) As String
        Dim strHeader As String = ""

10:         On Error GoTo ErrorHandler

30:         If strReportType = mLanguages.LANG_ANY Then
40:             strReportType = "TimeSheets"
50:         End If

60:         strHeader = strReportType & " : " & GetTimePeriodHeader(strPeriod)

70:         GetReportHeader = strHeader

80:         Exit Function

ErrorHandler:
90:         Call subGlobalErrorHandler(Err, Erl, "Search.GetReportHeader", "")

    End Function

    ''' <summary>
    ''' The label is the return value of GetTimePeriod; the bounds it receives are not used here.
    ''' </summary>
    Public Function GetTimePeriodHeader(ByVal strPeriod As String) As String

        Dim datStartBounds As Date
        Dim datEndBounds As Date
        Dim strTimePeriodHeader As String

10:         On Error GoTo ErrorHandler

20:         strTimePeriodHeader = ""
        ' Call to the function that gets the lower and the higher boundaries according to the standard time period selected
60:         strTimePeriodHeader = GetTimePeriod(strPeriod, datStartBounds, datEndBounds)

70:         GetTimePeriodHeader = strTimePeriodHeader

80:         Exit Function

ErrorHandler:
90:         Call subGlobalErrorHandler(Err, Erl, "Search.GetTimePeriodHeader", "")

    End Function

    ''' <summary>
    ''' dicGroups records each value already made into a group, so every distinct non-empty value
    ''' creates exactly one ListViewGroup. An empty value leaves the item's group unchanged.
    ''' </summary>
    Private Sub AddToGroup(ByRef objTicketItem As ListViewItem, ByVal strValue As String)

        Dim lvwListViewGroup As ListViewGroup = Nothing

        If strValue <> "" Then
            ' Check if group exist :
            If Not dicGroups.ContainsKey(strValue) Then
                ' Not present, add :
                Call dicGroups.Add(strValue, strValue)
                ' The group key and header are both strValue, so the lookup by name on the next
                ' line finds this group.
                Call lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
            End If
            ' Relate item to group
            objTicketItem.Group = lvResult.Groups(strValue)
        End If

    End Sub

End Class
