Imports Microsoft.SharePoint.Client

''' <summary>
''' frmSearch's search over the list and the actions on the selected time sheets (info, print,
''' edit, delete, approve, decline) with their tool-bar buttons. Search, info, print and
''' delete follow the SharePoint line's twin library (040), captions the database line's (010).
''' </summary>
Partial Public Class frmSearch

  Private Function GetTimeSheetsFromSharePoint() As IEnumerable(Of ListItem)
    '<EhHeader>
10: On Error GoTo GetTimeSheetsFromSharePoint_Error

    '</EhHeader>
    Dim bFound As Boolean = False
    Dim lstFields As List(Of String)
    Dim strQuery As String
    Dim strWhere As String
    Dim strValues As String
    Dim lstListItems As IEnumerable(Of ListItem)

50: strWhere = ""
60: Dim ID As Integer = 0
70: ID = lvResult.SelectedItems.Count

80: If ID > 0 Then
90:   strQuery = "<Query><Where><In><FieldRef Name=""ID"" /><Values>"

100:  For Each ItemX In lvResult.SelectedItems
110:    strWhere = strWhere & "<Value Type=""Counter"">" & ItemX.Name & "</Value>"
      Next ItemX

130:  strQuery = strQuery & strWhere & "</Values></In></Where></Query>"

140:  lstFields = AllMappedFields()
180:  lstListItems = Nothing
190:  lstListItems = objSharePoint.GetListItems(lstFields, strQuery, bFound)
200:  Return lstListItems
    End If


    '<EhFooter>
220: Exit Function

GetTimeSheetsFromSharePoint_Error:
230: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "GetTimeSheetsFromSharePoint")

    '</EhFooter>
  End Function
  Private Function GetSingleTimeSheetFromSharePoint() As cSPData
    '<EhHeader>
10: On Error GoTo GetSingleTimeSheetFromSharePoint_Error

    '</EhHeader>
    Dim bFound As Boolean = False
    Dim lstFields As List(Of String)
    Dim strQuery As String
    Dim strWhere As String
    Dim strValues As String
    Dim lstListItems As IEnumerable(Of ListItem)
    Dim objItem As ListItem

50: strWhere = ""
60: Dim ID As Integer = 0
70: Dim objListItem As System.Windows.Forms.ListViewItem = Nothing
80: Dim objData As cSPData = Nothing

90: ID = lvResult.SelectedItems.Count

110: If ID > 0 Then

120:  objListItem = lvResult.SelectedItems.Item(0)

130:  strQuery = "<Query><Where>"

140:  strWhere = strWhere & "<Eq><FieldRef Name=*ID* />"

150:  strWhere = strWhere & "<Value Type=*Counter*>" & objListItem.Name & "</Value></Eq>"


160:  strQuery = strQuery & strWhere & "</Where></Query>"
      ' Every asterisk in the query becomes a double quote, including any asterisk in the row's
      ' Name, so the ID must not contain one.
      strQuery = Replace(strQuery, "*", """")

170:  lstFields = AllMappedFields()

190:  lstListItems = Nothing
200:  lstListItems = objSharePoint.GetListItems(lstFields, strQuery, bFound)

210:  If bFound = True Then
230:    If (Not lstListItems Is Nothing) Then
250:      If lstListItems.Count > 0 Then

270:        objItem = Nothing
280:        objItem = lstListItems(0)

290:        If Not objItem Is Nothing Then

310:          objData = New cSPData

320:          Call objData.FromSharePointListItem(objItem)

            End If


          End If

          lstListItems = Nothing
        End If
      End If

370:  Return objData

    Else


    End If

    '<EhFooter>
390: Exit Function

GetSingleTimeSheetFromSharePoint_Error:
400: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "GetSingleTimeSheetFromSharePoint")

    '</EhFooter>
  End Function
  Private Sub subPrintSelectedItems()
    '<EhHeader>
10: On Error GoTo subPrintSelectedItems_Error

    '</EhHeader>
    Dim objItem As ListItem = Nothing
    Dim lstItems As IEnumerable(Of ListItem) = Nothing
    Dim strTemplate As String
    Dim objListItem As Object
    Dim objData As cSPData
    Dim lTotal As Long
    Dim strMsg As String
    Dim iAnswer As MsgBoxResult

80: If lvResult.SelectedItems Is Nothing Then
      Exit Sub
    End If

90: If lvResult.SelectedItems.Count > 0 Then


100:  lTotal = lvResult.SelectedItems.Count

110:  iAnswer = MsgBoxResult.Yes

120:  If lTotal > 1 Then
130:    strMsg = "Are you sure you want to print [TOTAL] reported item(s)?"

        strMsg = Replace(strMsg, "[TOTAL]", lTotal)

        ' Asked only when more than one item is selected; iAnswer was preset to Yes for the
        ' single-item case.
        iAnswer = MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Personal TimeSheet Common Library")

      End If

150:  If iAnswer = MsgBoxResult.Yes Then

160:    lstItems = GetTimeSheetsFromSharePoint()


170:    If Not lstItems Is Nothing Then
180:      If lstItems.Count > 0 Then

190:        For Each objItem In lstItems

              ' The template is fetched again on each pass because the placeholder substitution
              ' overwrites strTemplate.
              objData = New cSPData

              Call objData.FromSharePointListItem(objItem)


200:          strTemplate = GetValidPrintTemplate()

220:          If blnAppointmentMode = True Then
230:            objListItem = New cAppointmentData
              Else
250:            objListItem = New cTaskData

              End If


270:          Call objListItem.FromSharePointItem(objData)

280:          If objListItem Is Nothing = False Then

290:            strTemplate = objListItem.SubstituePlaceHolders(strTemplate)

300:            Call ToHTML(strTemplate)

305:            On Error Resume Next
310:            If lTotal = 1 Then

320:              webBrowser.ShowPrintDialog()

                Else

340:              webBrowser.Print()

                End If
                ' a browser that cannot print (Mono's: not implemented): the editor, which ToHTML fills alike, prints it (as 087)
341:            If Err.Number <> 0 Then
342:              Err.Clear()
343:              On Error GoTo subPrintSelectedItems_Error
344:              wwwReportEditor.PrintDocument()
                End If
345:            On Error GoTo subPrintSelectedItems_Error

              End If

            Next objItem

          End If

        End If

      End If

    End If
420: objListItem = Nothing

    '<EhFooter>
430: Exit Sub

subPrintSelectedItems_Error:
440: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "subPrintSelectedItems")

    '</EhFooter>
  End Sub
  Private Sub ShowInfo()
    '<EhHeader>
10: On Error GoTo ShowInfo_Error

    '</EhHeader>

    Dim objData As cSPData = Nothing
50: Dim objObject As Object = Nothing

90: If lvResult.SelectedItems.Count > 0 Then

100:  objData = GetSingleTimeSheetFromSharePoint()

110:  If Not objData Is Nothing Then
120:    If blnAppointmentMode = True Then

130:      objObject = New cAppointmentData

        Else

150:      objObject = New cTaskData

        End If

170:    Dim frm As New frmShowTimeSheet

180:    objObject.FromSharePointItem(objData)
190:    objObject.ToListView(frm)

200:    frm.ShowDialog()

      End If

    End If

    '<EhFooter>
230: Exit Sub

ShowInfo_Error:
240: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "ShowInfo")

    '</EhFooter>
  End Sub
  Private Sub DeleteTimeSheets()
    '<EhHeader>
10: On Error GoTo DeleteTimeSheets_Error

    '</EhHeader>

20: Dim iAnswer As MsgBoxResult
30: Dim colTimeSheets As Collection = New Collection

40: If lvResult.SelectedItems.Count > 0 Then

50:   Dim objItem As System.Windows.Forms.ListViewItem = Nothing

60:   iAnswer = MsgBox("Are you sure you want to delete the selected timesheets (" & lvResult.SelectedItems.Count & ")?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Personal TimeSheet Common Library")

70:   If iAnswer = MsgBoxResult.Yes Then

80:     For Each objItem In lvResult.SelectedItems

90:       Call colTimeSheets.Add(objItem.Name)

        Next objItem

110:    If DeleteDBItems(colTimeSheets, True) = True Then

120:      For Each objItem In lvResult.SelectedItems

            ' Rows are removed only after the list reports success, so a failed delete leaves the
            ' selection visible.
            Call objItem.Remove()

          Next objItem


140:      Call UpdateSearchResults()

        Else


        End If


      End If


    End If

    '<EhFooter>
180: Exit Sub

DeleteTimeSheets_Error:
190: Call subGlobalErrorHandler(Err, Erl(), "Search" & "." & "cmdDelete_Click")

    '</EhFooter>
  End Sub
    Private Function SearchTicketsInList() As Integer

10:     Dim strQueryXML As String
20:     Dim dateField As String
30:     strQueryXML = ""
40:     dateField = ""
50:     Dim TimeStart As Date
60:     Dim TimeEnd As Date
70:     Dim MultiplePeriod As Boolean

        ' The numbered line labels feed Erl in the handler, so new statements need numbered labels
        ' for errors to be traced to them. Any run-time error, such as CDbl on non-numeric
        ' billable hours text, jumps to Error_Handler and the function returns 0.
        On Error GoTo Error_Handler

80:     If blnAppointmentMode = True Then
90:         dateField = "EndDate"
100:    Else
110:        dateField = "DueDate"
120:    End If

130:    Call GetTimePeriod(cboTimePeriod.Text, TimeStart, TimeEnd, MultiplePeriod)

        'Studying if any criteria has been selected

140:    Select Case cmbReportType.Text

            ' Index 0 of cboTimePeriod adds no period condition. Otherwise a single period tests
            ' the date for equality with TimeStart, and a multiple period uses the inclusive range
            ' TimeStart to TimeEnd. Ending, ongoing and completed use EndDate in appointment mode
            ' and DueDate otherwise. Starting and the empty project or activity reports use
            ' StartDate, and reporting uses Created without field mapping. Ongoing requires the
            ' date to be after Now and completed before Now. Those two and the empty project or
            ' activity reports still add their own condition when no period is chosen.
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

        ' CAML And and Or each take exactly two conditions. The chosen criterion below is
        ' therefore wrapped in <And> with the date filter only when a date filter exists. With
        ' period filter P and keyword 42 the result is <And>P(ID = 42)</And>; with no period
        ' filter it is the ID condition alone. The flag is set once because at most one criterion
        ' follows.
        Dim blnCriteriaType As Boolean
2300:   blnCriteriaType = False

2310:   If strQueryXML = "" Then
2320:       blnCriteriaType = False
2330:   Else
2340:       blnCriteriaType = True
2350:   End If

        ' Only the one criterion named in cmbSearchFields is added, and an unknown name adds none.
        ' Duration compares the Duration field in appointment mode and TotalWork otherwise.
        ' Importance uses Contains on the chosen text. When Importance is not mapped for the
        ' current mode, the function exits without searching and returns 0.
        Dim strSearchField As String
2360:   strSearchField = cmbSearchFields.Text

2370:   Select Case strSearchField

            ' Numeric text is matched against the item ID only, never as text. Other text shorter
            ' than 3 characters stops the search with a warning and returns 0. Longer text is
            ' searched in project, activity, author and subject, nested as ((project OR activity)
            ' OR author) OR subject because each Or is binary. An empty box or "*" adds no keyword
            ' condition.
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
                    ' Reached when the name or the value is blank. A blank value with a name
                    ' matches entries whose custom field equals empty text; a value without a name
                    ' adds nothing. In both branches the "CL_" key must exist in the current
                    ' mode's mapping. If it does not, the criterion is dropped silently and the
                    ' search runs on the date filter alone, whereas a missing Importance mapping
                    ' stops the search.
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

        ' The query is wrapped in <Query><Where> only when some condition exists. With no
        ' criterion an empty string is passed, so no empty <Where> is sent.
        Dim arrFields As List(Of String)
        ' Set by GetListItems2. When False no items are listed and the function returns 0.
        Dim blnResult As Boolean
        ' Cleared and released on every path that reaches the end without listing items.
        Dim lstResultsItems As List(Of ListItem)

3740:   arrFields = SelectedFields()

3750:   If strQueryXML <> "" Then
3760:       strQueryXML = "<Query><Where>" & strQueryXML & "</Where></Query>"
3770:   End If

        ' Starts False and is read after GetListItems2. When True, the returned items are filtered
        ' again locally by ApplyFiltersPostProcessing before they are listed.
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

' Reports the error with the last numbered label from Erl, then falls through to End Function, so
' the caller gets 0.
Error_Handler:

4100:   Call subGlobalErrorHandler(Err, Erl, "Search.SearchTicketsInList", "")

    End Function
    Private Sub subSetCaptions()

10:     On Error GoTo ErrorHandler

20:     objUISettings = New cUISettings

30:     objUISettings.ReadReportUIValues(SearchMode)

40:     tSearchLayout.Dock = Windows.Forms.DockStyle.Fill
50:     cmsEdit.ImageList = ilSearch
60:     cmdInfo2.ImageKey = "info"
70:     cmdEdit2.ImageKey = "edit"
80:     cmdPrint2.ImageKey = "print"
90:     cmdDelete2.ImageKey = "delete"
100:    cmdApprove2.ImageKey = "approve"
110:    cmdDecline2.ImageKey = "decline"
120:    cmdExport2.ImageKey = "pdf"

130:    tb.ImageList = ilSearch
140:    cmdInfo.ImageKey = "info"
150:    cmdEdit.ImageKey = "edit"
160:    cmdDelete.ImageKey = "delete"
170:    cmdApprove.ImageKey = "approve"
180:    cmdDecline.ImageKey = "decline"
190:    cmdPrint.ImageKey = "print"
200:    cmdExport.ImageKey = "pdf"

230:    ResetToolbar()

        'first clear combo options
240:    Call cmbReportType.Items.Clear()
250:    Call cboTimePeriod.Items.Clear()
260:    Call cmbSearchFields.Items.Clear()
270:    Call cmbGroupBy.Items.Clear()
280:    Call cmbReportedBy.Items.Clear()
290:    Call cmbProject.Items.Clear()
300:    Call cmbActivity.Items.Clear()
310:    Call cboCustomFieldNames.Items.Clear()

320:    With cmbReportType
330:        Call .Items.Add(LANG_ANY)
340:        Call .Items.Add(LANG_TIMESHEETS_STARTING)
350:        Call .Items.Add(LANG_TIMESHEETS_ENDING)
360:        Call .Items.Add(LANG_TIMESHEETS_REPORTING)
370:        Call .Items.Add(LANG_TIMESHEETS_ONGOING)
380:        Call .Items.Add(LANG_TIMESHEETS_APPROVED)
390:        Call .Items.Add(LANG_TIMESHEETS_DECLINED)
400:        Call .Items.Add(LANG_TIMESHEETS_PENDING_APPROVAL)
410:        Call .Items.Add(LANG_TIMESHEETS_COMPLETED)
420:        Call .Items.Add(LANG_TIMESHEETS_WITH_EMPTY_PROJECT)
430:        Call .Items.Add(LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY)
440:    End With

450:    With cboTimePeriod
460:        Call .Items.Add(LANG_ANY)
470:        Call .Items.Add(LANG_TODAY)
480:        Call .Items.Add(LANG_YESTERDAY)
490:        Call .Items.Add(LANG_TOMORROW)
500:        Call .Items.Add(LANG_THIS_WEEK)
510:        Call .Items.Add(LANG_LAST_WEEK)
520:        Call .Items.Add(LANG_NEXT_WEEK)
530:        Call .Items.Add(LANG_THIS_MONTH)
540:        Call .Items.Add(LANG_LAST_MONTH)
550:        Call .Items.Add(LANG_NEXT_MONTH)
560:        Call .Items.Add(LANG_THIS_YEAR)
570:        Call .Items.Add(LANG_LAST_YEAR)
580:        Call .Items.Add(LANG_DATE_RANGE)
590:        Call .Items.Add(LANG_ON)
600:    End With

610:    With cmbSearchFields
620:        Call .Items.Add(LANG_NONE)
630:        Call .Items.Add(LANG_KEYWORDS)
640:        Call .Items.Add(LANG_PROJECT_ACTIVITY)
650:        Call .Items.Add(LANG_REPORTED_BY)
660:        Call .Items.Add(LANG_DURATION)
670:        Call .Items.Add(LANG_BILLABLE_HOURS)
680:        Call .Items.Add(LANG_IMPORTANCE)
690:        Call .Items.Add(LANG_CUSTOM_LISTS)
700:    End With


710:    With cmbGroupBy
720:        Call .Items.Add(LANG_NONE)
730:        Call .Items.Add(LANG_PROJECT)
740:        Call .Items.Add(LANG_ACTIVITY)
750:        Call .Items.Add(LANG_REPORTED_BY)
760:        Call .Items.Add(LANG_IMPORTANCE)
770:        Call .Items.Add(LANG_CATEGORIES)
780:    End With

790:    subsetupListViewColumns()

800:    Call objGlobalSettings.Members.PopulateComboList(cmbReportedBy, "", False)

810:    With cboOperators
820:        Call .Items.Add("=")
830:        Call .Items.Add(">")
840:        Call .Items.Add("<")
850:        Call .Items.Add(">=")
860:        Call .Items.Add("<=")
870:        .SelectedIndex = 0
880:    End With
890:    Call subAddToComboOrList(cmbProject, objGlobalSettings.Projects.dicList, True)
900:    If (cmbProject.Items.Count > 0) Then
910:        cmbProject.Text = cmbProject.Items(0)
920:        If objGlobalSettings.AllTasksProjects.ContainsKey(Trim(cmbProject.Text)) = True Then
930:            Call subAddToComboOrList(cmbActivity, objGlobalSettings.AllTasksProjects.Item(Trim(cmbProject.Text)).dicList, True)
940:        End If
950:    End If
960:    cmbImportance.Items.Clear()
970:    With cmbImportance.Items
980:        Call .Add("Low")
990:        Call .Add("Normal")
1000:       Call .Add("High")
1010:   End With

1020:   objGlobalSettings.objCustomLists.ToComboBox(cboCustomFieldNames, False)
1030:   If cboCustomFieldNames.Items.Count > 0 Then
1040:       On Error Resume Next
1050:       cboCustomFieldNames.Text = cboCustomFieldNames.Items(0)
1060:       Err.Clear()
1070:   End If

1080:   On Error GoTo ErrorHandler
1090:   Call MoveControl(FrameProblem, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1100:   Call MoveControl(FrameCustomFields, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1110:   Call MoveControl(FrameReportedBy, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1120:   Call MoveControl(FrameImportance, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1130:   Call MoveControl(frameDuration, FrameKeyword.Left, FrameKeyword.Top, 0, 0)

1140:   FrameKeyword.Visible = False
1150:   FrameProblem.Visible = False
1160:   FrameImportance.Visible = False
1170:   FrameCustomFields.Visible = False
1180:   FrameReportedBy.Visible = False
1190:   frameDuration.Visible = False

1200:   On Error Resume Next

1210:   cmbSearchFields.SelectedIndex = objUISettings.Report_SearchByIndex

1220:   cboTimePeriod.SelectedIndex = objUISettings.Report_TimePeriodIndex
1230:   cmbReportType.SelectedIndex = objUISettings.Report_DateTypeIndex

        'sort

1240:   cmbGroupBy.SelectedIndex = objUISettings.Report_GroupByIndex

1250:   If IsAdminMode = False Then
1260:       If objGlobalSettings.GeneralSettings.GetValue("tpoEnableAccessControl", VariantType.Integer) <> 0 Then
1270:           If objGlobalSettings.GeneralSettings.GetValue("tpoAllowMemberViewAllSummaryReports", VariantType.Integer) <> 0 Then
1280:               If objGlobalSettings.currentMember.AdminAccess = True Then
1290:                   blnOverwriteAcces = True
1300:               End If
1310:           End If
1320:       End If

1330:       If blnOverwriteAcces = False Then
1340:           optScopeMyTickets.Checked = True
1350:           optScopeAllTickets.Enabled = False
                ' Without the view-all override, the Reported By list is cut down to the current
                ' user alone. This replaces the member list filled earlier, so this filter cannot
                ' pick another member. Errors here are swallowed so the rest of setup still runs.
                On Error Resume Next
                cmbReportedBy.Items.Clear()
                cmbReportedBy.Items.Add(strCurrentUserName)
                cmbReportedBy.Text = strCurrentUserName
                Err.Clear()
1360:       Else
1370:           optScopeMyTickets.Checked = True
1380:       End If
1390:   Else
1400:       If objUISettings.Report_TimeSheetScope = 0 Then
1410:           optScopeAllTickets.Checked = True
1420:       Else
1430:           optScopeMyTickets.Checked = True
1440:       End If
1450:   End If


        ' The block above runs under Resume Next because saved indexes may no longer fit the
        ' rebuilt lists, and an out-of-range SelectedIndex throws. A bad saved value just leaves
        ' that list unselected. From here on, failures go to the handler instead of being skipped.
        On Error GoTo ErrorHandler

1460:   If objUISettings.Report_TimeSheetType = 0 Then
1470:       optAppointments.Checked = True
1480:   Else
1490:       optTasks.Checked = True
1500:   End If

1510:   WindowState = objUISettings.Report_WindowState
1520:   If WindowState = FormWindowState.Minimized Then
1530:       WindowState = FormWindowState.Normal
1540:   Else
1550:       Me.Width = objUISettings.Report_Width
1560:       Me.Height = objUISettings.Report_Height
1570:   End If
1580:   dtStart.Value = DateAdd(DateInterval.Day, -7, Now)
1590:   dtEnd.Value = Now
1600:   dtOn.Value = Now

1610:   If SearchMode = enSearchMode.SummaryReport Then
1620:       tSearchLayout.Controls.Remove(tb)
1630:       tb.Visible = False
1640:       tSearchLayout.Controls.Add(tlpSummaryReportToolbar, 0, 1)
1650:       tlpSummaryReportToolbar.Visible = True
1660:       tlpSummaryReportToolbar.Dock = DockStyle.Fill

1670:       lvResult.Visible = False
1680:       tSearchLayout.Controls.Remove(lvResult)
1690:       tabMain.TabPages.Item("tbList").Controls.Add(lvResult)
1700:       lvResult.Visible = True
1710:       lvResult.Dock = DockStyle.Fill
1720:       tSearchLayout.Controls.Add(tabMain, 0, 2)
1730:       tabMain.Dock = DockStyle.Fill
1740:       tabMain.Visible = True
1750:       If IsAdminMode = False Then
1760:           Text = LANG_SUMMARY_REPORTS _
                 & " - User : " & strCurrentUserName
1770:       Else
1780:           Text = LANG_SUMMARY_REPORTS _
                 & " : Admin Mode"
1790:       End If
1800:   ElseIf SearchMode = enSearchMode.Audit Then
1810:       Text = "Audit Manager"
1820:   ElseIf SearchMode = enSearchMode.Search Then
1830:       If IsAdminMode = False Then
1840:           Text = "Search TimeSheets" & " - User : " _
                    & strCurrentUserName

1850:       Else
1860:           Text = "Search TimeSheets" & " : Admin Mode"
1870:       End If

1880:       cmdEdit.Visible = False
1890:       cmdDelete.Visible = False
1900:       cmdApprove.Visible = False
1910:       cmdDecline.Visible = False
1920:       sepApprove.Visible = False
1930:       sepEdit.Visible = False
1940:       sepDelete.Visible = False

1950:       cmdEdit2.Visible = False
1960:       cmdDelete2.Visible = False
1970:       cmdApprove2.Visible = False
1980:       cmdDecline2.Visible = False
1990:       sepDelete2.Visible = False
2000:   End If
2010:   TopMost = False
2020:   Err.Clear()

2030:   Exit Sub


' Erl reports the numeric line label, so the labels identify the failing step. Renumbering them
' changes what error reports point to.
ErrorHandler:
2040:   Call subGlobalErrorHandler(Err, Erl, "Search.SetCaptions", "")
    End Sub

    ''' <summary>Deletes the list items whose IDs are in colItems; False at the first that fails.</summary>
    Private Function DeleteDBItems(colItems As Collection, Optional ByVal blnOnlyDelete As Boolean = False) As Boolean
10:     On Error GoTo ErrorHandler
20:     Call ConnectToSharePointListCommonCode()
30:     For Each varID As Object In colItems
40:         If Not objSharePoint.DeleteListItem(CInt(varID)) Then Return False
50:     Next
60:     Return True
ErrorHandler:
70:     Call subGlobalErrorHandler(Err, Erl(), "Search.DeleteDBItems", "")
        Return False
    End Function

    Private Sub ApproveTimesheets()
        Call SetApprovalOfSelectedTimeSheets(1)
    End Sub

    Private Sub DelcineTimeSheets()
        Call SetApprovalOfSelectedTimeSheets(0)
    End Sub

    ''' <summary>
    ''' Writes the approval (1 approved, 0 with the approver set declined, as the search reads them) and the approver into each selected time
    ''' sheet, mails its member as the template options say and searches again.
    ''' </summary>
    Private Sub SetApprovalOfSelectedTimeSheets(ByVal intApproval As Integer)
        Dim dicFields As Dictionary(Of String, cNameValuePair)
        Dim NVP As cNameValuePair
        Dim objData As cSPData
        Dim objItem As ListItem
        Dim lstItems As IEnumerable(Of ListItem)

10:     On Error GoTo ErrorHandler

20:     If lvResult.SelectedItems.Count = 0 Then Exit Sub
30:     lstItems = GetTimeSheetsFromSharePoint()
40:     If lstItems Is Nothing Then Exit Sub

50:     For Each objItem In lstItems
60:         dicFields = New Dictionary(Of String, cNameValuePair)
70:         NVP = New cNameValuePair
80:         NVP.FieldName = GetSharePointFieldName("Approved", blnAppointmentMode)
90:         NVP.FieldValue = intApproval
100:        dicFields.Add(NVP.FieldName, NVP)
110:        NVP = New cNameValuePair
120:        NVP.FieldName = GetSharePointFieldName("ApprovedBy", blnAppointmentMode)
130:        NVP.FieldValue = strCurrentUserName
140:        If NVP.FieldName <> "" Then dicFields.Add(NVP.FieldName, NVP)

150:        If PerformSharePointOperation(SharePointActionMode.UpdateListItem, dicFields, Nothing, objItem.Id) = objItem.Id Then
160:            objData = New cSPData
170:            objData.FromSharePointListItem(objItem)
180:            If intApproval = 1 Then
190:                SendEmailNotificationToMemberWhenApproved(objData)
200:            Else
210:                SendEmailNotificationToMemberWhenDeclined(objData)
220:            End If
230:        End If
240:    Next

250:    Call UpdateSearchResults()
        Exit Sub

ErrorHandler:
260:    Call subGlobalErrorHandler(Err, Erl(), "Search.SetApprovalOfSelectedTimeSheets", CStr(intApproval))
    End Sub

    Private Sub cmdInfo_Click(sender As Object, e As EventArgs) Handles cmdInfo.Click
        Call ShowInfo()
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Call subPrintSelectedItems()
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Call EditTimeSheet()
    End Sub

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Call DeleteTimeSheets()
    End Sub

    Private Sub cmdApprove_Click(sender As Object, e As EventArgs) Handles cmdApprove.Click
        Call ApproveTimesheets()
    End Sub

    Private Sub cmdDecline_Click(sender As Object, e As EventArgs) Handles cmdDecline.Click
        Call DelcineTimeSheets()
    End Sub

End Class
