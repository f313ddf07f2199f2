Imports System.ComponentModel
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper

''' <summary>
''' The counts of the ticket dashboard (frmSearch, dashboard panel). Each count is the number of
''' items of the selected ticket list that meet one condition; the condition is handed back so a
''' click on the count lists the same tickets (frmSearch.TimeSearchAction).
''' </summary>
Public Module mDashboard

    ''' <summary>The dashboard's boxes.</summary>
    Public Enum eSummary
        All = 0
        Today = 1
        Open = 2
        Resolved = 3
        Unassigned = 4
        Unanswered = 5
        BreachedToday = 6
        BreachWeek = 7
        ''' <summary>The box captioned "Rejected": tickets marked rejected.</summary>
        Breach = 8
        DueLastWeek = 9
        DueToday = 10
        DueThisWeek = 11
        DueNextWeek = 12
    End Enum

    Private objDashboardConnection As cSharePointConnection

    ''' <summary>
    ''' Counts the items of objSelectedConfigureList for intSummary (only the user's own with
    ''' blnMyTickets). strQueryXML gets the bare CAML condition ("*" for every item), which
    ''' SearchTicketsInList takes as it is. blnConnect opens the list anew (the first count of a
    ''' refresh); the later counts reuse that connection. A cancelled worker sets blnAbort and
    ''' e.Cancel and counts nothing. Returns -1 when the list cannot be read.
    ''' </summary>
    Public Function LoadSummaryItem(ByVal intSummary As eSummary, ByRef strQueryXML As String, ByVal blnMyTickets As Boolean, ByVal objWorker As BackgroundWorker, ByVal e As DoWorkEventArgs, ByRef blnAbort As Boolean, ByVal blnConnect As Boolean) As Integer
10:     On Error GoTo ErrorHandler
        Dim strCondition As String
        Dim colItems As List(Of ListItem)
        Dim blnAuthenticated As Boolean
        Dim blnMore As Boolean

20:     If objWorker IsNot Nothing AndAlso objWorker.CancellationPending Then
30:         blnAbort = True
40:         If e IsNot Nothing Then e.Cancel = True
50:         Return 0
60:     End If

70:     strCondition = GetSummaryCondition(intSummary)
80:     If blnMyTickets Then strCondition = AddMyTicketsCondition(strCondition)
90:     If strCondition = "" Then strQueryXML = "*" Else strQueryXML = strCondition

100:    If blnConnect Or objDashboardConnection Is Nothing Then
110:        objDashboardConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.Search, False)
120:    End If
130:    If objDashboardConnection Is Nothing Then Return -1

140:    colItems = objDashboardConnection.GetListItems2(New List(Of String)({"ID"}), IIf(strCondition = "", "", "<Query><Where>" & strCondition & "</Where></Query>"), blnAuthenticated, blnMore)
150:    If colItems Is Nothing Then Return -1
160:    Return colItems.Count
ErrorHandler:
170:    subGlobalErrorHandler(Err, Erl, "mDashboard.LoadSummaryItem", CStr(intSummary))
        Return -1
    End Function

    ''' <summary>
    ''' The CAML condition of a box; "" for every item. Weeks run Monday to Sunday. A box whose
    ''' column the list does not map (FirstResponseTime, Rejected) counts the open tickets without it.
    ''' </summary>
    Public Function GetSummaryCondition(ByVal intSummary As eSummary) As String
        Dim dtToday As Date = Today
        Dim dtWeekStart As Date = dtToday.AddDays(1 - Weekday(dtToday, FirstDayOfWeek.Monday))
        Dim strNotResolved As String = mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
        Dim strDue As String = mSharePoint.GetSharePointFieldName("DueDate")

        Select Case intSummary
            Case eSummary.All
                Return ""
            Case eSummary.Today
                Return mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtToday, "=", False)
            Case eSummary.Open
                Return strNotResolved
            Case eSummary.Resolved
                Return mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "=", False)
            Case eSummary.Unassigned
                Return "<And>" & strNotResolved & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", IIf(objSelectedConfigureList.intSharePointDataTypeForTechnician = 0, "User", "Text"), "IsNull", False) & "</And>"
            Case eSummary.Unanswered
                If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("FirstResponseTime") Then Return strNotResolved
                Return "<And>" & strNotResolved & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("FirstResponseTime"), Nothing, "IsNull", False) & "</And>"
            Case eSummary.BreachedToday
                Return "<And>" & strNotResolved & "<And>" & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, dtToday, ">=", True) & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, Now, "<=", True) & "</And></And>"
            Case eSummary.BreachWeek
                Return "<And>" & strNotResolved & "<And>" & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, dtWeekStart, ">=", True) & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, Now, "<=", True) & "</And></And>"
            Case eSummary.Breach
                If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") Then Return strNotResolved
                Return mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Rejected"), "1", "Boolean", "=", False)
            Case eSummary.DueToday
                Return "<And>" & strNotResolved & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, dtToday, "=", False) & "</And>"
            Case eSummary.DueLastWeek
                Return DueBetween(strNotResolved, strDue, dtWeekStart.AddDays(-7), dtWeekStart.AddDays(-1))
            Case eSummary.DueThisWeek
                Return DueBetween(strNotResolved, strDue, dtWeekStart, dtWeekStart.AddDays(6))
            Case eSummary.DueNextWeek
                Return DueBetween(strNotResolved, strDue, dtWeekStart.AddDays(7), dtWeekStart.AddDays(13))
        End Select
        Return ""
    End Function

    Private Function DueBetween(ByVal strNotResolved As String, ByVal strDue As String, ByVal dtFrom As Date, ByVal dtTo As Date) As String
        Return "<And>" & strNotResolved & "<And>" & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, dtFrom, ">=", False) & mSharePoint.getQueryXMLLogicalOperatorDate(strDue, dtTo, "<=", False) & "</And></And>"
    End Function

    ''' <summary>
    ''' The condition narrowed to the tickets assigned to the user, as the search's "My Tickets"
    ''' scope builds it (the signed-in user for a person column, the Outlook name for a text one).
    ''' </summary>
    Private Function AddMyTicketsCondition(ByVal strCondition As String) As String
        Dim strMine As String
        If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
            strMine = mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "Contains", True)
        Else
            strMine = mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), mRedemption.OutlookCurrentUserName, "Text", "Contains", mRedemption.OutlookCurrentUserName = "")
        End If
        If strCondition = "" Then Return strMine
        Return "<And>" & strCondition & strMine & "</And>"
    End Function

End Module
