' Builds a CAML query from the search form's controls, runs it against the SharePoint list and
' fills the result list with the matching time sheets. The single method works in a fixed order.
' It first reads the time period and report type into date criteria, then adds at most one
' search-field criterion, then wraps the result in Query and Where tags. Next it connects, fetches
' items and applies post-processing filters when asked, and finally converts them to time-sheet
' data. The form-level dicItems holds the converted time sheets and stays filled only when the
' search succeeds, so other members of the form can read it.
Option Explicit On
Imports System.Windows.Forms
Imports Microsoft.SharePoint.Client

Partial Public Class frmSearch : Inherits System.Windows.Forms.Form

#Region " Common Code  "


#End Region

#Region " Search Functions  "

    ''' <summary>
    ''' Returns the number of time sheets shown, or 0 when it stops early, finds nothing or fails.
    ''' blnAppointmentMode selects the mapping for every field name: EndDate is the end field for
    ''' appointments and DueDate is the end field for tasks. The values that GetTimePeriod leaves in
    ''' TimeStart, TimeEnd and MultiplePeriod decide whether a date test is one equality or a closed
    ''' range.
    ''' </summary>
    Private Function SearchTicketsInList() As Integer

10:     Dim strQueryXML As String
20:     Dim dateField As String
30:     strQueryXML = ""
40:     dateField = ""
50:     Dim TimeStart As Date
60:     Dim TimeEnd As Date
70:     Dim MultiplePeriod As Boolean

        ' Any runtime error jumps to Error_Handler, which reports it and falls through to End
        ' Function with a result of 0. A non-numeric value turned by CDbl for billable hours takes
        ' this path.
        On Error GoTo Error_Handler

80:     If blnAppointmentMode = True Then
90:         dateField = "EndDate"
100:    Else
110:        dateField = "DueDate"
120:    End If

130:    Call GetTimePeriod(cboTimePeriod.Text, TimeStart, TimeEnd, MultiplePeriod)

        'Studying if any criteria has been selected

140:    Select Case cmbReportType.Text

            ' In every report type, selected index 0 of the period combo means no period, so no
            ' date criterion is added. Here the period XML is built entirely by
            ' LoadCommonTimePeriodXML. The cases below test different fields: StartDate for
            ' starting, the end field for ending, Created for reporting. Ongoing and completed
            ' compare the end field with Now, using > or <, even when no period is chosen. For
            ' example, an ongoing search over a single-day period produces And(end = TimeStart,
            ' end > Now). A range produces And(And(end >= TimeStart, end <= TimeEnd), end > Now),
            ' because each And takes two operands.
            Case LANG_ANY

150:            If cboTimePeriod.SelectedIndex <> 0 Then
160:                Call LoadCommonTimePeriodXML(strQueryXML, MultiplePeriod, TimeStart, TimeEnd)
170:            End If

180:        Case LANG_TIMESHEETS_STARTING

190:            If cboTimePeriod.SelectedIndex <> 0 Then
200:                If MultiplePeriod = False Then
210:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, "=", False)
220:                Else
230:                    strQueryXML &= "<And>"
240:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, ">=", False)
250:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeEnd, "<=", False)
260:                    strQueryXML &= "</And>"
270:                End If
280:            End If

290:        Case LANG_TIMESHEETS_ENDING

300:            If cboTimePeriod.SelectedIndex <> 0 Then
310:                If MultiplePeriod = False Then
320:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, "=", False)
330:                Else
340:                    strQueryXML &= "<And>"
350:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, ">=", False)
360:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeEnd, "<=", False)
370:                    strQueryXML &= "</And>"
380:                End If
390:            End If

400:        Case LANG_TIMESHEETS_REPORTING

410:            If cboTimePeriod.SelectedIndex <> 0 Then
420:                If MultiplePeriod = False Then
430:                    strQueryXML &= getQueryXMLLogicalOperatorDate("Created", TimeStart, "=", False)
440:                Else
450:                    strQueryXML &= "<And>"
460:                    strQueryXML &= getQueryXMLLogicalOperatorDate("Created", TimeStart, ">=", False)
470:                    strQueryXML &= getQueryXMLLogicalOperatorDate("Created", TimeEnd, "<=", False)
480:                    strQueryXML &= "</And>"
490:                End If
500:            End If

510:        Case LANG_TIMESHEETS_ONGOING

520:            If cboTimePeriod.SelectedIndex <> 0 Then
530:                If MultiplePeriod = False Then
540:                    strQueryXML &= "<And>"
550:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, "=", False)
560:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, ">", False)
570:                    strQueryXML &= "</And>"
580:                Else
590:                    strQueryXML &= "<And><And>"
600:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, ">=", False)
610:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeEnd, "<=", False)
620:                    strQueryXML &= "</And>"
630:                    strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, ">", False)
640:                    strQueryXML &= "</And>"
650:                End If
660:            Else
670:                strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, ">", False)
680:            End If

1750:       Case LANG_TIMESHEETS_COMPLETED

1760:           If cboTimePeriod.SelectedIndex <> 0 Then
1770:               If MultiplePeriod = False Then
1780:                   strQueryXML &= "<And>"
1790:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, "=", False)
1800:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, "<", False)
1810:                   strQueryXML &= "</And>"
1820:               Else
1830:                   strQueryXML &= "<And><And>"
1840:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeStart, ">=", False)
1850:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), TimeEnd, "<=", False)
1860:                   strQueryXML &= "</And>"
1870:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, "<", False)
1880:                   strQueryXML &= "</And>"
1890:               End If
1900:           Else
1910:               strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName(dateField, blnAppointmentMode), Now, "<", False)
1920:           End If

1930:       Case LANG_TIMESHEETS_WITH_EMPTY_PROJECT

1940:           If cboTimePeriod.SelectedIndex <> 0 Then
1950:               If MultiplePeriod = False Then
1960:                   strQueryXML &= "<And>"
1970:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, "=", False)
1980:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), "", "Text", "=", False)
1990:                   strQueryXML &= "</And>"
2000:               Else
2010:                   strQueryXML &= "<And><And>"
2020:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, ">=", False)
2030:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeEnd, "<=", False)
2040:                   strQueryXML &= "</And>"
2050:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), "", "Text", "=", False)
2060:                   strQueryXML &= "</And>"
2070:               End If
2080:           Else
2090:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), "", "Text", "=", False)
2100:           End If

2110:       Case LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY

2120:           If cboTimePeriod.SelectedIndex <> 0 Then
2130:               If MultiplePeriod = False Then
2140:                   strQueryXML &= "<And>"
2150:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, "=", False)
2160:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ActivityValue", blnAppointmentMode), "", "Text", "=", False)
2170:                   strQueryXML &= "</And>"
2180:               Else
2190:                   strQueryXML &= "<And><And>"
2200:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeStart, ">=", False)
2210:                   strQueryXML &= getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", blnAppointmentMode), TimeEnd, "<=", False)
2220:                   strQueryXML &= "</And>"
2230:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ActivityValue", blnAppointmentMode), "", "Text", "=", False)
2240:                   strQueryXML &= "</And>"
2250:               End If
2260:           Else
2270:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ActivityValue", blnAppointmentMode), "", "Text", "=", False)
2280:           End If

2290:   End Select

        ' Records whether the report type produced any criterion. Each search-field case below
        ' reads this flag to decide whether its clause must be paired with the date clause inside
        ' an outer And. If the flag were dropped, two sibling conditions would sit directly under
        ' Where.
        Dim blnCriteriaType As Boolean
2300:   blnCriteriaType = False

2310:   If strQueryXML = "" Then
2320:       blnCriteriaType = False
2330:   Else
2340:       blnCriteriaType = True
2350:   End If

        ' At most one branch runs, and each adds at most one clause. A branch that is given an
        ' empty control leaves the query unchanged, so the search falls back to the date criteria
        ' alone. For duration, appointments are compared on Duration and tasks on TotalWork. Both
        ' use the operator from GetOperatorSymbol and are passed as Number. The importance case
        ' leaves the function with 0, before any query is run, when the active mapping has no
        ' Importance key.
        Dim strSearchField As String
2360:   strSearchField = cmbSearchFields.Text

2370:   Select Case strSearchField

            ' An empty keyword or a single asterisk adds no criterion. A numeric keyword such as
            ' 1234 becomes an exact match on the item ID. Any other keyword must be at least three
            ' characters long: "ab" shows the warning in a popup and in the status strip, then
            ' returns 0 without querying. Longer text matches if any of project, activity, Author
            ' or subject contains it. The nested Or tags pair these four tests two at a time,
            ' because each Or takes exactly two operands.
            Case LANG_KEYWORDS

2380:           If txtKeyword.Text <> "" And txtKeyword.Text <> "*" Then

2390:               If IsNumeric(txtKeyword.Text) = True Then
2400:                   If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2410:                   strQueryXML &= getQueryXMLLogicalOperator("ID", txtKeyword.Text, "Number", "=", False)
2420:                   If blnCriteriaType = True Then strQueryXML &= "</And>"
2430:               Else
2440:                   If Len(txtKeyword.Text) < 3 Then
2450:                       PopupMessage(LANG_KEYWORDS_3CHARS, "Personal TimeSheet Common Library")
2460:                       tsWarning.Text = LANG_KEYWORDS_3CHARS
2470:                       Exit Function
2480:                   Else
2490:                       If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2500:                       strQueryXML &= "<Or><Or><Or>"
2510:                       strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), txtKeyword.Text, "Text", "Contains", False)
2520:                       strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ActivityValue", blnAppointmentMode), txtKeyword.Text, "Text", "Contains", False)
2530:                       strQueryXML &= "</Or>" & getQueryXMLLogicalOperator("Author", txtKeyword.Text, "Text", "Contains", False)
2540:                       strQueryXML &= "</Or>" & getQueryXMLLogicalOperator(GetSharePointFieldName("Subject", blnAppointmentMode), txtKeyword.Text, "Text", "Contains", False)
2550:                       strQueryXML &= "</Or>"
2560:                       If blnCriteriaType = True Then strQueryXML &= "</And>"
2570:                   End If
2580:               End If

2590:           End If

2600:       Case LANG_PROJECT_ACTIVITY

2610:           If Trim(cmbActivity.Text) <> "" Then
2620:               If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2630:               strQueryXML &= "<And>"
2640:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), Trim(cmbProject.Text), "Text", "=", False)
2650:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ActivityValue", blnAppointmentMode), Trim(cmbActivity.Text), "Text", "=", False)
2660:               strQueryXML &= "</And>"
2670:               If blnCriteriaType = True Then strQueryXML &= "</And>"
2680:           Else

2690:               If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2700:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("ProjectValue", blnAppointmentMode), Trim(cmbProject.Text), "Text", "=", False)
2710:               If blnCriteriaType = True Then strQueryXML &= "</And>"

2720:           End If

2790:       Case LANG_DURATION

2800:           If Trim(tbDurationValue.Text) <> "" Then

2810:               If blnAppointmentMode Then
2820:
2830:                   Dim NA As String = GetOperatorSymbol()
2840:                   If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2850:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("Duration", blnAppointmentMode), tbDurationValue.Text, "Number", NA, False)
2860:                   If blnCriteriaType = True Then strQueryXML &= "</And>"


2870:               Else
2880:
2890:                   Dim NA As String = GetOperatorSymbol()
2900:                   If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
2910:                   strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("TotalWork", blnAppointmentMode), tbDurationValue.Text, "Number", NA, False)
2920:                   If blnCriteriaType = True Then strQueryXML &= "</And>"

2930:               End If
2940:           End If

2950:       Case LANG_BILLABLE_HOURS


2960:           If Trim(tbDurationValue.Text) <> "" Then
2970:
2980:               Dim NA As String = GetOperatorSymbol()
2990:               If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3000:               strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("BillableHours", blnAppointmentMode), CDbl(tbDurationValue.Text), "Number", NA, False)
3010:               If blnCriteriaType = True Then strQueryXML &= "</And>"

3020:           End If

3030:       Case LANG_IMPORTANCE

3040:           If cmbImportance.Text <> "" Then
3050:               If blnAppointmentMode = True Then
3060:                   If objMySettings.MappingAppointments.dicList.ContainsKey("Importance") = True Then
3070:                       If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3080:                       If cmbImportance.Text <> "" Then
3090:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("Importance", blnAppointmentMode), cmbImportance.Text, "Text", "Contains", False)
3100:                       Else
3110:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("Importance", blnAppointmentMode), "", "Text", "IsNull", False)
3120:                       End If
3130:                       If blnCriteriaType = True Then strQueryXML &= "</And>"
3140:                   Else
3150:                       Exit Function
3160:                   End If
3170:               Else
3180:                   If objMySettings.MappingTasks.dicList.ContainsKey("Importance") = True Then
3190:                       If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3200:                       If cmbImportance.Text <> "" Then
3210:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("Importance", blnAppointmentMode), cmbImportance.Text, "Text", "Contains", False)
3220:                       Else
3230:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("Importance", blnAppointmentMode), "", "Text", "IsNull", False)
3240:                       End If
3250:                       If blnCriteriaType = True Then strQueryXML &= "</And>"
3260:                   Else
3270:                       Exit Function
3280:                   End If
3290:               End If
3300:           End If

3310:       Case LANG_CUSTOM_LISTS

3320:           If Trim(cboCustomFieldNames.Text) <> "" And Trim(cboCustomFieldValue.Text) <> "" Then

3330:               If blnAppointmentMode = True Then
3340:                   If objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
3350:                       If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3360:                       strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode), cboCustomFieldValue.Text, "Text", "Contains", False)
3370:                       If blnCriteriaType = True Then strQueryXML &= "</And>"
3380:                   End If
3390:               Else
3400:                   If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
3410:                       If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3420:                       strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode), cboCustomFieldValue.Text, "Text", "Contains", False)
3430:                       If blnCriteriaType = True Then strQueryXML &= "</And>"
3440:                   End If
3450:               End If

3460:           Else
                    ' Reached when either the custom field name or its value is blank. A clause is
                    ' added only when the value is blank. In that case it matches items whose
                    ' field, looked up under "CL_" plus the chosen name, equals empty text, and
                    ' only if the active mapping dictionary contains that key.
                    If Trim(cboCustomFieldValue.Text) = "" Then

3470:                   If blnAppointmentMode = True Then
3480:                       If objMySettings.MappingAppointments.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
3490:                           If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3500:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode), "", "Text", "=", False)
3510:                           If blnCriteriaType = True Then strQueryXML &= "</And>"
3520:                       End If
3530:                   Else
3540:                       If objMySettings.MappingTasks.dicList.ContainsKey("CL_" & cboCustomFieldNames.Text) = True Then
3550:                           If blnCriteriaType = True Then strQueryXML = "<And>" & strQueryXML
3560:                           strQueryXML &= getQueryXMLLogicalOperator(GetSharePointFieldName("CL_" & cboCustomFieldNames.Text, blnAppointmentMode), "", "Text", "=", False)
3570:                           If blnCriteriaType = True Then strQueryXML &= "</And>"
3580:                       End If
3590:                   End If

3600:               End If
                End If

3610:       Case Else

3620:   End Select

        ' The column names returned by SelectedFields are passed to GetListItems2 as the fields to
        ' fetch for each item.
        Dim arrFields As List(Of String)
        ' Set by GetListItems2 to report whether the fetch succeeded. When it is False, nothing is
        ' added to the list and the cleanup below runs.
        Dim blnResult As Boolean
        ' Holds the raw list items. It is cleared and set to Nothing whenever the function does
        ' not return a count.
        Dim lstResultsItems As List(Of ListItem)

3740:   arrFields = SelectedFields()

3750:   If strQueryXML <> "" Then
3760:       strQueryXML = "<Query><Where>" & strQueryXML & "</Where></Query>"
3770:   End If

        ' Starts False and may be set by GetListItems2. When it comes back True,
        ' ApplyFiltersPostProcessing runs on the fetched items before they are converted. An empty
        ' query string (no criteria at all) is passed without the Query and Where wrapper. The
        ' returned items are numbered from 1 as they are added through subAddValuesToList. On
        ' every path that does not return the count, both lstResultsItems and the shared dicItems
        ' are emptied and released, so a failed search leaves no stale results for other members.
        Dim blnReturnFiltersPostProcessing As Boolean
3780:   blnReturnFiltersPostProcessing = False

3790:
3800:   lstResultsItems = Nothing

3810:   Call ConnectToSharePointListCommonCode()

3820:   lstResultsItems = objSharePoint.GetListItems2(arrFields, strQueryXML, blnResult, blnReturnFiltersPostProcessing)

3830:   If blnResult = True Then

3840:       If lstResultsItems IsNot Nothing Then

3850:           If lstResultsItems.Count > 0 Then

3860:               If blnReturnFiltersPostProcessing = True Then
3870:                   lstResultsItems = ApplyFiltersPostProcessing(lstResultsItems)
3880:               End If

3890:               If lstResultsItems IsNot Nothing Then

3900:
3910:                   dicItems = ProcessToTimeSheetData(lstResultsItems)

3920:                   If dicItems IsNot Nothing Then

3930:                       Dim i As Integer = 1
3940:
3950:                       For Each TimeSheet As cSPData In dicItems.Values

3960:                           subAddValuesToList(TimeSheet, i)
3970:                           i += 1

3980:                       Next


3990:                       Return dicItems.Count

4000:                   End If

4010:               End If

4020:           End If

4030:       End If

4040:   End If

4050:   If lstResultsItems IsNot Nothing Then lstResultsItems.Clear()
4060:   lstResultsItems = Nothing

4070:   If dicItems IsNot Nothing Then dicItems.Clear()
4080:   dicItems = Nothing


4090:   Exit Function

' Passes Err and Erl to subGlobalErrorHandler along with the method's name, so the report shows
' where the failure happened. Execution then reaches End Function and the method returns 0.
Error_Handler:

4100:   Call subGlobalErrorHandler(Err, Erl, "Search.SearchTicketsInList", "")

    End Function

#End Region


End Class
