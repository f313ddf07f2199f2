' Fills the activity list from the chosen project, starts a search by showing a progress bar and
' enabling a timer, and turns the rows of lvResult into a report. The report is written twice at
' once: as one HTML string handed to ToHTML, and as cells on the fps spreadsheet's active sheet.
' It walks the list columns in display order, then either the list's groups or its plain items,
' then a totals row and a legend. It reads form state set elsewhere, such as the totals, counts,
' colours and blnAppointmentMode, so those must be current before ConvertListToHTML runs. Errors
' go to subGlobalErrorHandler together with the numbered line reached.
Option Explicit On 
Imports System.Windows.Forms.ListViewItem
Imports System.Math
Imports PeldeNor.PersonalTimeSheetCommonSP.mLanguages
Imports PeldeNor.Core.SP.Common.mGlobalVariables
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Although named for a category, this handler is wired to cmbProject and rebuilds cmbActivity
    ''' from the tasks stored for the chosen project. Once settings exist, the list is cleared
    ''' first. So a project missing from Projects.dicList, or one with no entry in AllTasksProjects,
    ''' leaves the activity box empty. The AllTasksProjects lookup runs under On Error Resume Next,
    ''' so a failing lookup leaves strSingleList as Nothing instead of jumping to Err_Handler.
    ''' Err.Clear then drops that error before the Nothing check.
    ''' </summary>
    Private Sub cmbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProject.SelectedIndexChanged
10:     On Error GoTo Err_Handler
        ' Without loaded settings the handler returns before clearing cmbActivity, so whatever
        ' activities it already held stay in place.
        If objMySettings Is Nothing Then Exit Sub
20:
30:     cmbActivity.Items.Clear()
40:     If objMySettings.Projects.dicList.ContainsKey(cmbProject.Text) = True Then
50:         On Error Resume Next
60:         Dim strSingleList As cSingleList = objMySettings.AllTasksProjects.Item(cmbProject.Text)
70:         Err.Clear()
80:         If strSingleList IsNot Nothing Then
90:             subAddToComboOrList(cmbActivity, strSingleList.dicList, True)
100:        End If
110:    End If
120:    Exit Sub
' Erl gives the numeric label of the last line reached, which is why the body carries numbered
' labels; the method name string is passed along so the report of the failure points here.
Err_Handler:
130:    Call subGlobalErrorHandler(Err, Erl, "Search.cmbCategory_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' The button only calls Search; no filtering or list building happens in the click handler
    ''' itself.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Search()
    End Sub

    ''' <summary>
    ''' This method does no searching itself: it only makes pb visible and enables TimerSearch, then
    ''' returns. Under On Error Resume Next, a failure while setting either property is ignored and
    ''' cleared rather than passed to the global handler.
    ''' </summary>
    Private Sub Search()
10:     On Error Resume Next
20:     pb.Visible = True
30:     TimerSearch.Enabled = True
40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds the report from lvResult, clearing and resetting the sheet first so no earlier
    ''' report's cells remain, then writing each row to the HTML and to the same sheet row. When
    ''' cmbGroupBy is not LANG_NONE, each group gets a bold header spanning all columns, and every
    ''' group after the first is preceded by one blank sheet row. For example, with two items in the
    ''' first group, its header is row 0, its items are rows 1–2, row 3 stays blank and the next
    ''' header lands on row 4. Grouping chosen but no groups present writes no data or totals rows.
    ''' </summary>
    Private Sub ConvertListToHTML()
10:     On Error GoTo Err_Handler
20:     Dim strNotHTML As String = ""
30:     Dim strHTML As String = ""
40:     Dim strLine As String = ""
50:     Dim strSubItem As ListViewItem.ListViewSubItem = Nothing
60:     Dim intWidth As Integer = 0
70:     Dim strHeaderName As String = ""
80:     dtGenerated = Now
90:
        ' by walks the columns in the order held by bz, whose keys are DisplayIndex + 10000.
        ' Display indexes 2 and 10 thus become 10002 and 10010, keeping numeric order even when
        ' compared as text, where 2 would follow 10. A repeated display index keeps only its first
        ' column. In each row, Subject takes the item's text and back colour, and ID takes the
        ' item's Name. Other columns read the subitem keyed by the column's Name. ToHtml's
        ' system-colour name window becomes #FFFFFF, and empty values become &nbsp; only in the
        ' HTML. The grey totals row fills Duration, Rate, BillableHours and TotalCost; other
        ' totals cells stay blank.
        Dim by As System.Windows.Forms.ColumnHeader
100:    Dim bz As New cColumnHeaders
110:    For Each by In lvResult.Columns
120:        intWidth += by.Width
130:        If bz.dicList.ContainsKey(by.DisplayIndex + 10000) = False Then
140:            bz.dicList.Add(by.DisplayIndex + 10000, by)
150:        End If
160:    Next
170:    bz.SortDictionary()
180:    PageWidth = intWidth
190:    fps.ActiveSheet.ClearRange(0, 0, fps.Sheets(0).NonEmptyRowCount, fps.Sheets(0).NonEmptyColumnCount, True)
200:    fps.ActiveSheet.ClearRange(0, 0, fps.Sheets(0).NonEmptyRowCount - 1, fps.Sheets(0).NonEmptyColumnCount - 1, True)
210:    fps.ActiveSheet.Reset()
220:    fps.ActiveSheet.ColumnCount = bz.dicList.Count
230:    fps.ActiveSheet.RowCount = 50000
240:    On Error GoTo Err_Handler
250:    strNotHTML = "<html><head><title>" & LANG_SUMMARY_REPORTS & strHTML & "</title>"
260:    strNotHTML = strNotHTML & "<style type=""text/css"">Body { font-family:Tahoma;} Table  { font-family:Tahoma;font-size:8pt;} .Legend {font-size:8pt;} </style></head>"
270:    strNotHTML = strNotHTML & "<body><table border=""0"" width=""800""><tr><td align=""left""><b><font size=""5"">Report" & strHTML & "</font></b></td></tr>"
280:    strNotHTML = strNotHTML & "<tr><td><table border=""0"" width=""70%""><tr><td width=""50%"">Generated by : <b>" & strCurrentUserName & "</b></td><td width=""50%"">&nbsp;</td></tr><tr><td width=""50%"">Time : <b>" & dtGenerated & "</b></td><td width=""50%"">&nbsp;</td></tr></table></td></tr></table>"
290:    strReportHeader = GetReportHeader(cmbReportType.Text, cboTimePeriod.Text)
300:    strNotHTML = strNotHTML & "<table border=""0"" width=""100%""><tr><td colspan=""2""><font size='3'><i>" & strReportHeader & " - <b>" & intTotalTimeSheetsFound & " TimeSheets</b></i></font></td></tr><td width=""2%""></td><td width=""98%""></td></tr></table>"
310:    strNotHTML = strNotHTML & "<table border=""1"" width=""" & intWidth & """ cellspacing=""0"" cellpadding=""1"" bordercolor=""#C0C0C0"" style=""border-collapse: collapse"">"
320:    Dim strData As String = ""
330:    Dim strHeader As String = ""
340:    Dim colCount As Integer = 0
350:    Dim rowCount As Integer = 0

        'put in Column Headers
360:    For Each cName As String In bz.dicList.Keys
370:        by = bz.dicList.Item(cName)
380:        strHeader = strHeader & "<td width=""" & by.Width & """ bgcolor=""#C0C0C0"" align=""left"">" & by.Text & "</td>"
390:        fps.ActiveSheet.ColumnHeader.Cells(0, colCount).Text = by.Text
400:        fps.ActiveSheet.Columns(colCount).Width = by.Width
410:        colCount = colCount + 1
420:    Next
430:    strData = "<tr>" & strHeader & "</tr>"
440:    strNotHTML = strNotHTML & strData
450:    strHeader = ""
460:    Dim strCellValue As String = ""
470:    Dim intColor As Color
480:    Dim strColorTemp As String = ""
490:    Dim strItem As String = ""
500:    Dim count As Integer = 0
510:    colCount = 0
520:    rowCount = 0
530:    If cmbGroupBy.Text <> LANG_NONE Then
540:        If lvResult.Groups.Count > 0 Then
550:            For Each gr As ListViewGroup In lvResult.Groups
560:                If count = 0 Then
570:                    strItem = "<tr><td align=""left"" colspan=""" & lvResult.Columns.Count & """><b>" & GroupBy & ":&nbsp;" & gr.Header & "</b></td></tr>"
580:                Else
590:                    strItem = "<tr><td align=""left"" colspan=""" & lvResult.Columns.Count & """><br><b>" & GroupBy & ":&nbsp;" & gr.Header & "</b></td></tr>"
600:                    rowCount = rowCount + 1
610:                End If
620:                strLine = strLine & strItem
630:                fps.ActiveSheet.Models.Span.Add(rowCount, 0, 1, lvResult.Columns.Count)
640:                fps.ActiveSheet.SetText(rowCount, 0, GroupBy & ": " & gr.Header)
650:                fps.ActiveSheet.Cells(rowCount, 0).Font = New Font("Tahoma", 9, FontStyle.Bold)
660:                rowCount = rowCount + 1
670:                For Each li As ListViewItem In gr.Items
680:                    strData = ""
690:                    colCount = 0
700:                    For Each by In bz.dicList.Values
710:                        strHeaderName = by.Name
720:                        If strHeaderName = "Subject" Then
730:                            intColor = li.BackColor
740:                            strColorTemp = ColorTranslator.ToHtml(intColor)
750:                            If LCase(strColorTemp) = "window" Then strColorTemp = "#FFFFFF"
760:                            strData = strData & "<td bgcolor=""" & strColorTemp & """ align=""left"">" & li.Text & "</td>"
770:                            fps.ActiveSheet.SetText(rowCount, colCount, li.Text)
780:                            fps.ActiveSheet.Cells(rowCount, colCount).BackColor = intColor
790:                        Else
800:                            If strHeaderName <> "ID" Then
810:                                If li.SubItems.ContainsKey(strHeaderName) Then
820:                                    strSubItem = li.SubItems(strHeaderName)
830:                                    If strSubItem IsNot Nothing Then
840:                                        strCellValue = li.SubItems.Item(strHeaderName).Text
850:                                        intColor = li.SubItems.Item(strHeaderName).BackColor
860:                                    End If
870:                                Else
880:                                    strCellValue = ""
890:                                    intColor = SystemColors.Window
900:                                End If
910:                            Else
920:                                strCellValue = li.Name
930:                                intColor = li.BackColor
940:                            End If
950:                            strColorTemp = ColorTranslator.ToHtml(intColor)
960:                            If LCase(strColorTemp) = "window" Then strColorTemp = "#FFFFFF"
970:                            fps.ActiveSheet.SetText(rowCount, colCount, strCellValue)
980:                            fps.ActiveSheet.Cells(rowCount, colCount).BackColor = intColor
990:                            If strCellValue = "" Then strCellValue = "&nbsp;"
1000:                           strData = strData & "<td bgcolor=""" & strColorTemp & """ align=""left"">" & strCellValue & "</td>"
1010:                       End If
1020:                       colCount = colCount + 1
1030:                   Next
1040:                   strData = "<tr>" & strData & "</tr>"
1050:                   strLine = strLine & strData
1060:                   rowCount = rowCount + 1
1070:               Next
1080:               count = count + 1
1090:           Next
1100:           strData = ""
1110:           colCount = 0
1120:           For Each by In bz.dicList.Values
1130:               strHeaderName = by.Name
1140:               If strHeaderName = "Duration" Then
1150:                   strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalDuration & "</td>"
1160:                   fps.ActiveSheet.SetText(rowCount, colCount, dbTotalDuration)
1170:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1180:               ElseIf strHeaderName = "Rate" Then
1190:                   strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalRate & "</td>"
1200:                   fps.ActiveSheet.SetText(rowCount, colCount, dbTotalRate)
1210:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1220:               ElseIf strHeaderName = "BillableHours" Then
1230:                   strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalBillableHours & "</td>"
1240:                   fps.ActiveSheet.SetText(rowCount, colCount, dbTotalBillableHours)
1250:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1260:               ElseIf strHeaderName = "TotalCost" Then
1270:                   strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalCost & "</td>"
1280:                   fps.ActiveSheet.SetText(rowCount, colCount, dbTotalCost)
1290:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1300:               Else
1310:                   strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">&nbsp;</td>"
1320:                   fps.ActiveSheet.SetText(rowCount, colCount, "")
1330:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1340:               End If
1350:               colCount = colCount + 1
1360:           Next
1370:           strData = "<tr>" & strData & "</tr>"
1380:           strLine = strLine & strData
1390:       End If
1400:   Else
1410:       For Each li As ListViewItem In lvResult.Items
1420:           strData = ""
1430:           colCount = 0
1440:           For Each by In bz.dicList.Values
1450:               strHeaderName = by.Name
1460:               If strHeaderName = "Subject" Then
1470:                   intColor = li.BackColor
1480:                   strColorTemp = ColorTranslator.ToHtml(intColor)
1490:                   If LCase(strColorTemp) = "window" Then strColorTemp = "#FFFFFF"
1500:                   strData = strData & "<td bgcolor=""" & strColorTemp & """ align=""left"">" & li.Text & "</td>"
1510:                   fps.ActiveSheet.SetText(rowCount, colCount, li.Text)
1520:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = intColor
1530:               Else
1540:                   If blnAppointmentMode = False And strHeaderName = "Duration" Then strHeaderName = "TotalWork"
1550:                   If blnAppointmentMode = False And strHeaderName = "EndDate" Then strHeaderName = "DueDate"
1560:                   If strHeaderName <> "ID" Then
1570:                       strCellValue = li.SubItems.Item(strHeaderName).Text
1580:                       intColor = li.SubItems.Item(strHeaderName).BackColor
1590:                   Else
1600:                       strCellValue = li.Name
1610:                       intColor = li.BackColor
1620:                   End If
1630:                   strColorTemp = ColorTranslator.ToHtml(intColor)
1640:                   If LCase(strColorTemp) = "window" Then strColorTemp = "#FFFFFF"
1650:                   fps.ActiveSheet.SetText(rowCount, colCount, strCellValue)
1660:                   fps.ActiveSheet.Cells(rowCount, colCount).BackColor = intColor
1670:                   If strCellValue = "" Then strCellValue = "&nbsp;"
1680:                   strData = strData & "<td bgcolor=""" & strColorTemp & """ align=""left"">" & strCellValue & "</td>"
1690:               End If
1700:               colCount = colCount + 1
1710:           Next
1720:           strData = "<tr>" & strData & "</tr>"
1730:           strLine = strLine & strData
1740:           rowCount = rowCount + 1
1750:       Next
1760:       strData = ""
1770:       colCount = 0
1780:       For Each by In bz.dicList.Values
1790:           strHeaderName = by.Name
1800:           If strHeaderName = "Duration" Then
1810:               strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalDuration & "</td>"
1820:               fps.ActiveSheet.SetText(rowCount, colCount, dbTotalDuration)
1830:               fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1840:           ElseIf strHeaderName = "Rate" Then
1850:               strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalRate & "</td>"
1860:               fps.ActiveSheet.SetText(rowCount, colCount, dbTotalRate)
1870:               fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1880:           ElseIf strHeaderName = "BillableHours" Then
1890:               strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalBillableHours & "</td>"
1900:               fps.ActiveSheet.SetText(rowCount, colCount, dbTotalBillableHours)
1910:               fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1920:           ElseIf strHeaderName = "TotalCost" Then
1930:               strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">" & dbTotalCost & "</td>"
1940:               fps.ActiveSheet.SetText(rowCount, colCount, dbTotalCost)
1950:               fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
1960:           Else
1970:               strData = strData & "<td  bgcolor = ""#C0C0C0"" align=""left"">&nbsp;</td>"
1980:               fps.ActiveSheet.SetText(rowCount, colCount, "")
1990:               fps.ActiveSheet.Cells(rowCount, colCount).BackColor = ColorTranslator.FromHtml("#C0C0C0")
2000:           End If
2010:           colCount = colCount + 1
2020:       Next
2030:       strData = "<tr>" & strData & "</tr>"
2040:       strLine = strLine & strData
2050:   End If
2060:   strNotHTML = strNotHTML & strLine
2070:   strNotHTML = strNotHTML & "</Table>"

        'Legend
2080:   strNotHTML = strNotHTML & "<p><br><table border = ""0"" width=""100%"">"
2090:   strNotHTML = strNotHTML & "<tr>"
2100:   strNotHTML = strNotHTML & "<td width = ""320"" >"
2110:   strNotHTML = strNotHTML & "<table Class=Legend border = ""1"" width=""300"" style=""border-collapse: collapse"" cellpadding=""2"">"
2120:   strNotHTML = strNotHTML & "<tr><td align=""center"" bgcolor = ""#C0C0C0"" >" & LANG_SUMMARY & "</td><td align=""center"" width=""70"" bgcolor=""#C0C0C0"">" & LANG_COUNT & "</td></tr>"
2130:   rowCount = rowCount + 3
2140:   fps.ActiveSheet.Models.Span.Add(rowCount, 0, 1, 2)
2150:   fps.ActiveSheet.SetText(rowCount, 0, LANG_SUMMARY & " - " & LANG_COUNT)
2160:   fps.ActiveSheet.Cells(rowCount, 0).Font = New Font("Tahoma", 9, FontStyle.Bold)
2170:   fps.ActiveSheet.Cells(rowCount, 0).BackColor = ColorTranslator.FromHtml("#C0C0C0")
2180:   strColorTemp = ColorTranslator.ToHtml(CompletedColor)
2190:   strNotHTML = strNotHTML & "<tr><td bgcolor=""" & strColorTemp & """>" & LANG_COMPLETED & "</td><td align=""center"" width=""70"">" & intCompleted & "</td></tr>"
2200:   rowCount = rowCount + 1
2210:   fps.ActiveSheet.Models.Span.Add(rowCount, 0, 1, 2)
2220:   fps.ActiveSheet.SetText(rowCount, 0, LANG_COMPLETED & " - " & intCompleted)
2230:   fps.ActiveSheet.Cells(rowCount, 0).BackColor = CompletedColor
2240:   strColorTemp = ColorTranslator.ToHtml(OngoingColor)
2250:   strNotHTML = strNotHTML & "<tr><td bgcolor=""" & strColorTemp & """>" & LANG_ONGOING & "</td><td align=""center"" width=""70"">" & intOngoing & "</td></tr>"
2260:   rowCount = rowCount + 1
2270:   fps.ActiveSheet.Models.Span.Add(rowCount, 0, 1, 2)
2280:   fps.ActiveSheet.SetText(rowCount, 0, LANG_ONGOING & " - " & intOngoing)
2290:   fps.ActiveSheet.Cells(rowCount, 0).BackColor = OngoingColor
2300:   strNotHTML = strNotHTML & "<tr><td><b>" & LANG_TOTAL_TIMESHEETS & "</b></td><td align=""center"" width=""70""><b>" & intTotalTimeSheetsFound & "</b></td></tr>"
2310:   rowCount = rowCount + 1
2320:   fps.ActiveSheet.Models.Span.Add(rowCount, 0, 1, 2)
2330:   fps.ActiveSheet.SetText(rowCount, 0, LANG_TOTAL_TIMESHEETS & " - " & intTotalTimeSheetsFound)
2340:   strNotHTML = strNotHTML & "</table>"
2350:   strNotHTML = strNotHTML & "</td>"
2360:   strNotHTML = strNotHTML & "<td valign = ""top"" >"
2370:   strNotHTML = strNotHTML & "</td>"
2380:   strNotHTML = strNotHTML & "</tr>"
2390:   strNotHTML = strNotHTML & "</table></p>"
2400:   strNotHTML = strNotHTML & "</body>"
2410:   strNotHTML = strNotHTML & "</html>"
2420:   ToHTML(strNotHTML)
2430:   Exit Sub
' Reports the failure with strHeaderName as context, naming the column being read when a cell
' lookup failed. In the ungrouped branch the subitem is read without a ContainsKey check. When
' blnAppointmentMode is False, a column named Duration is read from TotalWork and EndDate from
' DueDate. So an item lacking the resulting key makes .Text fail on Nothing and ends the report
' here. The sheet and HTML are then left partly built, and ToHTML is not called. On success, the
' legend starts three rows below the totals row, leaving two blank rows, and each legend line
' spans two sheet columns.
Err_Handler:
2440:   Call subGlobalErrorHandler(Err, Erl, "fReports.ConvertListToHTML", "strHeaderName=" & strHeaderName)
    End Sub


End Class
