' Builds the header text and SharePoint query fragments for the search form's date filters, and
' sorts result rows into list view groups. GetReportHeader puts the report type in front of the
' period text from GetTimePeriodHeader, which gets that text from GetTimePeriod.
' ApplyTimePeriodXML adds a filter for one chosen date field. LoadCommonTimePeriodXML adds an Or
' that matches any date field. Both append to a query string the caller passes by reference, so
' the caller must place the fragment inside its own enclosing elements. AddToGroup uses dicGroups
' alongside lvResult so that each group is created only once.
#Region "Imports"
Imports PeldeNor.TeamIssueTrackerHelper

#End Region ' Imports

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Member Variables"

#End Region ' Member Variables

#Region "Report"

    ''' <summary>
    ''' Returns the report type and the period text joined by " : ". For example, type "Bugs" and
    ''' period text "This Week" give "Bugs : This Week". If an error occurs and
    ''' subGlobalErrorHandler returns, the function reaches its end without a Return and yields
    ''' Nothing rather than a string.
    ''' </summary>
    Public Function GetReportHeader(ByVal strReportType As String, ByVal strPeriod As String) As String
        '------------------------------------------------------------------
        'Purpose: To include time period info in dates report header.
        '------------------------------------------------------------------

10:     On Error GoTo ErrorHandler
20:     Dim strHeader As String = ""

        ' The "any" report type is shown as the tickets label, so the header never shows the any
        ' label itself.
        If strReportType = mLanguages.LANG_ANY Then strReportType = mLanguages.LANG_TICKETS

30:     strHeader = strReportType & " : " & GetTimePeriodHeader(strPeriod)

40:     Return strHeader

' Reached only through On Error, because the Return above ends normal flow before this label.
ErrorHandler:
60:     subGlobalErrorHandler(Err, Erl, "Search.GetReportHeader", "")
    End Function

    ''' <summary>
    ''' Keeps only the string from GetTimePeriod. The start date, end date and between flag are
    ''' local variables that are thrown away, so callers get the period text without its dates.
    ''' </summary>
    Public Function GetTimePeriodHeader(ByVal strPeriod As String) As String
        '------------------------------------------------------------------
        'Purpose: To get time period.
        '------------------------------------------------------------------
10:     On Error GoTo ErrorHandler
20:     Dim strHeader As String = ""
30:     Dim dteStartDate As Date
40:     Dim dteEndDate As Date
50:     Dim blnBetween As Boolean

60:     strHeader = GetTimePeriod(strPeriod, dteStartDate, dteEndDate, blnBetween)

70:     Return strHeader

ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl, "Search.GetTimePeriodHeader", "")
    End Function

#End Region 'Report

#Region "Time Period XML"

    ''' <summary>
    ''' Appends one date filter for strDateField to strQueryXML. Without blnBetween it tests for
    ''' equality with dteStartDate and ignores dteEndDate. With blnBetween it adds an inclusive
    ''' range from start to end, wrapped in And. A field name not matched by any Case adds nothing,
    ''' so the query is left unchanged.
    ''' </summary>
    Private Sub ApplyTimePeriodXML(ByVal strDateField As String, ByRef strQueryXML As String, ByVal blnBetween As Boolean, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
        '------------------------------------------------------------------
        'Purpose: To get time period xml.
        '------------------------------------------------------------------
10:     On Error GoTo ErrorHandler

20:     If Not blnBetween Then
30:         Select Case strDateField
                ' Created and Modified are passed by their literal names, while ResolvedDate,
                ' DueDate and ResponseDate go through GetSharePointFieldName to get their mapped
                ' field names.
                Case "Created"
40:                 strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteStartDate, "=", False)
50:             Case "Modified"
60:                 strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteStartDate, "=", False)
70:             Case "ResolvedDate"
80:                 strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteStartDate, "=", False)
90:             Case "DueDate"
100:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteStartDate, "=", False)
110:            Case "ResponseDate"
120:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteStartDate, "=", False)
130:        End Select

        Else

140:        Select Case strDateField
                ' For Created the range gives And(Created >= start, Created <= end), so items on
                ' both boundary dates match.
                Case "Created"
150:                strQueryXML &= "<And>"
160:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteStartDate, ">=", False)
170:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteEndDate, "<=", False)
180:                strQueryXML &= "</And>"

190:            Case "Modified"
200:                strQueryXML &= "<And>"
210:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteStartDate, ">=", False)
220:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteEndDate, "<=", False)
230:                strQueryXML &= "</And>"

240:            Case "ResolvedDate"
250:                strQueryXML &= "<And>"

260:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteStartDate, ">=", False)
270:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteEndDate, "<=", False)
280:                strQueryXML &= "</And>"

290:            Case "DueDate"
300:                strQueryXML &= "<And>"
310:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteStartDate, ">=", False)
320:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteEndDate, "<=", False)
330:                strQueryXML &= "</And>"

340:            Case "ResponseDate"
350:                strQueryXML &= "<And>"
360:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteStartDate, ">=", False)
370:                strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteEndDate, "<=", False)
380:                strQueryXML &= "</And>"
390:        End Select
        End If

400:    Exit Sub

ErrorHandler:
410:    subGlobalErrorHandler(Err, Erl, "Search.ApplyTimePeriodXML", "")
    End Sub

    ''' <summary>
    ''' Appends a single Or that matches an item if any of its date fields falls in the period. Or
    ''' here takes two children, so every nested Or opening is written first and each later field
    ''' closes one. ResolvedDate and DueDate are always included. ResponseDate is included only when
    ''' the selected list's mappings contain it, and the code checks that key once before the opens
    ''' and again at the closes, so the tags stay balanced. Without ResponseDate the result is
    ''' Or(Or(Or(Created, Modified), Resolved), Due): three opens and three closes. With it there
    ''' are four of each. The between branch builds the same shape with And ranges as the leaves.
    ''' </summary>
    Private Sub LoadCommonTimePeriodXML(ByRef strQueryXML As String, ByVal blnBetween As Boolean, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
        '------------------------------------------------------------------
        'Purpose: To get common time period xml.
        '------------------------------------------------------------------
10:     On Error GoTo ErrorHandler

20:     If Not blnBetween Then
30:         strQueryXML &= "<Or><Or><Or>"
40:         If mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") Then
50:             strQueryXML &= "<Or>"
60:         End If

70:         strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteStartDate, "=", False)
80:         strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteStartDate, "=", False)
90:         strQueryXML &= "</Or>" & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteStartDate, "=", False)
100:        strQueryXML &= "</Or>" & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteStartDate, "=", False)
110:        If mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") Then
120:            strQueryXML &= "</Or>" & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteStartDate, "=", False)
130:        End If
140:        strQueryXML &= "</Or>"
150:    Else
160:        strQueryXML &= "<Or><Or><Or>"
170:        If mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") Then
180:            strQueryXML &= "<Or>"
190:        End If

200:        strQueryXML &= "<And>"
210:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteStartDate, ">=", False)
220:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Created", dteEndDate, "<=", False)
230:        strQueryXML &= "</And>"
240:        strQueryXML &= "<And>"
250:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteStartDate, ">=", False)
260:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dteEndDate, "<=", False)
270:        strQueryXML &= "</And>"
280:        strQueryXML &= "</Or>"

290:        strQueryXML &= "<And>"
300:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteStartDate, ">=", False)
310:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dteEndDate, "<=", False)
320:        strQueryXML &= "</And>"
330:        strQueryXML &= "</Or>"

340:        strQueryXML &= "<And>"
350:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteStartDate, ">=", False)
360:        strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dteEndDate, "<=", False)
370:        strQueryXML &= "</And>"
380:        If mVariables.objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") Then
390:            strQueryXML &= "</Or>"
400:            strQueryXML &= "<And>"
410:            strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteStartDate, ">=", False)
420:            strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dteEndDate, "<=", False)
430:            strQueryXML &= "</And>"
440:        End If
450:        strQueryXML &= "</Or>"
460:    End If

470:    Exit Sub

' An error partway through leaves strQueryXML holding whatever was already appended, which may
' include unclosed tags.
ErrorHandler:
480:    subGlobalErrorHandler(Err, Erl, "Search.LoadCommonTimePeriodXML", "")
    End Sub

#End Region ' Time Period XML

#Region "Group"

    ''' <summary>
    ''' Puts the item into the list view group whose key and header are both strValue, creating that
    ''' group the first time the value appears. An empty value leaves the item's current group
    ''' unchanged. Unlike the methods above, this one has no error handler, so errors propagate to
    ''' the caller.
    ''' </summary>
    Private Sub AddToGroup(ByRef objTicketItem As ListViewItem, ByVal strValue As String)
        '---------------------------------------------------------------
        'Purpose: Add tickets to respective group.
        '---------------------------------------------------------------
        If strValue <> "" Then
            ' dicGroups records which group keys have already been added, so lvResult never gets
            ' two groups for the same value.
            If Not dicGroups.ContainsKey(strValue) Then
                dicGroups.Add(strValue, strValue)
                ' Uses strValue as both the key and the header text, which is what lets the lookup
                ' below find the group by value.
                lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
            End If
            ' Looks up the group by its key string. That key was set to strValue when the group
            ' was created, either on this call or an earlier one.
            objTicketItem.Group = lvResult.Groups(strValue)
        End If

    End Sub

#End Region ' Group

End Class
