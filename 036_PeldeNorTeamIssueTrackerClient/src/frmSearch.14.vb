Imports PeldeNor.TeamIssueTrackerHelper

Partial Public Class frmSearch

    ''' <summary>
    ''' The search itself, a tick after cmdSearch showed the progress bar: the timer is switched
    ''' off (one click, one search), the results and counters are cleared, each chosen ticket list
    ''' is searched (SearchTicketsInList) with its hit count kept per list, the group headers get
    ''' their counts, and in the summary-report mode the report (HTML and sheet) is built.
    ''' </summary>
    Private Sub TimerSearch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSearch.Tick
10:     On Error GoTo ErrHandler
20:     TimerSearch.Enabled = False
30:     lvResult.Items.Clear()
40:     lvResult.Groups.Clear()
50:     dicGroups.Clear()
60:     intTotalTicketsFound = 0 : intOpen = 0 : intResolved = 0 : intRejected = 0
70:     intDueDateLapseTotal = 0 : intResponseDateLapseTotal = 0 : intSLABreachDueTimeTotal = 0 : intSLABreachResponseTimeTotal = 0
80:     dicListsItemsCountFound = New Dictionary(Of String, cListUrlAndPrefixCode)
90:     Dim lstLists As New List(Of String)
100:    If blnWin7 Then
110:        If cmbSharePointListsWIN7.Text <> "" Then lstLists.Add(cmbSharePointListsWIN7.Text)
120:    Else
130:        For Each objItem As CheckComboBoxTest.CCBoxItem In cmbSharePointLists.CheckedItems
140:            If Not lstLists.Contains(objItem.Name) Then lstLists.Add(objItem.Name)
150:        Next
160:    End If
170:    intChosenSitesCount = lstLists.Count
180:    If intChosenSitesCount = 0 Then
190:        tsWarning.Text = LANG_CHOOSE_A_LIST
200:        pb.Visible = False
210:        Exit Sub
220:    End If
230:    GroupBy = cmbGroupBy.Text
240:    Cursor = Cursors.WaitCursor
250:    For Each strSelectedListName As String In lstLists
260:        objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(strSelectedListName)
270:        If Not objSelectedConfigureList Is Nothing Then
280:            Dim intSearchResults As Integer = SearchTicketsInList()
290:            intTotalTicketsFound = intTotalTicketsFound + intSearchResults
300:            dicListsItemsCountFound(strSelectedListName) = New cListUrlAndPrefixCode With {.Count = intSearchResults, .ListUrl = strSelectedListName, .PrefixCode = objSelectedConfigureList.PrefixCode}
310:        End If
320:    Next
330:    For Each grp As ListViewGroup In lvResult.Groups
340:        grp.Header = grp.Header & " (" & CStr(grp.Items.Count) & ")"
350:    Next
360:    UpdateSearchResults()
370:    If SearchMode = enSearchMode.SearchSummaryReports Then
380:        strReportHeader = cmbReportType.Text
390:        dtGenerated = Now
400:        ConvertListToHTML()
410:    End If
420:    pb.Visible = False
430:    Cursor = Cursors.Default
440:    Exit Sub
ErrHandler:
450:    pb.Visible = False
460:    Cursor = Cursors.Default
470:    subGlobalErrorHandler(Err, Erl, "Search.TimerSearch_Tick", "")
    End Sub

    ' The report export menu: each item exports the report in its format (ExportToReport has no
    ' ODT or MHT case, so those two items stay without a handler).
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
        ExportToReport("HTML")
    End Sub
    Private Sub ExportAsPlainTextTXTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsPlainTextTXTToolStripMenuItem.Click
        ExportToReport("TXT")
    End Sub
    Private Sub ExportAsXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXMLToolStripMenuItem.Click
        ExportToReport("XML")
    End Sub
    Private Sub ExportAsExcelSheetXLSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcelSheetXLSToolStripMenuItem.Click
        ExportToReport("XLS")
    End Sub
    Private Sub ExportAsExcel20072013XLSXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcel20072013XLSXToolStripMenuItem.Click
        ExportToReport("XLSX")
    End Sub
    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
        ExportToReport("XPS")
    End Sub
    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
        ExportToReport("DOC")
    End Sub
    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
        ExportToReport("DOCX")
    End Sub
    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
        ExportToReport("RTF")
    End Sub

    ''' <summary>The toolbar's column chooser (the same dialog as the Fields buttons).</summary>
    Private Sub cmdColumns_Click(sender As Object, e As EventArgs) Handles cmdColumns.Click
        ChooseFields()
    End Sub

    ''' <summary>Clears the results, the report and the search inputs (every step runs even if one fails).</summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
10:     On Error Resume Next
20:     ResetToolbar()
30:     intTotalTicketsFound = 0
40:     lvResult.Items.Clear()
50:     lvResult.Groups.Clear()
60:     dicGroups.Clear()
70:     dicItems = Nothing
80:     UpdateSearchResults()
90:     wwwReportEditor.HTML = ""
100:    webBrowser.DocumentText = ""
110:    txtKeyword.Text = ""
120:    cboTimePeriod.SelectedIndex = 0
130:    cmbReportType.SelectedIndex = 0
140:    cmbSearchFields.SelectedIndex = 0
150:    Err.Clear()
    End Sub

End Class
