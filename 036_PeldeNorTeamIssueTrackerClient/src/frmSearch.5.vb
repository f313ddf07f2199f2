' Builds a SharePoint CAML query from the search form's selections, runs it, and loads the
' matching tickets into the results list. The query is built in stages, each adding to one string.
' First, GetTimePeriod fills the date range and the months flag. Next comes the report-type
' filter, then the chosen search-field filter, then an optional "my tickets" assignee filter. The
' finished fragment is wrapped in Query/Where, and the items come back through mClientSharePoint
' into the form-level dicItems dictionary. Field availability is read from
' objSelectedConfigureList's mappings, and warnings are written to tsWarning.
Option Explicit On

Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Functions"

    ''' <summary>
    ''' Returns dicItems.Count after each item is added to the list with a 1-based running index (1,
    ''' 2, 3…). Every Exit Function path, and the error path, returns the Integer default 0. CAML
    ''' And/Or elements each hold two children, so each stage wraps the existing fragment in an
    ''' extra And only when it is non-empty. For example, "resolved" with no period gives one Eq; a
    ''' numeric keyword "12" then gives &lt;And&gt;{resolved Eq}{ID=12}&lt;/And&gt;. In the "my
    ''' tickets" scope, the AssignTo condition uses the User type with the true flag when the
    ''' technician data type is 0; otherwise it uses the Outlook user name as text.
    ''' </summary>
    Private Function SearchTicketsInList() As Integer
10:     Dim lngID As Long
20:     Dim lstSelectFields As List(Of String)
30:     Dim dtStartDate, dtEndDate As Date
40:     Dim strXMLDateQuery As String = ""
50:     Dim getMonthsOnly As Boolean
60:     Dim blnBuildXML As Boolean
70:     Dim strSearchLbl As String
80:     On Error GoTo ErrorHandler

90:     GetTimePeriod(Me.cboTimePeriod.Text, dtStartDate, dtEndDate, getMonthsOnly)

100:    Select Case Me.cmbReportType.Text

            ' Report-type stage. SelectedIndex 0 of cboTimePeriod means no date restriction. With
            ' getMonthsOnly false, a single "=" on dtStartDate is used; with it true, a >= start /
            ' <= end pair is used. Cases that also test status open one And, plus a second And
            ' when a range is needed, so the range nests as And(And(status, >=start), <=end). The
            ' lapsed and SLA cases compare the date to Now with the true flag and add the tracking
            ' Boolean. Missing mappings exit early, sometimes with a tsWarning message, and the
            ' count is 0.
            Case mLanguages.LANG_ANY

110:            If cboTimePeriod.SelectedIndex <> 0 Then
120:                LoadCommonTimePeriodXML(strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)
130:            End If

140:        Case mLanguages.LANG_TICKETS_RAISED

150:            If cboTimePeriod.SelectedIndex <> 0 Then
160:                If Not getMonthsOnly Then
170:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtStartDate, "=", False)
180:                Else
190:                    strXMLDateQuery = strXMLDateQuery & "<And>"
200:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtStartDate, ">=", False)
210:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtEndDate, "<=", False)
220:                    strXMLDateQuery = strXMLDateQuery & "</And>"
230:                End If
240:            End If

250:        Case mLanguages.LANG_TICKETS_RESOLVED

260:            If cboTimePeriod.SelectedIndex <> 0 Then
270:                strXMLDateQuery = strXMLDateQuery & "<And>"

280:                If getMonthsOnly Then
290:                    strXMLDateQuery = strXMLDateQuery & "<And>"
300:                End If

310:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "=", False)

320:                If Not getMonthsOnly Then
330:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtStartDate, "=", False)
340:                Else
350:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtStartDate, ">=", False)
360:                    strXMLDateQuery = strXMLDateQuery & "</And>"
370:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtEndDate, "<=", False)
380:                End If

390:                strXMLDateQuery = strXMLDateQuery & "</And>"
400:            Else
410:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "=", False)
420:            End If

430:        Case mLanguages.LANG_TICKETS_ONGOING

440:            If cboTimePeriod.SelectedIndex <> 0 Then
450:                strXMLDateQuery = strXMLDateQuery & "<And>"

460:                If getMonthsOnly Then
470:                    strXMLDateQuery = strXMLDateQuery & "<And>"
480:                End If

490:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)

500:                If Not getMonthsOnly Then
510:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtStartDate, "=", False)
520:                Else
530:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtStartDate, ">=", False)
540:                    strXMLDateQuery = strXMLDateQuery & "</And>"
550:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtEndDate, "<=", False)
560:                End If

570:                strXMLDateQuery = strXMLDateQuery & "</And>"
580:            Else
590:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
600:            End If

610:        Case mLanguages.LANG_TICKETS_WORKED

620:            If cboTimePeriod.SelectedIndex <> 0 Then

630:                If Not getMonthsOnly Then
640:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtStartDate, "=", False)
650:                Else
660:                    strXMLDateQuery = strXMLDateQuery & "<And>"
670:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtStartDate, ">=", False)
680:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtEndDate, "<=", False)
690:                    strXMLDateQuery = strXMLDateQuery & "</And>"
700:                End If
710:            End If

720:        Case mLanguages.LANG_TICKETS_DUE

730:            If cboTimePeriod.SelectedIndex <> 0 Then
740:                strXMLDateQuery = strXMLDateQuery & "<And>"

750:                If getMonthsOnly Then
760:                    strXMLDateQuery = strXMLDateQuery & "<And>"
770:                End If

780:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)

790:                If Not getMonthsOnly Then
800:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtStartDate, "=", False)
810:                Else
820:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtStartDate, ">=", False)
830:                    strXMLDateQuery = strXMLDateQuery & "</And>"
840:                    strXMLDateQuery = strXMLDateQuery & _
                        mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtEndDate, "<=", False)
850:                End If

860:                strXMLDateQuery = strXMLDateQuery & "</And>"
870:            Else
880:                strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
890:            End If

900:        Case mLanguages.LANG_TICKETS_RESPONSE

910:            If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
920:                If cboTimePeriod.SelectedIndex <> 0 Then
930:                    strXMLDateQuery = strXMLDateQuery & "<And>"

940:                    If getMonthsOnly Then
950:                        strXMLDateQuery = strXMLDateQuery & "<And>"
960:                    End If

970:                    strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)

980:                    If Not getMonthsOnly Then
990:                        strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtStartDate, "=", False)
1000:                   Else
1010:                       strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtStartDate, ">=", False)
1020:                       strXMLDateQuery = strXMLDateQuery & "</And>"
1030:                       strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtEndDate, "<=", False)
1040:                   End If

1050:                   strXMLDateQuery = strXMLDateQuery & "</And>"
1060:               Else
1070:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1080:               End If
1090:           Else
1100:               tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
1110:           End If

1120:       Case mLanguages.LANG_TICKETS_REJECTED

1130:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") = True Then
1140:               If cboTimePeriod.SelectedIndex <> 0 Then
1150:                   strXMLDateQuery = strXMLDateQuery & "<And>"

1160:                   If getMonthsOnly Then
1170:                       strXMLDateQuery = strXMLDateQuery & "<And>"
1180:                   End If

1190:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Rejected"), "1", "Boolean", "=", False)

1200:                   If Not getMonthsOnly Then
1210:                       strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtStartDate, "=", False)
1220:                   Else
1230:                       strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtStartDate, ">=", False)
1240:                       strXMLDateQuery = strXMLDateQuery & "</And>"
1250:                       strXMLDateQuery = strXMLDateQuery & _
                            mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtEndDate, "<=", False)
1260:                   End If

1270:                   strXMLDateQuery = strXMLDateQuery & "</And>"
1280:               Else
1290:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Rejected"), "1", "Boolean", "=", False)
1300:               End If
1310:           Else
1320:               tsWarning.Text = "The helpdesk field 'Rejected' is not mapped to a SharePoint field for the chosen List"
1330:           End If

1340:       Case mLanguages.LANG_TICKETS_UNASSIGNED

1350:           If cboTimePeriod.SelectedIndex <> 0 Then
1360:               ApplyTimePeriodXML("Created", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)
1370:               strXMLDateQuery = "<And>" & strXMLDateQuery

1380:               If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
1390:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "IsNull", False)
1400:               Else
1410:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "IsNull", False)
1420:               End If
1430:               strXMLDateQuery = strXMLDateQuery & "</And>"
1440:           Else
1450:               If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
1460:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "IsNull", False)
1470:               Else
1480:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "IsNull", False)
1490:               End If
1500:           End If

1510:       Case mLanguages.LANG_TICKETS_LAPSED_DUE_TIME

1520:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITDueDateTracking") = True Then
1530:               strXMLDateQuery = strXMLDateQuery & "<And>"

1540:               If cboTimePeriod.SelectedIndex <> 0 Then

1550:                   ApplyTimePeriodXML("DueDate", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

1560:                   strXMLDateQuery = "<And>" & strXMLDateQuery

1570:                   strXMLDateQuery = strXMLDateQuery & "<And>"
1580:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1590:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
1600:                   strXMLDateQuery = strXMLDateQuery & "</And>"
1610:                   strXMLDateQuery = strXMLDateQuery & "</And>"

1620:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False)
1630:               Else
1640:                   strXMLDateQuery = strXMLDateQuery & "<And>"
1650:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1660:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
1670:                   strXMLDateQuery = strXMLDateQuery & "</And>"

1680:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False)
1690:               End If

1700:               strXMLDateQuery = strXMLDateQuery & "</And>"
1710:           Else
1720:               Exit Function
1730:           End If

1740:       Case mLanguages.LANG_TICKETS_LAPSED_RESPONSE_TIME

1750:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking") = True And objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then

1760:               strXMLDateQuery = strXMLDateQuery & "<And>"

1770:               If cboTimePeriod.SelectedIndex <> 0 Then

1780:                   ApplyTimePeriodXML("ResponseDate", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

1790:                   strXMLDateQuery = "<And>" & strXMLDateQuery

1800:                   strXMLDateQuery = strXMLDateQuery & "<And>"
1810:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1820:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
1830:                   strXMLDateQuery = strXMLDateQuery & "</And>"
1840:                   strXMLDateQuery = strXMLDateQuery & "</And>"

1850:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITResponseDateTracking", "1", "Boolean", "=", False)
1860:               Else
1870:                   strXMLDateQuery = strXMLDateQuery & "<And>"
1880:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1890:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
1900:                   strXMLDateQuery = strXMLDateQuery & "</And>"

1910:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITResponseDateTracking", "1", "Boolean", "=", False)
1920:               End If

1930:               strXMLDateQuery = strXMLDateQuery & "</And>"

1940:           Else
1950:               If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
1960:                   tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
1970:               End If
1980:               Exit Function
1990:           End If

2000:       Case mLanguages.LANG_TICKETS_SLA_BREACH_DUE_DATE

2010:           If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then
2020:               tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2030:               Exit Function
2040:           End If

2050:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLADueTracking") = True Then
2060:               strXMLDateQuery = strXMLDateQuery & "<And>"

2070:               If cboTimePeriod.SelectedIndex <> 0 Then

2080:                   ApplyTimePeriodXML("DueDate", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

2090:                   strXMLDateQuery = "<And>" & strXMLDateQuery

2100:                   strXMLDateQuery = strXMLDateQuery & "<And><And>"

2110:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2120:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
2130:                   strXMLDateQuery = strXMLDateQuery & "</And>"
2140:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2150:                   strXMLDateQuery = strXMLDateQuery & "</And></And>"

2160:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", False)
2170:               Else
2180:                   strXMLDateQuery = strXMLDateQuery & "<And><And>"
2190:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2200:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
2210:                   strXMLDateQuery = strXMLDateQuery & "</And>"

2220:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2230:                   strXMLDateQuery = strXMLDateQuery & "</And>"

2240:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", False)
2250:               End If

2260:               strXMLDateQuery = strXMLDateQuery & "</And>"
2270:           Else
2280:               Exit Function
2290:           End If

2300:       Case mLanguages.LANG_TICKETS_SLA_BREACH_RESPONSE_DATE

2310:           If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then
2320:               tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2330:               Exit Function
2340:           End If

2350:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLAResponseTracking") = True And objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then

2360:               strXMLDateQuery = strXMLDateQuery & "<And>"

2370:               If cboTimePeriod.SelectedIndex <> 0 Then

2380:                   ApplyTimePeriodXML("ResponseDate", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

2390:                   strXMLDateQuery = "<And>" & strXMLDateQuery

2400:                   strXMLDateQuery = strXMLDateQuery & "<And><And>"
2410:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2420:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
2430:                   strXMLDateQuery = strXMLDateQuery & "</And>"
2440:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2450:                   strXMLDateQuery = strXMLDateQuery & "</And></And>"

2460:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", False)
2470:               Else
2480:                   strXMLDateQuery = strXMLDateQuery & "<And><And>"
2490:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2500:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
2510:                   strXMLDateQuery = strXMLDateQuery & "</And>"

2520:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2530:                   strXMLDateQuery = strXMLDateQuery & "</And>"

2540:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", False)
2550:               End If
2560:               strXMLDateQuery = strXMLDateQuery & "</And>"
2570:           Else
2580:               If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
2590:                   tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2600:               End If
2610:               Exit Function
2620:           End If

2630:       Case mLanguages.LANG_TICKETS_WITH_NO_DUE_DATE

2640:           If cboTimePeriod.SelectedIndex <> 0 Then

2650:               ApplyTimePeriodXML("Created", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

2660:               strXMLDateQuery = "<And>" & strXMLDateQuery

2670:               strXMLDateQuery = strXMLDateQuery & "<And>"
2680:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2690:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Nothing, "IsNull", False)
2700:               strXMLDateQuery = strXMLDateQuery & "</And>"
2710:               strXMLDateQuery = strXMLDateQuery & "</And>"
2720:           Else
2730:               strXMLDateQuery = strXMLDateQuery & "<And>"
2740:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2750:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Nothing, "IsNull", False)
2760:               strXMLDateQuery = strXMLDateQuery & "</And>"
2770:           End If

2780:       Case mLanguages.LANG_TICKETS_WITH_NO_RESPONSE_DATE

2790:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then

2800:               If cboTimePeriod.SelectedIndex <> 0 Then

2810:                   ApplyTimePeriodXML("Created", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

2820:                   strXMLDateQuery = "<And>" & strXMLDateQuery

2830:                   strXMLDateQuery = strXMLDateQuery & "<And>"
2840:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2850:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Nothing, "IsNull", False)
2860:                   strXMLDateQuery = strXMLDateQuery & "</And>"
2870:                   strXMLDateQuery = strXMLDateQuery & "</And>"
2880:               Else
2890:                   strXMLDateQuery = strXMLDateQuery & "<And>"
2900:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2910:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Nothing, "IsNull", False)
2920:                   strXMLDateQuery = strXMLDateQuery & "</And>"
2930:               End If

2940:           Else
2950:               tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2960:               Exit Function
2970:           End If

2980:       Case mLanguages.LANG_TICKETS_WITH_NO_SLA

2990:           If Not objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then
3000:               tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
3010:               Exit Function
3020:           End If

3030:           If cboTimePeriod.SelectedIndex <> 0 Then

3040:               ApplyTimePeriodXML("Created", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

3050:               strXMLDateQuery = "<And>" & strXMLDateQuery

3060:               strXMLDateQuery = strXMLDateQuery & "<And>"
3070:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3080:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
3090:               strXMLDateQuery = strXMLDateQuery & "</And>"
3100:               strXMLDateQuery = strXMLDateQuery & "</And>"
3110:           Else
3120:               strXMLDateQuery = strXMLDateQuery & "<And>"
3130:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3140:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
3150:               strXMLDateQuery = strXMLDateQuery & "</And>"
3160:           End If

3170:       Case mLanguages.LANG_TICKETS_WITH_NO_CALLER

3180:           If cboTimePeriod.SelectedIndex <> 0 Then

3190:               ApplyTimePeriodXML("Created", strXMLDateQuery, getMonthsOnly, dtStartDate, dtEndDate)

3200:               strXMLDateQuery = "<And>" & strXMLDateQuery

3210:               strXMLDateQuery = strXMLDateQuery & "<And>"
3220:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3230:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), "", "Text", "IsNull", False)
3240:               strXMLDateQuery = strXMLDateQuery & "</And>"
3250:               strXMLDateQuery = strXMLDateQuery & "</And>"
3260:           Else
3270:               strXMLDateQuery = strXMLDateQuery & "<And>"
3280:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3290:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), "", "Text", "IsNull", False)
3300:               strXMLDateQuery = strXMLDateQuery & "</And>"
3310:           End If

3320:   End Select
3330:   blnBuildXML = False
3340:   If strXMLDateQuery = "" Then
3350:       blnBuildXML = False
3360:   Else
3370:       blnBuildXML = True
3380:   End If

3390:   strSearchLbl = cmbSearchFields.Text
3400:   Select Case strSearchLbl

            ' Search-field stage; blnBuildXML records whether the report stage produced anything.
            ' An empty keyword or "*" adds nothing. A numeric keyword shorter than 3 characters
            ' matches ID only; a longer one ORs ID with a contact-number Contains. A text keyword
            ' under 3 characters shows a message and returns 0. Otherwise, six base Contains terms
            ' need five Or elements, and each optional mapped field (HTMLBody, SenderCompanyName)
            ' adds one Or and one term. Each term after the second closes one Or, so the counts
            ' balance. In the Status, Service Level, Company and Importance cases, a blank value
            ' matches IsNull.
            Case mLanguages.LANG_KEYWORDS

3410:           If Me.txtKeyword.Text <> "" And Me.txtKeyword.Text <> "*" Then

3420:               If IsNumeric(Me.txtKeyword.Text) Then

3430:                   If Len(Me.txtKeyword.Text) < 3 Then

3440:                       If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

3450:                       strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("ID", Me.txtKeyword.Text, "Number", "=", False)

3460:                       If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
3470:                   Else

3480:                       If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

3490:                       strXMLDateQuery = strXMLDateQuery & "<Or>"

3500:                       strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator("ID", Me.txtKeyword.Text, "Number", "=", False)
3510:                       strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderContactNumber"), Me.txtKeyword.Text, "Text", "Contains", False)

3520:                       strXMLDateQuery = strXMLDateQuery & "</Or>"

3530:                       If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
3540:                   End If
3550:               Else

3560:                   If Len(Me.txtKeyword.Text) < 3 Then
3570:                       Call subSendMessage(mLanguages.LANG_KEYWORDS_3CHARS)
3580:                       tsWarning.Text = mLanguages.LANG_KEYWORDS_3CHARS
3590:                       Exit Function
3600:                   End If

3610:                   If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

3620:                   strXMLDateQuery = strXMLDateQuery & "<Or><Or><Or><Or><Or>"

3630:                   If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then
3640:                       strXMLDateQuery = strXMLDateQuery & "<Or>"
3650:                   End If

3660:                   If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") = True Then
3670:                       strXMLDateQuery = strXMLDateQuery & "<Or>"
3680:                   End If

3690:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderEmailAddress"), Me.txtKeyword.Text, "Text", "Contains", False)

3710:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Subject"), Me.txtKeyword.Text, "Text", "Contains", False)

3720:                   strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), Me.txtKeyword.Text, "Text", "Contains", False)

3730:                   strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemType"), Me.txtKeyword.Text, "Text", "Contains", False)

3740:                   strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), Me.txtKeyword.Text, "Text", "Contains", False)

3750:                   If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") = True Then
3760:                       strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("HTMLBody"), Me.txtKeyword.Text, "Text", "Contains", False)
3770:                   End If

3780:                   If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then
3790:                       strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), Me.txtKeyword.Text, "Text", "Contains", False)
3800:                   End If

3810:                   strXMLDateQuery = strXMLDateQuery & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), Me.txtKeyword.Text, "Text", "Contains", False)
3820:                   strXMLDateQuery = strXMLDateQuery & "</Or>"

3830:                   If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"

3850:               End If
3860:           End If

3870:       Case mLanguages.LANG_PROBLEM

3880:           If Not Me.cmbCategory.Text = "" Then

3890:               If Me.cmbType.Text <> "" Then
3900:                   If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

3910:                   strXMLDateQuery = strXMLDateQuery & "<And>"

3920:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)
3930:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemType"), cmbType.Text, "Text", "=", False)

3940:                   strXMLDateQuery = strXMLDateQuery & "</And>"

3950:                   If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
3960:               Else
3970:                   If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

3980:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)

3990:                   If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4000:               End If
4010:           End If

4020:       Case mLanguages.LANG_TECHNICIAN

4030:           If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4040:           strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), cmbTechnicians.Text, "Text", "Contains", False)

4050:           If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"

4060:       Case mLanguages.LANG_STATUS

4070:           If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4080:           If Not Me.cmbStatus.Text = "" Then
4090:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemStatus"), cmbStatus.Text, "Text", "Contains", False)
4100:           Else
4110:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemStatus"), "", "Text", "IsNull", False)
4120:           End If

4130:           If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"

4140:       Case mLanguages.LANG_SERVICE_LEVEL

4150:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then

4160:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4170:               If Not Me.cmbSLA.Text = "" Then
4180:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), cmbSLA.Text, "Text", "Contains", False)
4190:               Else
4200:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
4210:               End If

4220:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4230:           Else
4240:               Exit Function
4250:           End If

4260:       Case mLanguages.LANG_COMPANY

4270:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then

4280:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4290:               If Not Me.cmbCompany.Text = "" Then
4300:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), cmbCompany.Text, "Text", "Contains", False)
4310:               Else
4320:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), "", "Text", "IsNull", False)
4330:               End If

4340:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4350:           Else
4360:               Exit Function
4370:           End If

4380:       Case mLanguages.LANG_IMPORTANCE

4390:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("Importance") = True Then

4400:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4410:               If Not Me.cmbImportance.Text = "" Then
4420:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Importance"), cmbImportance.Text, "Text", "Contains", False)
4430:               Else
4440:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Importance"), "", "Text", "IsNull", False)
4450:               End If

4460:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4470:           Else
4480:               Exit Function
4490:           End If

4500:       Case mLanguages.LANG_TIME_SPENT

4510:           If txtTimeSpentValue.Text = "" Or txtTimeSpentValue.Text = "0" Then Exit Function

4520:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("TimeSpent") = True Then
4530:               Dim strOperator As String
4540:               strOperator = GetOperatorSymbol()

4550:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4560:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("TimeSpent"), CDbl(txtTimeSpentValue.Text), "Currency", strOperator, False)

4570:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4580:           End If

4590:       Case mLanguages.LANG_CUSTOM_LISTS

4600:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & Me.cboCustomFieldNames.Text) = True Then

4610:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4620:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("CL_" & Me.cboCustomFieldNames.Text), Me.cboCustomFieldValue.Text, "Text", "Contains", False)

4630:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4640:           End If

4650:       Case mLanguages.LANG_CUSTOM_LISTS_PARENT_CHILD

4660:           If objSelectedConfigureList.Mappings.dicList.ContainsKey("CLP_" & Me.cboCLField.Text) = True Or objSelectedConfigureList.Mappings.dicList.ContainsKey("CLC_" & Me.lblChild.Text) = True Then

4670:               If blnBuildXML = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4680:               If Not Me.cboCLChild.Text = "" Then
4690:                   strXMLDateQuery = strXMLDateQuery & "<And>"
4700:                   strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("CLC_" & Me.lblChild.Text), Me.cboCLChild.Text, "Text", "Contains", False)
4710:               End If

4720:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("CLP_" & Me.cboCLField.Text), Me.cboCLParent.Text, "Text", "Contains", False)

4730:               If Not Me.cboCLChild.Text = "" Then
4740:                   strXMLDateQuery = strXMLDateQuery & "</And>"
4750:               End If

4760:               If blnBuildXML = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4770:           End If

4780:       Case Else

4790:   End Select

4800:   If Me.optScopeMyTickets.Checked = True Then
4810:       Dim blnExistingSearch As Boolean
4820:       If Not strXMLDateQuery = "" Then
4830:           blnExistingSearch = True
4840:       Else
4850:           blnExistingSearch = False
4860:       End If

4870:       If blnExistingSearch = True Then strXMLDateQuery = "<And>" & strXMLDateQuery

4880:       If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
4890:           strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "Contains", True)
4900:       Else
4910:           If Not OutlookCurrentUserName = "" Then
4920:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), OutlookCurrentUserName, "Text", "Contains", False)
4930:           Else
4940:               strXMLDateQuery = strXMLDateQuery & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "Contains", True)
4950:           End If

4960:       End If

4970:       If blnExistingSearch = True Then strXMLDateQuery = strXMLDateQuery & "</And>"
4980:   End If

4990:   lstSelectFields = SelectedFields()

5000:   If Not strXMLDateQuery = "" Then
5010:       strXMLDateQuery = "<Query><Where>" & strXMLDateQuery & "</Where></Query>"
5020:   End If

5030:   dicItems = mClientSharePoint.fncReturnSharePointListItems(lstSelectFields, strXMLDateQuery, False, False)
5040:   If Not dicItems Is Nothing Then

5050:       lngID = 1
5060:       Dim Item As cSearchData
5070:       For Each Item In dicItems.Values
5080:           subAddValuesToList(Item, lngID)
5090:           lngID = lngID + 1
5100:       Next

5110:       Return dicItems.Count
5120:   End If
5130:   Exit Function
' Any runtime error after On Error reaches here. Err and Erl (the label of the failing statement)
' go to the global handler with this routine's name. No Return runs on this path, so the caller
' receives 0.
ErrorHandler:
5140:   Call modErrorHandling.subGlobalErrorHandler(Err, Erl, "Search.SearchTicketsInList", "")
    End Function

#End Region

End Class
