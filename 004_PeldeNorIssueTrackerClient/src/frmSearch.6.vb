' Builds a SharePoint CAML filter from the search form's controls, runs it against the configured
' ticket list, and loads the matching tickets into the result grid. The filter is assembled in up
' to three stages, each wrapping the XML built so far together with its own condition in an <And>
' pair: first the report type and time period, then the chosen search field, and finally the "my
' tickets" scope. A caller may instead pass a finished filter through the ByRef parameter, which
' skips all three stages. The query is then run over the connection from mSharePoint. The returned
' items can be post-filtered and are converted into the form-level dicItems. Each entry becomes a
' row, and the collections are cleared before the count is returned. Unmapped fields or invalid
' keywords end the search early with a return value of 0, usually after writing a warning to
' tsWarning.
Option Explicit On

Imports FarPoint.Win.Spread
Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper


Partial Public Class frmSearch

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the number of result rows added, or 0 on any early exit or failure. Because
    ''' strQueryXML is ByRef, the caller's variable receives the filter text. After a normal run it
    ''' holds the final "&lt;Query&gt;&lt;Where&gt;…&lt;/Where&gt;&lt;/Query&gt;" string, or "" when
    ''' no filter was used. Pass "" to build the filter from the form's controls. Pass "*" to search
    ''' with no filter at all.
    ''' </summary>
    Private Function SearchTicketsInList(Optional ByRef strQueryXML As String = "") As Integer
10:
20:
        ' Starts at 0 and is set only after rows are added, so every path that skips the load
        ' returns 0.
        Dim intListCount As Integer
        Dim strMyTickets As String = ""
30:
        ' A list flagged as faulty is rejected before any query is built. This check sits above
        ' the On Error statement, so any failure while showing the message is not routed to the
        ' global handler.
        If objSelectedConfigureList.INSERTFAULTY = True Then
40:
            MessageBox.Show(mLanguages.LANG_FAULTY_LIST, mVariables.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
50:
            Return 0
60:
        End If
70:
        ' From here on, any run-time error jumps to L15. The exception is the block near the end
        ' that switches briefly to Resume Next.
        On Error GoTo L15
80:
        Dim lstSPFieldNames As List(Of String)
        Dim intOperatorCount As Integer
        Dim blnListItemReturned As Boolean
        Dim SharePointListItemsCopy As List(Of ListItem)
        Dim blnFoundOverdues As Boolean
        Dim objSharePointConnection As cSharePointConnection
        Dim blnBooleanValue As Boolean
        ' An empty string means the filter must be built from the controls. Any other value is
        ' treated as a caller-supplied filter and goes to the Else branch.
        If strQueryXML = "" Then
90:
            Dim dtDateCreated1 As DateTime
            Dim dtDateCreated2 As DateTime
            Dim blnDateRangeSelected As Boolean
            Dim blnFilterAddedFlag As Boolean
            Dim strSearchField As String
            ' The dates and blnDateRangeSelected are passed uninitialised and are then read
            ' throughout the Select below, so GetTimePeriod is relied on to fill them. When the
            ' flag is False, only dtDateCreated1 is used, as an exact "=" match. When it is True,
            ' dtDateCreated1 and dtDateCreated2 form an inclusive ">=" / "<=" range.
            GetTimePeriod(cboTimePeriod.Text, dtDateCreated1, dtDateCreated2, blnDateRangeSelected)
100:
            ' The cases are compared against localized caption strings, so the report type is
            ' chosen by the combo's visible text. Text that matches no case adds no report-type
            ' filter. In every case, index 0 of cboTimePeriod means no date condition.
            Select Case cmbReportType.Text
                Case mLanguages.LANG_ANY
110:
                    ' "Any" adds only a time-period filter, and only when a period is chosen.
                    ' Otherwise this stage leaves the XML empty.
                    If cboTimePeriod.SelectedIndex <> 0 Then
120:
                        LoadCommonTimePeriodXML(strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
130:
                    End If
140:
                Case mLanguages.LANG_TICKETS_RAISED
150:
                    If cboTimePeriod.SelectedIndex <> 0 Then
160:
                        ' Example with a range from d1 to d2: the result is <And>[Created >=
                        ' d1][Created <= d2]</And>. A single day gives just [Created = d1] with no
                        ' wrapper, because CAML <And> needs exactly two children.
                        If blnDateRangeSelected = False Then
170:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated1, "=", False)
180:
                        Else
190:
                            strQueryXML = strQueryXML & "<And>"
200:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated1, ">=", False)
210:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated2, "<=", False)
220:
                            strQueryXML = strQueryXML & "</And>"
230:
                        End If
240:
                    End If
250:
                Case mLanguages.LANG_TICKETS_RESOLVED
260:
                    If cboTimePeriod.SelectedIndex <> 0 Then
270:
                        ' Outer <And> pairs the Resolved test with the date test. With a range, a
                        ' second <And> is opened as well. The range is nested as And(And(Resolved,
                        ' ResolvedDate >= d1), ResolvedDate <= d2), which is why the inner </And>
                        ' is written between the two date conditions rather than after them.
                        strQueryXML = strQueryXML & "<And>"
280:
                        If blnDateRangeSelected = True Then
290:
                            strQueryXML = strQueryXML & "<And>"
300:
                        End If
310:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "=", False)
320:
                        If blnDateRangeSelected = False Then
330:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtDateCreated1, "=", False)
340:
                        Else
350:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtDateCreated1, ">=", False)
360:
                            strQueryXML = strQueryXML & "</And>"
370:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResolvedDate"), dtDateCreated2, "<=", False)
380:
                        End If
390:
                        strQueryXML = strQueryXML & "</And>"
400:
                    Else
410:
                        ' With no period chosen, the report is just the Resolved = 1 condition on
                        ' its own.
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "=", False)
420:
                    End If
430:
                Case mLanguages.LANG_TICKETS_ONGOING
440:
                    ' Same nesting as the resolved report, but the Resolved test uses "<>" 1 and
                    ' the date test is on the built-in Created column.
                    If cboTimePeriod.SelectedIndex <> 0 Then
450:
                        strQueryXML = strQueryXML & "<And>"
460:
                        If blnDateRangeSelected = True Then
470:
                            strQueryXML = strQueryXML & "<And>"
480:
                        End If
490:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
500:
                        If blnDateRangeSelected = False Then
510:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated1, "=", False)
520:
                        Else
530:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated1, ">=", False)
540:
                            strQueryXML = strQueryXML & "</And>"
550:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Created", dtDateCreated2, "<=", False)
560:
                        End If
570:
                        strQueryXML = strQueryXML & "</And>"
580:
                    Else
590:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
600:
                    End If
610:
                Case mLanguages.LANG_TICKETS_WORKED
620:
                    ' Uses the built-in Modified column, with the same single-date or
                    ' bracketed-range shape as the raised report.
                    If cboTimePeriod.SelectedIndex <> 0 Then
630:
                        If blnDateRangeSelected = False Then
640:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated1, "=", False)
650:
                        Else
660:
                            strQueryXML = strQueryXML & "<And>"
670:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated1, ">=", False)
680:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated2, "<=", False)
690:
                            strQueryXML = strQueryXML & "</And>"
700:
                        End If
710:
                    End If
720:
                Case mLanguages.LANG_TICKETS_DUE
730:
                    ' Unresolved tickets, with the period applied to the mapped DueDate field. The
                    ' nesting matches the resolved report: And(And(not resolved, DueDate >= d1),
                    ' DueDate <= d2) for a range.
                    If cboTimePeriod.SelectedIndex <> 0 Then
740:
                        strQueryXML = strQueryXML & "<And>"
750:
                        If blnDateRangeSelected = True Then
760:
                            strQueryXML = strQueryXML & "<And>"
770:
                        End If
780:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
790:
                        If blnDateRangeSelected = False Then
800:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtDateCreated1, "=", False)
810:
                        Else
820:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtDateCreated1, ">=", False)
830:
                            strQueryXML = strQueryXML & "</And>"
840:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), dtDateCreated2, "<=", False)
850:
                        End If
860:
                        strQueryXML = strQueryXML & "</And>"
870:
                    Else
880:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
890:
                    End If
900:
                Case mLanguages.LANG_TICKETS_RESPONSE
910:
                    ' This report requires ResponseDate to be mapped for the selected list.
                    ' Otherwise it warns and returns 0 without querying.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
920:
                        If cboTimePeriod.SelectedIndex <> 0 Then
930:
                            strQueryXML = strQueryXML & "<And>"
940:
                            If blnDateRangeSelected = True Then
950:
                                strQueryXML = strQueryXML & "<And>"
960:
                            End If
970:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
980:
                            If blnDateRangeSelected = False Then
990:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtDateCreated1, "=", False)
1000:
                            Else
1010:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtDateCreated1, ">=", False)
1020:
                                strQueryXML = strQueryXML & "</And>"
1030:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), dtDateCreated2, "<=", False)
1040:
                            End If
1050:
                            strQueryXML = strQueryXML & "</And>"
1060:
                        Else
1070:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1080:
                        End If
1090:
                    Else
1100:
                        ' The warning names the list by the key that mVariables.GetKeyName builds
                        ' from its site URL and list name.
                        tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
1110:
                        Return 0
1120:
                    End If
1130:
                Case mLanguages.LANG_TICKETS_REJECTED
1140:
                    ' Rejected tickets require a mapped Rejected field. With a period chosen, the
                    ' date condition is on Modified, in the same nested form as the other reports.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("Rejected") = True Then
1150:
                        If cboTimePeriod.SelectedIndex <> 0 Then
1160:
                            strQueryXML = strQueryXML & "<And>"
1170:
                            If blnDateRangeSelected = True Then
1180:
                                strQueryXML = strQueryXML & "<And>"
1190:
                            End If
1200:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Rejected"), "1", "Boolean", "=", False)
1210:
                            If blnDateRangeSelected = False Then
1220:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated1, "=", False)
1230:
                            Else
1240:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated1, ">=", False)
1250:
                                strQueryXML = strQueryXML & "</And>"
1260:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate("Modified", dtDateCreated2, "<=", False)
1270:
                            End If
1280:
                            strQueryXML = strQueryXML & "</And>"
1290:
                        Else
1300:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Rejected"), "1", "Boolean", "=", False)
1310:
                        End If
1320:
                    Else
1330:
                        tsWarning.Text = "The helpdesk field 'Rejected' is not mapped to a SharePoint field for the chosen List"
1340:
                        Return 0
1350:
                    End If
1360:
                Case mLanguages.LANG_TICKETS_UNASSIGNED
1370:
                    ' ApplyTimePeriodXML appends the date condition to strQueryXML, which is empty
                    ' at this point. Prepending "<And>" then turns that condition into the first
                    ' child of a new And. The assignee test that follows is the second child.
                    If cboTimePeriod.SelectedIndex <> 0 Then
1380:
                        ApplyTimePeriodXML("Created", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
1390:
                        strQueryXML = "<And>" & strQueryXML
1400:
                        ' The AssignTo column is tested as a User field when
                        ' intSharePointDataTypeForTechnician is 0 and as a Text field otherwise.
                        ' The IsNull test selects tickets with no assignee.
                        If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
1410:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "IsNull", False)
1420:
                        Else
1430:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "IsNull", False)
1440:
                        End If
1450:
                        strQueryXML = strQueryXML & "</And>"
1460:
                    Else
1470:
                        If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
1480:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "IsNull", False)
1490:
                        Else
1500:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "IsNull", False)
1510:
                        End If
1520:
                    End If
1530:
                Case mLanguages.LANG_TICKETS_LAPSED_DUE_TIME
1540:
                    ' Runs only when the TITDueDateTracking column is mapped. Otherwise it returns
                    ' 0 without a warning.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITDueDateTracking") = True Then
1550:
                        ' Trace with a period: "<And>" plus the time condition, then another
                        ' "<And>" prepended, then And(not resolved, DueDate <= Now). The result is
                        ' And(And(time, And(not resolved, overdue)), tracking = 1). Every <And>
                        ' ends up with exactly two children.
                        strQueryXML = strQueryXML & "<And>"
1560:
                        If cboTimePeriod.SelectedIndex <> 0 Then
1570:
                            ApplyTimePeriodXML("DueDate", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
1580:
                            strQueryXML = "<And>" & strQueryXML
1590:
                            strQueryXML = strQueryXML & "<And>"
1600:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1610:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
1620:
                            strQueryXML = strQueryXML & "</And>"
1630:
                            strQueryXML = strQueryXML & "</And>"
1640:
                            ' The tracking column is referenced by its literal name. The mapping
                            ' dictionary is used here only to confirm that it exists.
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False)
1650:
                        Else
1660:
                            ' With no period, the structure is one level shallower: And(And(not
                            ' resolved, DueDate <= Now), tracking = 1).
                            strQueryXML = strQueryXML & "<And>"
1670:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1680:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
1690:
                            strQueryXML = strQueryXML & "</And>"
1700:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False)
1710:
                        End If
1720:
                        strQueryXML = strQueryXML & "</And>"
1730:
                    Else
1740:
                        Return 0
1750:
                    End If
1760:
                Case mLanguages.LANG_TICKETS_LAPSED_RESPONSE_TIME
1770:
                    ' Both the response-tracking column and ResponseDate must be mapped. The
                    ' comparison against Now uses the mapped ResponseDate field.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITResponseDateTracking") = True And objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
1780:
                        strQueryXML = strQueryXML & "<And>"
1790:
                        If cboTimePeriod.SelectedIndex <> 0 Then
1800:
                            ApplyTimePeriodXML("ResponseDate", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
1810:
                            strQueryXML = "<And>" & strQueryXML
1820:
                            strQueryXML = strQueryXML & "<And>"
1830:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1840:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
1850:
                            strQueryXML = strQueryXML & "</And>"
1860:
                            strQueryXML = strQueryXML & "</And>"
1870:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITResponseDateTracking", "1", "Boolean", "=", False)
1880:
                        Else
1890:
                            strQueryXML = strQueryXML & "<And>"
1900:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
1910:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
1920:
                            strQueryXML = strQueryXML & "</And>"
1930:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITResponseDateTracking", "1", "Boolean", "=", False)
1940:
                        End If
1950:
                        strQueryXML = strQueryXML & "</And>"
1960:
                    Else
1970:
                        ' The warning is shown only when ResponseDate is missing. A missing
                        ' TITResponseDateTracking returns 0 silently.
                        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = False Then
1980:
                            tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
1990:
                        End If
2000:
                        Return 0
2010:
                    End If
2020:
                Case mLanguages.LANG_TICKETS_SLA_BREACH_DUE_DATE
2030:
                    ' Service Level must be mapped before any SLA breach report can run. This
                    ' check warns, while a missing tracking column below returns 0 silently.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = False Then
2040:
                        tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2050:
                        Return 0
2060:
                    End If
2070:
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLADueTracking") = True Then
2080:
                        strQueryXML = strQueryXML & "<And>"
2090:
                        If cboTimePeriod.SelectedIndex <> 0 Then
2100:
                            ApplyTimePeriodXML("DueDate", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
2110:
                            strQueryXML = "<And>" & strQueryXML
2120:
                            ' "<And><And>" opens two levels. The inner level pairs not-resolved
                            ' with DueDate <= Now, and the outer level adds ServiceLevel
                            ' IsNotNull. The trailing "</And></And>" closes that outer level and
                            ' the time-period wrapper. Full shape with a period: And(And(time,
                            ' And(And(not resolved, overdue), has SLA)), tracking = 1).
                            strQueryXML = strQueryXML & "<And><And>"
2130:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2140:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
2150:
                            strQueryXML = strQueryXML & "</And>"
2160:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2170:
                            strQueryXML = strQueryXML & "</And></And>"
2180:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", False)
2190:
                        Else
2200:
                            ' Without a period: And(And(And(not resolved, overdue), has SLA),
                            ' tracking = 1). This branch therefore closes only one level before
                            ' the tracking test.
                            strQueryXML = strQueryXML & "<And><And>"
2210:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2220:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<=", True)
2230:
                            strQueryXML = strQueryXML & "</And>"
2240:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2250:
                            strQueryXML = strQueryXML & "</And>"
2260:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITSLADueTracking", "1", "Boolean", "=", False)
2270:
                        End If
2280:
                        strQueryXML = strQueryXML & "</And>"
2290:
                    Else
2300:
                        Return 0
2310:
                    End If
2320:
                Case mLanguages.LANG_TICKETS_SLA_BREACH_RESPONSE_DATE
2330:
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = False Then
2340:
                        tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2350:
                        Return 0
2360:
                    End If
2370:
                    ' The same structure as the due-date SLA report, using ResponseDate and
                    ' TITSLAResponseTracking. Both must be mapped. Only a missing ResponseDate
                    ' produces a warning.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("TITSLAResponseTracking") = True And objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
2380:
                        strQueryXML = strQueryXML & "<And>"
2390:
                        If cboTimePeriod.SelectedIndex <> 0 Then
2400:
                            ApplyTimePeriodXML("ResponseDate", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
2410:
                            strQueryXML = "<And>" & strQueryXML
2420:
                            strQueryXML = strQueryXML & "<And><And>"
2430:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2440:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
2450:
                            strQueryXML = strQueryXML & "</And>"
2460:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2470:
                            strQueryXML = strQueryXML & "</And></And>"
2480:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", False)
2490:
                        Else
2500:
                            strQueryXML = strQueryXML & "<And><And>"
2510:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2520:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Now, "<=", True)
2530:
                            strQueryXML = strQueryXML & "</And>"
2540:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNotNull", False)
2550:
                            strQueryXML = strQueryXML & "</And>"
2560:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("TITSLAResponseTracking", "1", "Boolean", "=", False)
2570:
                        End If
2580:
                        strQueryXML = strQueryXML & "</And>"
2590:
                    Else
2600:
                        If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = False Then
2610:
                            tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2620:
                        End If
2630:
                        Return 0
2640:
                    End If
2650:
                ' Unresolved tickets whose mapped DueDate is empty. Any period filters on Created,
                ' because there is no due date to filter by.
                Case mLanguages.LANG_TICKETS_WITH_NO_DUE_DATE
2660:
                    If cboTimePeriod.SelectedIndex <> 0 Then
2670:
                        ApplyTimePeriodXML("Created", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
2680:
                        strQueryXML = "<And>" & strQueryXML
2690:
                        strQueryXML = strQueryXML & "<And>"
2700:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2710:
                        ' Nothing is passed as the date because the IsNull operator compares
                        ' against no value.
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Nothing, "IsNull", False)
2720:
                        strQueryXML = strQueryXML & "</And>"
2730:
                        strQueryXML = strQueryXML & "</And>"
2740:
                    Else
2750:
                        strQueryXML = strQueryXML & "<And>"
2760:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2770:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Nothing, "IsNull", False)
2780:
                        strQueryXML = strQueryXML & "</And>"
2790:
                    End If
2800:
                Case mLanguages.LANG_TICKETS_WITH_NO_RESPONSE_DATE
2810:
                    ' Requires a mapped ResponseDate. Otherwise it warns and returns 0. The period
                    ' again applies to Created.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ResponseDate") = True Then
2820:
                        If cboTimePeriod.SelectedIndex <> 0 Then
2830:
                            ApplyTimePeriodXML("Created", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
2840:
                            strQueryXML = "<And>" & strQueryXML
2850:
                            strQueryXML = strQueryXML & "<And>"
2860:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2870:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Nothing, "IsNull", False)
2880:
                            strQueryXML = strQueryXML & "</And>"
2890:
                            strQueryXML = strQueryXML & "</And>"
2900:
                        Else
2910:
                            strQueryXML = strQueryXML & "<And>"
2920:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
2930:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("ResponseDate"), Nothing, "IsNull", False)
2940:
                            strQueryXML = strQueryXML & "</And>"
2950:
                        End If
2960:
                    Else
2970:
                        tsWarning.Text = "'" & mLanguages.LANG_RESPONSE_DATE & "' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
2980:
                        Return 0
2990:
                    End If
3000:
                ' Unresolved tickets with an empty ServiceLevel. The field must be mapped,
                ' otherwise the report warns and stops.
                Case mLanguages.LANG_TICKETS_WITH_NO_SLA
3010:
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = False Then
3020:
                        tsWarning.Text = "'Service Level' field is not mapped for the SharePoint list - '" & mVariables.GetKeyName(objSelectedConfigureList.ListSiteURL, objSelectedConfigureList.ListName) & "'"
3030:
                        Return 0
3040:
                    End If
3050:
                    If cboTimePeriod.SelectedIndex <> 0 Then
3060:
                        ApplyTimePeriodXML("Created", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
3070:
                        strQueryXML = "<And>" & strQueryXML
3080:
                        strQueryXML = strQueryXML & "<And>"
3090:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3100:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
3110:
                        strQueryXML = strQueryXML & "</And>"
3120:
                        strQueryXML = strQueryXML & "</And>"
3130:
                    Else
3140:
                        strQueryXML = strQueryXML & "<And>"
3150:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3160:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
3170:
                        strQueryXML = strQueryXML & "</And>"
3180:
                    End If
3190:
                ' Unresolved tickets whose mapped SenderName is empty. No mapping check is made
                ' for this field.
                Case mLanguages.LANG_TICKETS_WITH_NO_CALLER
3200:
                    If cboTimePeriod.SelectedIndex <> 0 Then
3210:
                        ApplyTimePeriodXML("Created", strQueryXML, blnDateRangeSelected, dtDateCreated1, dtDateCreated2)
3220:
                        strQueryXML = "<And>" & strQueryXML
3230:
                        strQueryXML = strQueryXML & "<And>"
3240:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3250:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), "", "Text", "IsNull", False)
3260:
                        strQueryXML = strQueryXML & "</And>"
3270:
                        strQueryXML = strQueryXML & "</And>"
3280:
                    Else
3290:
                        strQueryXML = strQueryXML & "<And>"
3300:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False)
3310:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), "", "Text", "IsNull", False)
3320:
                        strQueryXML = strQueryXML & "</And>"
3330:
                    End If
3340:
            End Select
3350:
            ' Records whether the report-type stage produced a condition. Every search-field
            ' branch below uses this flag to decide whether to wrap its condition in And with the
            ' existing XML. Without the wrap, two root conditions would sit side by side in the
            ' Where clause.
            blnFilterAddedFlag = False
3360:
            If strQueryXML = "" Then
3370:
                blnFilterAddedFlag = False
3380:
            Else
3390:
                blnFilterAddedFlag = True
3400:
            End If
3410:
            ' Second stage: adds a condition for the field chosen in cmbSearchFields. An empty or
            ' unmatched choice adds nothing.
            strSearchField = cmbSearchFields.Text
3420:
            Select Case strSearchField
                Case mLanguages.LANG_KEYWORDS
3430:
                    ' An empty keyword or a lone "*" adds no keyword filter, so the search
                    ' proceeds with only the report-type conditions.
                    If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then
3440:
                        ' Numeric keywords are matched against the item ID. Example: "42" (under 3
                        ' characters) gives ID = 42 only. "12345" gives Or(ID = 12345,
                        ' SenderContactNumber contains "12345").
                        If IsNumeric(txtKeyword.Text) = True Then
3450:
                            If Len(txtKeyword.Text) < 3 Then
3460:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = "<And>" & strQueryXML
                                End If
3470:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=", False)
3480:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = strQueryXML & "</And>"
                                End If
3490:
                            Else
3500:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = "<And>" & strQueryXML
                                End If
3510:
                                strQueryXML = strQueryXML & "<Or>"
3520:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=", False)
3530:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderContactNumber"), txtKeyword.Text, "Text", "Contains", False)
3540:
                                strQueryXML = strQueryXML & "</Or>"
3550:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = strQueryXML & "</And>"
                                End If
3560:
                            End If
3570:
                        Else
3580:
                            ' Non-numeric keywords shorter than 3 characters stop the search with
                            ' both a message and a status-bar warning. Numeric ones of any length
                            ' are accepted.
                            If Len(txtKeyword.Text) < 3 Then
3590:
                                subSendMessage(mLanguages.LANG_KEYWORDS_3CHARS)
3600:
                                tsWarning.Text = mLanguages.LANG_KEYWORDS_3CHARS
3610:
                                Return 0
3620:
                            Else
3630:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = "<And>" & strQueryXML
                                End If
3640:
                                ' Five <Or> tags join the six fields that are always searched:
                                ' sender email, subject, category, type, sender name and assignee.
                                ' Each optional field that is mapped opens one more <Or> here and
                                ' adds one more "</Or>" plus its condition below. Example: with
                                ' all three optional fields mapped, there are 8 <Or> tags and 9
                                ' conditions.
                                strQueryXML = strQueryXML & "<Or><Or><Or><Or><Or>"
3650:
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then
3660:
                                    strQueryXML = strQueryXML & "<Or>"
3670:
                                End If
3680:
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") = True Then
3690:
                                    strQueryXML = strQueryXML & "<Or>"
3700:
                                End If
3710:
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("AssociatedUsers") = True Then
3720:
                                    strQueryXML = strQueryXML & "<Or>"
3730:
                                End If
3740:
                                ' These two conditions are the innermost Or pair. Each later line
                                ' closes one level and supplies the second child of the next level
                                ' up, building a left-nested chain.
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderEmailAddress"), txtKeyword.Text, "Text", "Contains", False)
3750:
                                strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Subject"), txtKeyword.Text, "Text", "Contains", False)
3760:
                                strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), txtKeyword.Text, "Text", "Contains", False)
3770:
                                strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemType"), txtKeyword.Text, "Text", "Contains", False)
3780:
                                strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderName"), txtKeyword.Text, "Text", "Contains", False)
3790:
                                ' The optional fields close in a different order from the one in
                                ' which they were opened. Only the count of <Or> tags has to match
                                ' for the nesting to be valid, so this causes no problem.
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("HTMLBody") = True Then
3800:
                                    strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("HTMLBody"), txtKeyword.Text, "Text", "Contains", False)
3810:
                                End If
3820:
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then
3830:
                                    strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), txtKeyword.Text, "Text", "Contains", False)
3840:
                                End If
3850:
                                If objSelectedConfigureList.Mappings.dicList.ContainsKey("AssociatedUsers") = True Then
3860:
                                    strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssociatedUsers"), txtKeyword.Text, "Text", "Contains", False)
3870:
                                End If
3880:
                                ' The assignee is always the last condition in the chain. The
                                ' closing "</Or>" on the next line closes the outermost level.
                                strQueryXML = strQueryXML & "</Or>" & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), txtKeyword.Text, "Text", "Contains", False)
3890:
                                strQueryXML = strQueryXML & "</Or>"
3900:
                                If blnFilterAddedFlag = True Then
                                    strQueryXML = strQueryXML & "</And>"
                                End If
3910:
                            End If
3920:
                        End If
3930:
                    End If
3940:
                ' Nothing is added when no category is chosen. Category plus type gives
                ' And(category = x, type = y). Category alone gives a single equality test.
                Case mLanguages.LANG_PROBLEM
3950:
                    If cmbCategory.Text <> "" Then
3960:
                        If cmbType.Text <> "" Then
3970:
                            If blnFilterAddedFlag = True Then
                                strQueryXML = "<And>" & strQueryXML
                            End If
3980:
                            strQueryXML = strQueryXML & "<And>"
3990:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)
4000:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemType"), cmbType.Text, "Text", "=", False)
4010:
                            strQueryXML = strQueryXML & "</And>"
4020:
                            If blnFilterAddedFlag = True Then
                                strQueryXML = strQueryXML & "</And>"
                            End If
4030:
                        Else
4040:
                            If blnFilterAddedFlag = True Then
                                strQueryXML = "<And>" & strQueryXML
                            End If
4050:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemCategory"), cmbCategory.Text, "Text", "=", False)
4060:
                            If blnFilterAddedFlag = True Then
                                strQueryXML = strQueryXML & "</And>"
                            End If
4070:
                        End If
4080:
                    End If
4090:
                ' The technician condition is always added, even when the combo text is empty.
                Case mLanguages.LANG_TECHNICIAN
4100:
                    If blnFilterAddedFlag = True Then
                        strQueryXML = "<And>" & strQueryXML
                    End If
4110:
                    strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), cmbTechnicians.Text, "Text", "Contains", False)
4120:
                    If blnFilterAddedFlag = True Then
                        strQueryXML = strQueryXML & "</And>"
                    End If
4130:
                ' An empty status selection searches for tickets whose status is empty (IsNull)
                ' rather than skipping the filter. The same rule applies to service level, company
                ' and importance below.
                Case mLanguages.LANG_STATUS
4140:
                    If blnFilterAddedFlag = True Then
                        strQueryXML = "<And>" & strQueryXML
                    End If
4150:
                    If cmbStatus.Text <> "" Then
4160:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemStatus"), cmbStatus.Text, "Text", "Contains", False)
4170:
                    Else
4180:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ProblemStatus"), "", "Text", "IsNull", False)
4190:
                    End If
4200:
                    If blnFilterAddedFlag = True Then
                        strQueryXML = strQueryXML & "</And>"
                    End If
4210:
                Case mLanguages.LANG_SERVICE_LEVEL
4220:
                    ' If the ServiceLevel field is unmapped, the whole search is abandoned with 0.
                    ' The company and importance cases follow the same rule.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("ServiceLevel") = True Then
4230:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = "<And>" & strQueryXML
                        End If
4240:
                        If cmbSLA.Text <> "" Then
4250:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), cmbSLA.Text, "Text", "Contains", False)
4260:
                        Else
4270:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("ServiceLevel"), "", "Text", "IsNull", False)
4280:
                        End If
4290:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = strQueryXML & "</And>"
                        End If
4300:
                    Else
4310:
                        Return 0
4320:
                    End If
4330:
                Case mLanguages.LANG_COMPANY
4340:
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("SenderCompanyName") = True Then
4350:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = "<And>" & strQueryXML
                        End If
4360:
                        If cmbCompany.Text <> "" Then
4370:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), cmbCompany.Text, "Text", "Contains", False)
4380:
                        Else
4390:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("SenderCompanyName"), "", "Text", "IsNull", False)
4400:
                        End If
4410:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = strQueryXML & "</And>"
                        End If
4420:
                    Else
4430:
                        Return 0
4440:
                    End If
4450:
                Case mLanguages.LANG_IMPORTANCE
4460:
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("Importance") = True Then
4470:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = "<And>" & strQueryXML
                        End If
4480:
                        If cmbImportance.Text <> "" Then
4490:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Importance"), cmbImportance.Text, "Text", "Contains", False)
4500:
                        Else
4510:
                            strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Importance"), "", "Text", "IsNull", False)
4520:
                        End If
4530:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = strQueryXML & "</And>"
                        End If
4540:
                    Else
4550:
                        Return 0
4560:
                    End If
4570:
                ' A blank or "0" time value abandons the search with 0.
                Case mLanguages.LANG_TIME_SPENT
4580:
                    If txtTimeSpentValue.Text = "" Or txtTimeSpentValue.Text = "0" Then Return 0
4590:
                    ' Unlike service level, company and importance, an unmapped TimeSpent field
                    ' does not stop the search. The search simply runs without this condition.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("TimeSpent") = True Then
4600:
                        Dim strOperatorSymbol As String
4610:
                        strOperatorSymbol = GetOperatorSymbol()
4620:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = "<And>" & strQueryXML
                        End If
4630:
                        ' CDbl converts the text to a number and CStr turns it back into text. A
                        ' non-numeric entry raises an error here, which jumps to the global
                        ' handler.
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("TimeSpent"), CStr(CDbl(txtTimeSpentValue.Text)), "Currency", strOperatorSymbol, False)
4640:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = strQueryXML & "</And>"
                        End If
4650:
                    End If
4660:
                Case mLanguages.LANG_CUSTOM_LISTS
4670:
                    ' Custom list fields are looked up under a mapping key formed as "CL_" plus
                    ' the chosen field name. If no such key exists, no condition is added and the
                    ' search continues.
                    If objSelectedConfigureList.Mappings.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
4680:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = "<And>" & strQueryXML
                        End If
4690:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("CL_" & cboCustomFieldNames.Text), cboCustomFieldValue.Text, "Text", "Contains", False)
4700:
                        If blnFilterAddedFlag = True Then
                            strQueryXML = strQueryXML & "</And>"
                        End If
4710:
                    End If
4850:
                ' Any other search-field choice adds no condition.
                Case Else
4860:
            End Select
4870:
            ' Third stage: restricts results to the current user's tickets. It is combined with
            ' And with everything built so far, and used on its own if nothing was built.
            If optScopeMyTickets.Checked = True Then
4880:
                Dim blnAddFlag As Boolean
4890:
                If strQueryXML <> "" Then
4900:
                    blnAddFlag = True
4910:
                Else
4920:
                    blnAddFlag = False
4930:
                End If
4940:
                If blnAddFlag = True Then
                    strQueryXML = "<And>" & strQueryXML
                End If
4950:
                ' For User-typed assignee columns, the operator is given an empty value and True
                ' as the final argument. For Text-typed columns, the Outlook user name from
                ' mRedemption is matched when available. Otherwise the code falls back to the same
                ' empty-value, True-flag form.
                If objSelectedConfigureList.intSharePointDataTypeForTechnician = 0 Then
4960:
                    strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "User", "Contains", True)
4970:
                Else
4980:
                    If mRedemption.OutlookCurrentUserName <> "" Then
4990:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), mRedemption.OutlookCurrentUserName, "Text", "Contains", False)
5000:
                    Else
5010:
                        strQueryXML = strQueryXML & mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("AssignTo"), "", "Text", "Contains", True)
5020:
                    End If
5030:
                End If
5040:
                If blnAddFlag = True Then
                    strQueryXML = strQueryXML & "</And>"
                End If
5050:
            End If
5060:
        Else
5070:
            ' "*" from a caller is turned into an empty filter, so no Where clause is wrapped
            ' around it below.
            If strQueryXML = "*" Then
5080:
                strQueryXML = ""
5090:
            End If
5100:
        End If
5110:
        ' The field list for the query comes from SelectedFields and is gathered on both paths,
        ' before the connection is made.
        lstSPFieldNames = SelectedFields()
5120:
        ' Only a non-empty condition is wrapped. An empty string is passed on unchanged, so
        ' GetListItems2 receives no Where clause.
        If strQueryXML <> "" Then
5130:
            strQueryXML = "<Query><Where>" & strQueryXML & "</Where></Query>"
5140:
        End If
5150:
        ' These are form-level totals. They are zeroed before each query so that figures from an
        ' earlier search do not carry into this one.
        intTotalTicketsFound = 0
5160:
        intSLABreachResponseTimeTotal = 0
5170:
        intSLABreachDueTimeTotal = 0
5180:
        intResponseDateLapseTotal = 0
5190:
        intDueDateLapseTotal = 0
5200:
        intRejected = 0
5210:
        intResolved = 0
5220:
        intListCount = 0
5230:
        blnFoundOverdues = False
5240:
5250:
        ' Both are reset so that the cleanup code below never sees leftovers, even if the
        ' connection attempt returns Nothing.
        SharePointListItemsCopy = Nothing
        objSharePointConnection = Nothing
5260:
        ' If no connection is returned, every fetch step is skipped and the method returns 0.
        objSharePointConnection = mSharePoint.ConnectToSharePointListCommonCode(mSharePoint.OperationMode.Search, blnSearchClicked)
        If objSharePointConnection IsNot Nothing Then
5270:
            ' GetListItems2 also sets two ByRef flags. blnBooleanValue must be True for the items
            ' to be used. blnFoundOverdues requests the post-filtering step below.
            SharePointListItemsCopy = objSharePointConnection.GetListItems2(lstSPFieldNames, strQueryXML, blnBooleanValue, blnFoundOverdues, False)
5280:
            If blnBooleanValue = True Then
5290:
                If SharePointListItemsCopy IsNot Nothing Then
5300:
                    If SharePointListItemsCopy.Count > 0 Then
5310:
                        ' Post-filtering runs only when overdue items were reported, and only on a
                        ' non-empty list.
                        If blnFoundOverdues = True Then
5320:
                            ' Errors from ApplyFiltersPostProcessing are ignored. If it fails, the
                            ' assignment is skipped and the unfiltered list is kept. Err.Clear
                            ' then discards the error, so it does not linger.
                            On Error Resume Next
5330:
                            SharePointListItemsCopy = ApplyFiltersPostProcessing(SharePointListItemsCopy)
5340:
                            Err.Clear()
5350:
                        End If
5360:
                        ' Normal error routing to L15 resumes for the rest of the method.
                        On Error GoTo L15
5370:
                        If SharePointListItemsCopy IsNot Nothing Then
5380:
                            ' The result is stored in the form-level dicItems, which the loop
                            ' reads and the cleanup below clears.
                            dicItems = ProcessToTimeSheetData(SharePointListItemsCopy)
5390:
                            If dicItems IsNot Nothing Then
                                Dim intRowCount As Integer
5400:
                                intRowCount = 1
5410:
                                Dim objSearchData As cSearchData
5420:
                                ' Each cSearchData value becomes one row through
                                ' subAddValuesToList, in the dictionary's enumeration order.
                                For Each objSearchData In dicItems.Values
5430:
                                    subAddValuesToList(objSearchData)
5440:
                                    intRowCount = intRowCount + 1
5450:
                                Next objSearchData
5460:
                                ' The returned count is the number of dictionary entries, not the
                                ' number of raw list items fetched.
                                intListCount = dicItems.Count
5470:
                            End If
5480:
                        End If
5490:
                    End If
5500:
                End If
5510:
            End If
        End If
5520:
        ' The fetched list and dicItems are cleared and released after the rows are added, so
        ' nothing after this method can read them.
        If SharePointListItemsCopy IsNot Nothing Then
            SharePointListItemsCopy.Clear()
        End If
5530:
        SharePointListItemsCopy = Nothing
5540:
        If dicItems IsNot Nothing Then
            dicItems.Clear()
        End If
5550:
        dicItems = Nothing
5560:
        ' This is 0 unless rows were added above.
        Return intListCount
5570:
        Exit Function
L15:
5580:
        ' The handler receives Err together with Erl. Erl reports the most recent numeric label
        ' reached, which is why the statements are interleaved with numeric labels. No value is
        ' assigned on this path, so the function returns 0.
        subGlobalErrorHandler(Err, Erl, "Search.SearchTicketsInList", "")
    End Function

End Class
