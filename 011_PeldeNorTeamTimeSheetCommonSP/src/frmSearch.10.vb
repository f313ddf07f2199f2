' Runs time-sheet searches into the result list view, shapes how the results look, and offers
' printing and export of the report. A search starts from the timer tick: TimeSearchAction clears
' the totals and the view, checks the session, fills the list through SearchTicketsInList, then
' adds sort markers, group counts and, in summary-report mode, the HTML form of the list. The
' column chooser saves to objUISettings, and subsetupListViewColumns rebuilds the columns from
' those saved settings, using GetDisplayNameForColumn for the header text. Several members share
' form-level state: objUISettings, CurrentChosenColumns, CurrentColumnsWidths, m_SortingColumn,
' and blnAppointmentMode. blnAppointmentMode is set by each search and decides later header names.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports PeldeNor.Core
Imports PeldeNor.Core.SP

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Does one full search pass. It exits at once if objUISettings is Nothing, and in that case
    ''' the timer is left running. The totals and the groups are zeroed first, so group headers get
    ''' their item count only once: "Billing" with 3 items becomes "Billing (3)". If m_SortingColumn
    ''' is not yet set, it is taken from the saved settings, and its prefix is the reverse of the
    ''' saved order: "&gt;" gives "&lt; Start". On later searches the existing prefix is swapped
    ''' instead, so "&lt; Start" becomes "&gt; Start", before the column-click handler is called
    ''' with that column.
    ''' </summary>
    Private Sub TimeSearchAction()
10:     On Error GoTo PROC_ERR
20:     If objUISettings Is Nothing Then Exit Sub
30:     TimerSearch.Enabled = False
40:     ResetToolbar()

50:     lvResult.Items.Clear()
60:     lvResult.Groups.Clear()
70:     dicGroups.Clear()
80:     dbTotalDuration = 0
90:     dbTotalCost = 0
100:    dbTotalRate = 0
110:    dbTotalBillableHours = 0
120:    intTotalTimeSheetsFound = 0
130:    tsWarning.Text = ""
140:    tsTotalTimeSheets.Text = ""
150:    tsColorPending.Text = ""
160:    tsColorApproved.Text = ""
170:    intDeclined = 0
180:    intApproved = 0
190:    If optAppointments.Checked Then
200:        blnAppointmentMode = True
210:    Else
220:        blnAppointmentMode = False
230:    End If

        ' The grouping choice is read before the search, so that SearchTicketsInList sees the
        ' current combo text.
        GroupBy = cmbGroupBy.Text
240:    If blnValidSession = False Then
250:        objGlobalSettings = New cDBSettings
260:        blnValidSession = objGlobalSettings.LoadGlobalSettings
270:        If blnValidSession = False Then
                ' Global settings failed to load. The search stops here, before the cursor
                ' changes, so there is no wait cursor to undo.
                tsWarning.Text = "Trial Over"
                pb.Visible = False
                Exit Sub
            End If
280:    End If


290:    Me.Cursor = Cursors.WaitCursor

310:    intTotalTimeSheetsFound = SearchTicketsInList

320:    If m_SortingColumn Is Nothing Then
330:        If lvResult.Columns.ContainsKey(objUISettings.Report_SortingColumnName) = True Then
340:            m_SortingColumn = lvResult.Columns(objUISettings.Report_SortingColumnName)
350:            If m_SortingColumn IsNot Nothing Then
360:                Dim strSortingChar As String = ""
370:                If Trim(objUISettings.Report_SortingColumnOrder) = ">" Then
380:                    strSortingChar = "< "
390:                ElseIf Trim(objUISettings.Report_SortingColumnOrder) = "<" Then
400:                    strSortingChar = "> "
410:                End If
420:                m_SortingColumn.Text = strSortingChar & m_SortingColumn.Text
430:            End If
440:        End If
450:    Else
460:        If m_SortingColumn.Text.StartsWith("> ") Then
470:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
480:        ElseIf m_SortingColumn.Text.StartsWith("< ") Then
490:            m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
500:        End If
510:    End If

520:    If lvResult.Groups.Count > 0 Then
530:        For Each objListGroup As ListViewGroup In lvResult.Groups
540:            objListGroup.Header = objListGroup.Header & " (" & objListGroup.Items.Count & ")"
550:        Next
560:    End If

570:    If cmbGroupBy.SelectedIndex > 0 Then
580:        SortListViewGroups(lvResult, SortOrder.Ascending)
590:    End If

600:    If m_SortingColumn IsNot Nothing Then
610:        lvwBooks_ColumnClick(lvResult, m_SortingColumn, m_SortingColumn.Index)
620:    End If

630:    If SearchMode = enSearchMode.SummaryReport Then
640:        ConvertListToHTML()
650:    End If
660:    Me.Cursor = Cursors.Default
670:    pb.Visible = False

680:    UpdateSearchResults()
690:    Exit Sub
' Any error in the pass lands here, after whatever steps had already run, so the view may be left
' partly built.
PROC_ERR:
700:    subGlobalErrorHandler(Err, Erl, "cmdSearch_Click", "")
    End Sub

    ''' <summary>
    ''' Sends one HTML string to both the editor and the browser, so the edit tab and the preview
    ''' tab show the same report.
    ''' </summary>
    Private Sub ToHTML(strNewHTML As String)
10:     On Error GoTo PROC_ERR
20:     wwwReportEditor.HTML = strNewHTML
30:     webBrowser.DocumentText = strNewHTML
50:     Exit Sub
PROC_ERR:
60:     subGlobalErrorHandler(Err, Erl, "fReports.OutputHTML", "")
    End Sub

    ''' <summary>
    ''' Uses Resume Next so that every reset step runs even if an earlier one fails. The found count
    ''' is zeroed and the status is refreshed before the list is cleared. Setting the time-period
    ''' index raises SelectedIndexChanged when the index actually changes, and that resets the date
    ''' panels through TimePeriodChange.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
10:     On Error Resume Next
20:     ResetToolbar()

60:     intTotalTimeSheetsFound = 0
70:     UpdateSearchResults()

80:     lvResult.Items.Clear()
90:     wwwReportEditor.HTML = ""
100:    webBrowser.DocumentText = ""
110:    fps.Reset()

120:    txtKeyword.Text = ""
130:    tsColorPending.Text = ""
140:    tsTotalTimeSheets.Text = ""
150:    tsWarning.Text = ""
160:    cboTimePeriod.SelectedIndex = 0

170:    cmbReportType.SelectedIndex = 0

180:    cmbSearchFields.SelectedIndex = 0


240:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Each export menu item passes a different target format to ExportToFile. Only this handler
    ''' routes errors to the global handler.
    ''' </summary>
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
1:      On Error GoTo PROC_ERR
        ExportToFile(typExportToFile.wdFormatFilteredHTML)
35:     Exit Sub
PROC_ERR:
36:     subGlobalErrorHandler(Err, Erl, "Search.ExportAsWebPageHTMLToolStripMenuItem_Click", "")

    End Sub

    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

    Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatMHT)
    End Sub

    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocument)
    End Sub

    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocumentDefault)
    End Sub

    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatRTF)
    End Sub

    Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatOpenDocumentText)
    End Sub

    ''' <summary>
    ''' TimeSearchAction turns the timer off once it passes its settings check, so each enabled
    ''' period leads to a single search.
    ''' </summary>
    Private Sub TimerSearch_Tick(sender As Object, e As EventArgs) Handles TimerSearch.Tick
        TimeSearchAction()

    End Sub

    ''' <summary>
    ''' The main part of the export split button exports as PDF. Its dropdown offers the other
    ''' formats.
    ''' </summary>
    Private Sub cmdExport_ButtonClick(sender As Object, e As EventArgs) Handles cmdExport.ButtonClick
        ExportToFile(typExportToFile.wdFormatPDF)
    End Sub

    Private Sub cboTimePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        TimePeriodChange()
    End Sub

    ''' <summary>
    ''' Chooses the date filter panel by comparing the combo text with the language strings. The
    ''' date-range text shows the between panel, the single-date text shows the on panel, and any
    ''' other period hides both.
    ''' </summary>
    Private Sub TimePeriodChange()
10:     On Error Resume Next
20:     If cboTimePeriod.Text = mLanguages.LANG_DATE_RANGE Then
40:         panelFilterDateBetween.Visible = True
50:         panelFilterDateOn.Visible = False

60:     ElseIf cboTimePeriod.Text = mLanguages.LANG_ON Then
80:         panelFilterDateOn.Visible = True
90:         panelFilterDateBetween.Visible = False


100:    Else
120:        panelFilterDateBetween.Visible = False
130:        panelFilterDateOn.Visible = False
140:    End If
150:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Saves the current UI settings first, so Report_Columns holds the live column set before the
    ''' dialog is loaded from it. On OK, the new set is saved for this SearchMode and the columns
    ''' are rebuilt. On cancel, nothing changes. The dialog is closed under Resume Next, so a
    ''' failure while closing does not reach the handler.
    ''' </summary>
    Private Sub ChooseFields()
10:     On Error GoTo PROC_ERR
        ' If this save were skipped, the dialog would start from stale column settings.
        SaveUISettings()
20:     Dim objColumns As New frmColumns
30:     CurrentChosenColumns.FromText(objUISettings.Report_Columns)
40:     objColumns.LoadColumns(CurrentChosenColumns, SearchMode)
50:     If objColumns.ShowDialog = System.Windows.Forms.DialogResult.OK Then
60:         CurrentChosenColumns = objColumns.NewChosenColumns
70:         objUISettings.Report_Columns = CurrentChosenColumns.ToText
80:         objUISettings.SaveReportUIValues(SearchMode)
90:         subsetupListViewColumns()

100:    End If
110:    On Error Resume Next
120:    objColumns.Close()
130:    objColumns = Nothing
140:    Err.Clear()
150:    lvResult.Refresh()
160:    Exit Sub
PROC_ERR:
170:    subGlobalErrorHandler(Err, Erl, "MyTickets.ChooseFields", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the list columns from saved settings. Subject and ID always come first, with
    ''' default widths of 250 and 150 when no saved width exists (0). Each chosen field defaults to
    ''' 120 wide, and a field whose display name is empty gets no column. Existing items are cleared
    ''' because the cells would no longer match the columns; if any were present, Search runs again
    ''' afterwards. The width is nudged by one and back to make the control lay out its columns
    ''' again.
    ''' </summary>
    Private Sub subsetupListViewColumns()
10:     On Error GoTo PROC_ERR
20:     Dim strDisplayName As String = ""
30:     Dim intWidth As Integer = 0
40:     Dim intDisplayIndex As Integer = 0
50:     Dim blnRecreateListViewItems As Boolean = False
60:     CurrentChosenColumns.DicList.Clear()
70:     CurrentColumnsWidths.DicList.Clear()


80:     CurrentChosenColumns.FromText(objUISettings.Report_Columns)
90:     CurrentColumnsWidths.FromText(objUISettings.Report_ColumnsWidths)

110:    lvResult.SuspendLayout()
120:    If lvResult.Items.Count > 0 Then
130:        blnRecreateListViewItems = True
140:        lvResult.Items.Clear()
150:    End If

160:    lvResult.Columns.Clear()
170:    With lvResult
180:        intWidth = CurrentColumnsWidths.GetWidth("Subject")
190:        If intWidth = 0 Then intWidth = 250
200:        .Columns.Add("Subject", "Subject", intWidth).Tag = "Subject"
210:        intWidth = CurrentColumnsWidths.GetWidth("ID")
220:        If intWidth = 0 Then intWidth = 150
230:        .Columns.Add("ID", "ID", intWidth).Tag = "ID"

240:        For Each strFieldName As String In CurrentChosenColumns.DicList.Values
250:            If strFieldName <> "" Then
260:                strDisplayName = Trim(Me.GetDisplayNameForColumn(strFieldName))
270:                intWidth = CurrentColumnsWidths.GetWidth(strFieldName)
280:                If intWidth = 0 Then intWidth = 120
290:                If strDisplayName <> "" Then
300:                    .Columns.Add(strFieldName, strDisplayName, intWidth).Tag = strFieldName

310:                End If
320:            End If
330:        Next

            ' Restores the saved display order. An index of -1 means none was saved, and an index
            ' at or beyond the column count is ignored: with 5 columns, a saved 7 leaves that
            ' column where it is.
            Dim objColumnHeader As System.Windows.Forms.ColumnHeader
340:        For Each objColumnHeader In lvResult.Columns
350:            intDisplayIndex = CurrentColumnsWidths.GetDisplayIndex(objColumnHeader.Tag)

360:            If intDisplayIndex <> -1 Then
370:                If intDisplayIndex < lvResult.Columns.Count Then
380:                    objColumnHeader.DisplayIndex = intDisplayIndex
390:                End If
400:            End If
410:        Next
420:    End With

        'for resetting the column width
430:    lvResult.Width -= 1
440:    lvResult.Width += 1


450:    lvResult.ResumeLayout()

460:    If blnRecreateListViewItems Then
470:        Search()
480:    End If

490:    Exit Sub
' On error, the columns may be only partly rebuilt, and the list is not searched again.
PROC_ERR:
500:    subGlobalErrorHandler(Err, Erl, "MyTickets.subsetupListViewColumns", "")
    End Sub

    ''' <summary>
    ''' Maps a field name to its header text. Duration and BillableHours get a Hrs or Mins suffix
    ''' from intShowDurationIn, and EndDate reads "End" in appointment mode and "Due" otherwise. Any
    ''' other name is looked up as "CL_" plus a custom list name or "CF_" plus a custom field name:
    ''' "CF_Client" gives "Client". Global settings are used if loaded, and personal settings
    ''' otherwise. If nothing matches, the result is empty, and the caller drops that column.
    ''' </summary>
    Public Function GetDisplayNameForColumn(strFieldName As String) As String
10:     On Error GoTo PROC_ERR
20:     Dim strDisplayName As String = ""


30:     Select Case strFieldName
            Case "BillingInformation"
40:             strDisplayName = "Billing Information"
50:         Case "Categories"
60:             strDisplayName = "Categories"
70:         Case "CreationTime"
80:             strDisplayName = "Creation Time"

90:         Case "Duration"


100:            If objMySettings.intShowDurationIn <> 0 Then
110:                strDisplayName = "Duration (Hrs)"
120:            Else
130:                strDisplayName = "Duration (Mins)"
140:            End If
150:        Case "Status"
160:            strDisplayName = "Status"
170:        Case "Importance"
180:            strDisplayName = "Importance"
190:        Case "StartDate"
200:            strDisplayName = "Start"
210:        Case "EndDate"
220:            If blnAppointmentMode Then
230:                strDisplayName = "End"
240:            Else
250:                strDisplayName = "Due"
260:            End If
270:        Case "ReportedDate", "Created"
280:            strDisplayName = "Reported Date"
290:        Case "ReportedBy", "Author"
300:            strDisplayName = "Reported By"
310:        Case "ProjectValue"
320:            strDisplayName = "Project"
330:        Case "ActivityValue"
340:            strDisplayName = "Activity"
350:        Case "BillableHours"
360:            If objMySettings.intShowDurationIn <> 0 Then
370:                strDisplayName = "Billable Hours (Hrs)"
380:            Else

390:                strDisplayName = "Billable Hours (Mins)"
400:            End If
410:        Case "TotalCost"
420:            strDisplayName = "Total Cost"
430:        Case "Approved"
440:            strDisplayName = "Approved"
450:        Case "ApprovedBy"
460:            strDisplayName = "Audited By"
470:        Case "ProjectManager"
480:            strDisplayName = "Project Manager"
490:        Case "ActivityCoordinator"
500:            strDisplayName = "Activity Coordinator"
510:        Case "Rate"
520:            strDisplayName = "Rate"
530:        Case Else
540:            Dim objList As cCustomList
550:            Dim objCustomLists As cCustomLists


560:            Dim objCustFields As cCustomFields


580:            If objGlobalSettings IsNot Nothing Then
590:                objCustomLists = objGlobalSettings.objCustomLists
600:                objCustFields = objGlobalSettings.objCustomFields
610:            Else
620:                objCustomLists = objMySettings.objCustomLists
630:                objCustFields = objMySettings.objCustomFields
640:            End If
650:            If objCustomLists IsNot Nothing Then
660:                For Each objList In objCustomLists.DicList.Values
670:                    If strFieldName = "CL_" & objList.Name Then
680:                        strDisplayName = objList.Name
690:                        Exit For
700:                    End If
710:                Next
720:            End If
730:            If objCustFields IsNot Nothing Then
                    ' A name cannot start with both "CL_" and "CF_", so at most one of the two
                    ' loops can set the name.
                    Dim cCustomFieldsClass As cCustomField
740:                For Each cCustomFieldsClass In objCustFields.dicList.Values
750:                    If strFieldName = "CF_" & cCustomFieldsClass.Name Then
760:                        strDisplayName = cCustomFieldsClass.Name
770:                        Exit For
780:                    End If
790:                Next
800:            End If
810:    End Select
820:    Return strDisplayName
' The error path falls through to End Function, so the caller gets no display name back.
PROC_ERR:
840:    subGlobalErrorHandler(Err, Erl, "MyTickets.GetDisplayNameForColumn", "")
    End Function

    ''' <summary>
    ''' Turning off UseItemStyleForSubItems is what lets a single cell keep its own color. Without
    ''' it, the row style overrides the cell.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)
10:     On Error GoTo PROC_ERR
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.BackColor = color1
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellBackColor", "")
    End Sub

    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)
10:     On Error GoTo PROC_ERR
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.ForeColor = color1
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellForeColor", "")
    End Sub

    ''' <summary>
    ''' Colors the whole row. Each cell is also colored only when the row has more than one cell,
    ''' and UseItemStyleForSubItems is not changed here.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color)
10:     On Error GoTo PROC_ERR
20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing
30:     objFieldListItem.BackColor = color1
50:     If objFieldListItem.SubItems.Count > 1 Then
60:         For Each objFieldSubListItem In objFieldListItem.SubItems
150:            objFieldSubListItem.BackColor = color1
170:        Next
180:    End If

190:    objFieldSubListItem = Nothing
200:    Exit Sub
PROC_ERR:
210:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor", "")
    End Sub

    ''' <summary>
    ''' Cycles four colors across the cells by their index modulo 4. With 6 cells, cells 0 and 4 get
    ''' color1, cells 1 and 5 get color2, cell 2 gets color3, and cell 3 gets color4. A row with a
    ''' single cell is left unchanged.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color, color2 As Color, color3 As Color, color4 As Color)
10:     On Error GoTo PROC_ERR
20:     Dim objFieldSubListItem As ListViewItem.ListViewSubItem = Nothing
30:     Dim intItemsCount As Integer = 0
40:     objFieldListItem.UseItemStyleForSubItems = False
50:     If objFieldListItem.SubItems.Count > 1 Then
60:         intItemsCount = objFieldListItem.SubItems.Count
70:         For x = 0 To intItemsCount - 1 Step 4
80:             objFieldSubListItem = objFieldListItem.SubItems(x)
90:             objFieldSubListItem.BackColor = color1
100:        Next
110:        For x = 1 To intItemsCount - 1 Step 4
120:            objFieldSubListItem = objFieldListItem.SubItems(x)
130:            objFieldSubListItem.BackColor = color2
140:        Next
150:        If intItemsCount >= 3 Then
160:            For x = 2 To intItemsCount - 1 Step 4
170:                objFieldSubListItem = objFieldListItem.SubItems(x)
180:                objFieldSubListItem.BackColor = color3
190:            Next
200:            If intItemsCount >= 4 Then
210:                For x = 3 To intItemsCount - 1 Step 4
220:                    objFieldSubListItem = objFieldListItem.SubItems(x)
230:                    objFieldSubListItem.BackColor = color4
240:                Next
250:            End If
260:        End If
270:    End If
280:    objFieldSubListItem = Nothing
290:    Exit Sub
PROC_ERR:
300:    subGlobalErrorHandler(Err, Erl, "Search.SetBackColor2", "")

    End Sub

    ''' <summary>
    ''' Hides the form rather than closing it, so its state stays loaded.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmdChooseFieldsReport_Click(sender As Object, e As EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()
    End Sub

    ''' <summary>
    ''' Opens the export format menu at the export button.
    ''' </summary>
    Private Sub cmdExportToFileReport_Click(sender As Object, e As EventArgs) Handles cmdExportToFileReport.Click
        ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)
    End Sub

    ''' <summary>
    ''' Prints whatever the selected tab shows. Tabs 0 and 1 use the editor, tab 2 uses the browser,
    ''' and tab 3 prints sheet 0 of the spreadsheet after showing the print dialog. Any other tab
    ''' prints nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(sender As Object, e As EventArgs) Handles cmdPrintReport.Click
10:     On Error GoTo PROC_ERR
20:     Select Case tabMain.SelectedIndex
            ' The edit tab and the design tab share the editor's copy of the report.
            Case 0, 1
30:             wwwReportEditor.PrintDocument()
40:         Case 2
               ' a browser that cannot print (Mono's: not implemented): the editor, which holds the same report, prints it
45:             On Error Resume Next
50:             webBrowser.ShowPrintDialog()
51:             If Err.Number <> 0 Then
52:                 Err.Clear()
53:                 On Error GoTo PROC_ERR
54:                 wwwReportEditor.PrintDocument()
                End If
55:             On Error GoTo PROC_ERR
60:         Case 3
70:             fps.ActiveSheet.PrintInfo.ShowPrintDialog = True
80:             fps.PrintSheet(0)
90:     End Select
100:    Exit Sub
PROC_ERR:
110:    subGlobalErrorHandler(Err, Erl, "Search.Print_Click", "")
    End Sub

    ''' <summary>
    ''' Closes the form, unlike the cancel handler, which only hides it.
    ''' </summary>
    Private Sub cmdExitReport_Click(sender As Object, e As EventArgs) Handles cmdExitReport.Click
        On Error GoTo PROC_ERR
        Me.Close()
90:     Exit Sub
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Search.cmdExitReport_Click", "")

    End Sub

    ''' <summary>
    ''' Shows the edit menu where the right-click happened. It is not shown in summary-report mode,
    ''' where the list holds a report rather than editable time sheets.
    ''' </summary>
    Private Sub lvResult_MouseClick(sender As Object, e As MouseEventArgs) Handles lvResult.MouseClick
10:     On Error Resume Next
20:     If SearchMode <> enSearchMode.SummaryReport Then
30:         If e.Button = Windows.Forms.MouseButtons.Right Then

40:             cmsEdit.Show(CType(sender, Control), e.Location)

50:         End If
60:     End If
70:     Err.Clear()

    End Sub

    ''' <summary>
    ''' The context menu gives PDF and XPS exports the same targets as the toolbar items.
    ''' </summary>
    Private Sub AsAdobePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
        Me.ExportToFile(typExportToFile.wdFormatPDF)

    End Sub

    Private Sub AsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
        Me.ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

End Class
