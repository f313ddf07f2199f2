' Builds the SQL that finds timesheet records for the search and report screens, runs it and fills
' the result list, then offers helpers for report headings and list grouping. GetReportSQL
' combines the field list from SelectedFields, a report-type condition from the report-type and
' time-period combos, an optional own-records scope and the extra filter from GetSQLWhereFilter
' into one statement. SearchTicketsInList runs that statement, keeps the rows in the form-level
' adrTickets table and hands each row to subAddValuesToList. When the query returns nothing and
' the data call sets its flag, ResetUISettings removes the saved layout for the current search
' mode. blnAppointmentMode decides whether EndDate or DueDate acts as the closing date throughout.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Partial Public Class frmSearch
	Inherits System.Windows.Forms.Form

	'dictionary of groups

    'current search mode

    'datatable that holds the report data

    '**************** SHARED CODE *********************
    Private Function LoadCommonTimePeriodSQL(ByVal dteStartDate As Date, ByVal dteEndDate As Date) As String
10:     On Error GoTo ProcError

20:     Dim strResult As String = ""
30:     strResult = "(StartDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
40:     strResult = strResult & "StartDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "
50:     If blnAppointmentMode Then
60:         strResult = strResult & "(EndDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
70:         strResult = strResult & "EndDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "
        Else
90:         strResult = strResult & "(DueDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
100:        strResult = strResult & "DueDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ") OR "
        End If
120:    strResult = strResult & "(ReportedDate >= " & GetCorrectDBdateFormat(dteStartDate, True) & " AND "
130:    strResult = strResult & "ReportedDate <= " & GetCorrectDBdateFormat(dteEndDate, False) & ")"
140:    LoadCommonTimePeriodSQL = strResult

        ' Leaves before the ProcError label so a successful run does not fall into the error
        ' handler.
        Exit Function

' On any error the handler reports it with the last line label from Erl, and the function exits
' without assigning a result, so the caller gets Nothing.
ProcError:
160:    subGlobalErrorHandler(Err, Erl(), "Search.LoadCommonTimePeriodSQL", "")
        Exit Function


    End Function

    ''' <summary>
    ''' Returns the complete statement, which is SelectedFields plus an optional WHERE clause. The
    ''' type condition is always wrapped in parentheses before being ANDed with the
    ''' GetSQLWhereFilter text, because the Any condition is a chain of ORs. Without the wrapping,
    ''' "A OR B AND F" would apply F only to B. With no type condition and no filter, no WHERE is
    ''' added and every row is selected.
    ''' </summary>
    Private Function GetReportSQL() As String
30:     Dim strResult As String = ""
40:     Dim strField As String = ""
        ' dteStart and dteEnd are only used in the branches where cboTimePeriod is not at index 0,
        ' so any values they hold otherwise never reach the SQL.
        Dim dteStart As Date
        Dim dteEnd As Date

50:     On Error GoTo ProcError

60:     If blnAppointmentMode Then
70:         strField = "EndDate"
        Else
90:         strField = "DueDate"
        End If

110:    GetTimePeriod(cboTimePeriod.Text, dteStart, dteEnd)
120:    Dim strReportSQL As String = ""

130:    Dim strTimePeriod As String = ""
140:    strTimePeriod = GetSQLWhereFilter()
150:    strResult = SelectedFields()

160:    Select Case cmbReportType.Text
            ' Any matches a record if its start, closing or reported date falls in the period,
            ' using LoadCommonTimePeriodSQL. With index 0 it adds no condition at all.
            Case LANG_ANY
170:            If cboTimePeriod.SelectedIndex <> 0 Then
180:                strReportSQL = LoadCommonTimePeriodSQL(dteStart, dteEnd)
                End If
            ' Index 0 of cboTimePeriod means no date limit throughout this Select. In the limited
            ' branches the lower bound is formatted with True and the upper bound with False.
            Case LANG_TIMESHEETS_STARTING
210:            If cboTimePeriod.SelectedIndex <> 0 Then
220:                strReportSQL = strReportSQL & "(StartDate BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
230:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ")"
                End If
            ' Matches on the closing date, which is EndDate in appointment mode and DueDate
            ' otherwise.
            Case LANG_TIMESHEETS_ENDING
260:            If cboTimePeriod.SelectedIndex <> 0 Then
270:                strReportSQL = strReportSQL & "(" & strField & " BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
280:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ")"
                End If
            Case LANG_TIMESHEETS_REPORTING
310:            If cboTimePeriod.SelectedIndex <> 0 Then
320:                strReportSQL = strReportSQL & "(ReportedDate BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
330:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ")"
                End If
            ' Ongoing means the closing date is still after the current time. Without a period,
            ' only that test is applied.
            Case LANG_TIMESHEETS_ONGOING
360:            If cboTimePeriod.SelectedIndex <> 0 Then
370:                strReportSQL = strReportSQL & "(" & strField & " BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
380:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
390:                strReportSQL = strReportSQL & "(" & strField & " > " & GetCorrectDBdateFormat(Now, False) & ")"
                Else
410:                strReportSQL = strReportSQL & "(" & strField & " > " & GetCorrectDBdateFormat(Now, False) & ")"
                End If
            ' With a period, the record must start on or after the period start and close on or
            ' before its end, so it lies wholly inside the period. Approved must be set and
            ' non-zero.
            Case LANG_TIMESHEETS_APPROVED
440:            If cboTimePeriod.SelectedIndex <> 0 Then
450:                strReportSQL = strReportSQL & "(StartDate >= " & GetCorrectDBdateFormat(dteStart, True) & " AND "
460:                strReportSQL = strReportSQL & strField & " <=" & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
470:                strReportSQL = strReportSQL & "(Approved IS NOT NULL AND Approved <> 0)"
                Else
490:                strReportSQL = strReportSQL & "(Approved IS NOT NULL AND Approved <> 0)"
                End If
            ' Declined requires Approved to equal 0 and ApprovedBy to be filled in. The filled-in
            ' ApprovedBy separates a declined record from one still waiting.
            Case LANG_TIMESHEETS_DECLINED
520:            If cboTimePeriod.SelectedIndex <> 0 Then
530:                strReportSQL = strReportSQL & "(StartDate >= " & GetCorrectDBdateFormat(dteStart, True) & " AND "
540:                strReportSQL = strReportSQL & strField & " <=" & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
550:                strReportSQL = strReportSQL & "(Approved IS NOT NULL AND Approved = 0) AND (ApprovedBy IS NOT NULL AND ApprovedBy <> '')"
                Else
570:                strReportSQL = strReportSQL & "(Approved IS NOT NULL AND Approved = 0) AND (ApprovedBy IS NOT NULL AND ApprovedBy <> '')"
                End If
            ' Pending accepts a null or zero Approved together with an empty or null ApprovedBy,
            ' which is the reverse of the declined test.
            Case LANG_TIMESHEETS_PENDING_APPROVAL
600:            If cboTimePeriod.SelectedIndex <> 0 Then
610:                strReportSQL = strReportSQL & "(StartDate >= " & GetCorrectDBdateFormat(dteStart, True) & " AND "
620:                strReportSQL = strReportSQL & strField & " <=" & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
630:                strReportSQL = strReportSQL & "(Approved IS NULL OR Approved = 0) AND (ApprovedBy IS NULL OR ApprovedBy = '')"
                Else
650:                strReportSQL = strReportSQL & "(Approved IS NULL OR Approved = 0) AND (ApprovedBy IS NULL OR ApprovedBy = '')"
                End If
            ' Completed means the closing date is already before the current time, which mirrors
            ' the Ongoing test.
            Case LANG_TIMESHEETS_COMPLETED
680:            If cboTimePeriod.SelectedIndex <> 0 Then
690:                strReportSQL = strReportSQL & "(" & strField & " BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
700:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
710:                strReportSQL = strReportSQL & "(" & strField & " < " & GetCorrectDBdateFormat(Now, False) & ")"
                Else
730:                strReportSQL = strReportSQL & "(" & strField & " < " & GetCorrectDBdateFormat(Now, False) & ")"
                End If
            ' The empty-project and empty-activity cases count both NULL and an empty string as
            ' empty, and limit the date on StartDate only.
            Case LANG_TIMESHEETS_WITH_EMPTY_PROJECT
760:            If cboTimePeriod.SelectedIndex <> 0 Then
770:                strReportSQL = strReportSQL & "(StartDate BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
780:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
790:                strReportSQL = strReportSQL & "(ProjectValue IS NULL OR ProjectValue = '')"
                Else
810:                strReportSQL = strReportSQL & "(ProjectValue IS NULL OR ProjectValue = '')"
                End If
            Case LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY
840:            If cboTimePeriod.SelectedIndex <> 0 Then
850:                strReportSQL = strReportSQL & "(StartDate BETWEEN " & GetCorrectDBdateFormat(dteStart, True) & " AND "
860:                strReportSQL = strReportSQL & GetCorrectDBdateFormat(dteEnd, False) & ") AND "
870:                strReportSQL = strReportSQL & "(ActivityValue IS NULL OR ActivityValue = '')"
                Else
890:                strReportSQL = strReportSQL & "(ActivityValue IS NULL OR ActivityValue = '')"
                End If


        End Select
920:    If optScopeMyTickets.Checked Then
930:        If strCurrentUserName <> "" Then
940:            If strReportSQL = "" Then
950:                strReportSQL = "(ReportedBy LIKE '%" & EscapeSingleQuote(strCurrentUserName) & "%')"
                Else
970:                strReportSQL = "(" & strReportSQL & ") AND (ReportedBy LIKE '%" & EscapeSingleQuote(strCurrentUserName) & "%')"
                End If
            End If
        End If

        'project filter
1010:   If strTimePeriod <> "" Then
1020:       If strReportSQL <> "" Then
1030:           strResult = strResult & " WHERE (" & strReportSQL & ") AND " & strTimePeriod
            Else
1050:           strResult = strResult & " WHERE " & strTimePeriod
            End If
        Else
            'only time period selected...
1080:       If strReportSQL <> "" Then
1090:           strResult = strResult & " WHERE " & strReportSQL
            End If
        End If

1120:   GetReportSQL = strResult

        ' The own-records scope uses ReportedBy LIKE '%name%', a substring match, so any
        ' ReportedBy value that contains the current user name is included. It is skipped when the
        ' name is empty.
        Exit Function

' An error leaves the result unassigned, so SearchTicketsInList then runs an empty statement.
ProcError:
1140:   subGlobalErrorHandler(Err, Erl(), "fReports.GetReportSQL", "")
        Exit Function


    End Function

    ''' <summary>
    ''' Returns the number of rows found, or 0 when the data call gives back Nothing. The Long count
    ''' is narrowed to Integer implicitly under Option Strict Off. adrTickets stays set for other
    ''' members of the form that read the report data.
    ''' </summary>
    Private Function SearchTicketsInList() As Integer
        ' blnNoNeedToClose is filled by fncReturnDBRecordset. It is read only when no table is
        ' returned, and then decides whether the saved UI settings are wiped.
        Dim blnNoNeedToClose As Boolean
        Dim strSQL As String
        Dim lngRows As Long
        Dim adrRow As DataRow

40:     On Error GoTo ProcError

        'get ticketIDs that meet the requirements

50:     strSQL = GetReportSQL()

70:     lngRows = 0
80:     adrTickets = fncReturnDBRecordset(strSQL, Nothing, True, blnNoNeedToClose)
        'If a record is returned with sufficient access permissions...
90:     If adrTickets IsNot Nothing Then
100:        lngRows = adrTickets.Rows.Count

            'For each of the ticketIDs returned from the function
            ' fncGetProjectTicketRecordsetIDs add the ticket infomation to the datagrid
110:        If lngRows > 0 Then
120:            For Each adrRow In adrTickets.Rows
                    'Add values to list
130:                subAddValuesToList(adrRow)
                Next
            End If
        Else
180:        If blnNoNeedToClose Then
190:            ResetUISettings()
            End If
        End If

220:    SearchTicketsInList = lngRows


        Exit Function

' On error the function returns 0, so the caller sees the same result as an empty search.
ProcError:
240:    subGlobalErrorHandler(Err, Erl(), "Search.SearchTicketsInList", "")
        Exit Function


    End Function

    ''' <summary>
    ''' Deletes the registry key under HKEY_CURRENT_USER that holds the saved layout for the active
    ''' search mode, then reloads the captions. For a mode not listed here, nothing is deleted, but
    ''' the captions are still reloaded.
    ''' </summary>
    Private Sub ResetUISettings()
10:     On Error GoTo ProcError

20:     Select Case SearchMode
            Case enSearchMode.Search
30:             DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTO\SearchUI", "")
            Case enSearchMode.Audit
50:             DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTO\AuditUI", "")
            Case enSearchMode.SummaryReport
70:             DeleteKey(RegistryHive.CurrentUser, "Software\PeldeNor\TTO\SummaryReportsUI", "")
        End Select
        'load the caption
        subSetCaptions()

90:     Exit Sub

ProcError:
100:    subGlobalErrorHandler(Err, Erl(), "Search.ResetUISettings", "")
        Exit Sub


    End Sub

    ''' <summary>
    ''' Produces a heading such as "TimeSheets : " followed by the period text. The Any type is
    ''' shown as "TimeSheets" instead of its own caption, and other types are shown as passed in.
    ''' </summary>
    Public Function GetReportHeader(ByVal strReportType As String, ByVal strPeriod As String) As String
10:     On Error GoTo ProcError

20:     Dim strResult As String = ""

30:     If strReportType = LANG_ANY Then
40:         strReportType = "TimeSheets"
        End If


60:     strResult = strReportType & " : " & GetTimePeriodHeader(strPeriod)

70:     GetReportHeader = strResult

        Exit Function

ProcError:
90:     subGlobalErrorHandler(Err, Erl(), "Search.GetReportHeader", "")
        Exit Function


    End Function
    ''' <summary>
    ''' Returns only the text from GetTimePeriod for the given period name. The start and end dates
    ''' it works out are discarded here.
    ''' </summary>
    Public Function GetTimePeriodHeader(ByVal strPeriod As String) As String
        Dim dteStartDate As Date
        Dim dteEndDate As Date

10:     On Error GoTo ProcError

20:     Dim strResult As String = ""

60:     strResult = GetTimePeriod(strPeriod, dteStartDate, dteEndDate)

70:     GetTimePeriodHeader = strResult

        Exit Function

ProcError:
90:     subGlobalErrorHandler(Err, Erl(), "Search.GetTimePeriodHeader", "")
        Exit Function


    End Function

    ''' <summary>
    ''' Puts the item in a list group whose key and header are both strValue, and creates the group
    ''' on first use. dicGroups records which names have already been added to lvResult, so a value
    ''' seen twice reuses one group. For example, two items with "ProjA" end up sharing one group.
    ''' An empty value leaves the item's group unchanged.
    ''' </summary>
    Private Sub AddToGroup(ByRef objTicketItem As ListViewItem, ByVal strValue As String)
        Dim objGroup As ListViewGroup = Nothing
        If strValue <> "" Then
            'check if group exists
            If Not dicGroups.ContainsKey(strValue) Then
                dicGroups.Add(strValue, strValue)
                lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
            End If
            ' Looks the group up by its key, which was set to strValue when the group was created.
            objTicketItem.Group = lvResult.Groups.Item(strValue)
        End If
    End Sub
End Class
