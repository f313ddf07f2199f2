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

    ' The toolbar's Export button and its menu, and the list menu's Export items, export the selected
    ' tickets (the same buttons are enabled with the selection); the report has its own menu.
    Private Sub cmdExport_ButtonClick(sender As Object, e As EventArgs) Handles cmdExport.ButtonClick, AsAdobePDFToolStripMenuItem.Click
        ExportToFile("PDF")
    End Sub
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click, AsWebpagehtmToolStripMenuItem.Click
        ExportToFile("HTM")
    End Sub
    Private Sub ExportAsPlainTextTXTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsPlainTextTXTToolStripMenuItem.Click, AsPlainTexttxtToolStripMenuItem.Click
        ExportToFile("TXT")
    End Sub
    Private Sub ExportAsXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXMLToolStripMenuItem.Click, AsXMLxmlToolStripMenuItem.Click
        ExportToFile("XML")
    End Sub
    Private Sub ExportAsExcelSheetXLSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcelSheetXLSToolStripMenuItem.Click, AsExcel972003DocumentToolStripMenuItem.Click
        ExportToFile("XLS")
    End Sub
    Private Sub ExportAsExcel20072013XLSXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcel20072013XLSXToolStripMenuItem.Click, AsExcel20072016DocumentToolStripMenuItem.Click
        ExportToFile("XLSX")
    End Sub
    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click, AsXPSDocumentToolStripMenuItem.Click
        ExportToFile("XPS")
    End Sub
    Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click, AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile("MHT")
    End Sub
    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click, AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile("DOC")
    End Sub
    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click, AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile("DOCX")
    End Sub
    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click, AsRichTextrtfToolStripMenuItem.Click
        ExportToFile("RTF")
    End Sub
    Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click, AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile("ODT")
    End Sub

    ''' <summary>
    ''' The ticket of a result row (its Tag is the ID, its second column prefix-ID), read from the
    ''' list of its prefix; Nothing when the row names no configured list or the ticket is gone.
    ''' </summary>
    Private Function LoadSelectedTicket(ByVal lvItem As ListViewItem) As cDataEmpty
10:     On Error GoTo ErrHandler
20:     Dim intID As Integer = 0
30:     If IsNumeric(lvItem.Tag) Then intID = CInt(lvItem.Tag)
40:     Dim strPrefix As String = GetPrefixCodeFromPrefixCodeIDString(lvItem.SubItems(1).Text)
50:     If strPrefix = "" Or intID <= 0 Then Return Nothing
60:     objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.GetConfiguredListForPrefixCode(strPrefix)
70:     If objSelectedConfigureList Is Nothing Then Return Nothing
80:     Dim objTicket As New cDataEmpty
90:     If Not objTicket.FromSharePointTicket(intID) Then Return Nothing
100:    objTicket.PopulateToLocalVariables()
110:    Return objTicket
ErrHandler:
120:    subGlobalErrorHandler(Err, Erl, "Search.LoadSelectedTicket", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the selected tickets in the format strExt: one ticket to the file the save dialog
    ''' gives, several to a chosen folder as prefix-ID.ext.
    ''' </summary>
    Private Sub ExportToFile(ByVal strExt As String)
10:     On Error GoTo ErrHandler
20:     Dim objTicket As cDataEmpty
30:     If lvResult.SelectedItems.Count = 1 Then
40:         objTicket = LoadSelectedTicket(lvResult.SelectedItems(0))
50:         If objTicket IsNot Nothing Then objTicket.ExportToFile(strExt, fps, SaveFileDialog1)
60:     ElseIf lvResult.SelectedItems.Count > 1 Then
70:         FBD.ShowNewFolderButton = True
80:         FBD.Description = LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS
90:         If FBD.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
100:        For Each lvItem As ListViewItem In lvResult.SelectedItems
110:            objTicket = LoadSelectedTicket(lvItem)
120:            If objTicket IsNot Nothing Then objTicket.ExportToFile(strExt, fps, SaveFileDialog1, IO.Path.Combine(FBD.SelectedPath, lvItem.SubItems(1).Text & "." & LCase(strExt)))
130:        Next
140:    End If
150:    Exit Sub
ErrHandler:
160:    subGlobalErrorHandler(Err, Erl, "Search.ExportToFile", strExt)
    End Sub

    ''' <summary>Print on the toolbar and in the list menu: the selected ticket is printed (cDataEmpty.PrintTicket).</summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click, cmdPrintM.Click
10:     On Error GoTo ErrHandler
20:     If lvResult.SelectedItems.Count <> 1 Then Exit Sub
30:     Dim objTicket As cDataEmpty = LoadSelectedTicket(lvResult.SelectedItems(0))
40:     If objTicket IsNot Nothing Then objTicket.PrintTicket(wwwReportEditor)
50:     Exit Sub
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "Search.cmdPrint_Click", "")
    End Sub

    ''' <summary>Shows the period's date pickers: two for a range, one for "on".</summary>
    Private Sub cboTimePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        On Error Resume Next
        panelFilterDateBetween.Visible = (cboTimePeriod.Text = LANG_DATE_RANGE)
        panelFilterDateOn.Visible = (cboTimePeriod.Text = LANG_ON)
        Err.Clear()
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
