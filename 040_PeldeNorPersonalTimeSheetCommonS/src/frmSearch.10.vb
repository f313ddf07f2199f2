' Runs the time-sheet search and fills the result list, rebuilds its columns from saved settings,
' colours result cells, and routes the report to printing or export. TimeSearchAction is the one
' path for a search. It resets totals and counters, fixes the appointment mode and grouping, then
' calls SearchTicketsInList. It then adds item counts to the group headers, sorts the groups,
' restores the sort column, and builds HTML for summary reports. Column layout comes from
' objUISettings, and subsetupListViewColumns re-runs the search when rows were already shown.
' GetDisplayNameForColumn reads blnAppointmentMode, so that flag must be set before headers are
' built.
Imports System.Data.SqlClient
Imports Microsoft.SharePoint.Client
Imports MessageBoxAlignment = System.Windows.Forms.VisualStyles.HorizontalAlign

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Searching Code"
    ''' <summary>
    ''' Returns at once when objUISettings is Nothing, because the sort column name and order are
    ''' read from it further down. The timer is disabled before anything else, so a timer-driven run
    ''' performs one search per enable. Totals, counters and status-bar texts are zeroed first so
    ''' the search adds to clean values.
    ''' </summary>
    Private Sub TimeSearchAction()
        'This Sub is the entry point of the search code.

10:         On Error GoTo TimeSearchAction_Error

20:         If objUISettings Is Nothing Then Exit Sub

30:         TimerSearch.Enabled = False

40:         ResetToolbar()
50:         lvResult.Items.Clear()
60:         lvResult.Groups.Clear()
70:         dicGroups.Clear()
80:         dbTotalDuration = 0  'Sets the total duration to 0.
90:         dbTotalCost = 0 'Sets the total cost to 0.
100:        dbTotalRate = 0 'Sets the total rate to 0.
110:        dbTotalBillableHours = 0 'Sets the total billable hours to 0.
120:        intTotalTimeSheetsFound = 0  'Sets the number of time sheets found to 0.
130:        tsWarning.Text = ""
140:        tsTotalTimeSheets.Text = ""
150:        tsColorCompleted.Text = ""
        ' The ongoing and completed counters are reset with the other totals so the colour legend
        ' texts cleared just above start from zero on each run.
        intOngoing = 0
160:        intCompleted = 0

170:        If optAppointments.Checked Then
180:            blnAppointmentMode = True

190:        Else
200:            blnAppointmentMode = False
210:        End If
        ' GroupBy is copied from the combo before the search so grouping follows the choice at
        ' this moment. After the search, the sort column is taken from settings on the first run:
        ' a stored ">" writes "< " in front of its header and "<" writes "> ". On later runs the
        ' existing prefix is swapped. That column is then passed to lvwBooks_ColumnClick. Group
        ' headers get their item count appended, for example "Project A (12)". Groups are sorted
        ' only when a grouping other than the first combo entry is selected.
        GroupBy = cmbGroupBy.Text
220:        Me.Cursor = Cursors.WaitCursor

240:        intTotalTimeSheetsFound = SearchTicketsInList()

250:        If m_SortingColumn Is Nothing Then
260:            If lvResult.Columns.ContainsKey(objUISettings.Report_SortingColumnName) Then
270:                m_SortingColumn = lvResult.Columns(objUISettings.Report_SortingColumnName)
280:                If m_SortingColumn IsNot Nothing Then
290:                    Dim strTempSort As String = ""

300:                    If Trim(objUISettings.Report_SortingColumnOrder) = ">" Then
310:                        strTempSort = "< "
320:                    ElseIf Trim(objUISettings.Report_SortingColumnOrder) = "<" Then
330:                        strTempSort = "> "
340:                    End If
350:                    m_SortingColumn.Text = strTempSort & m_SortingColumn.Text
360:                End If


370:            End If
380:        Else
390:            If m_SortingColumn.Text.StartsWith("> ") Then
400:                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "> ", "< ")
410:            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
420:                m_SortingColumn.Text = Replace(m_SortingColumn.Text, "< ", "> ")
430:            End If
440:        End If

450:        If lvResult.Groups.Count > 0 Then
460:            For Each lvGroup As ListViewGroup In lvResult.Groups
470:                lvGroup.Header = lvGroup.Header & " (" & lvGroup.Items.Count & ")"
480:            Next
490:        End If

500:        If cmbGroupBy.SelectedIndex > 0 Then
510:            Call SortListViewGroups(lvResult, SortOrder.Ascending)

520:        End If

530:        If m_SortingColumn IsNot Nothing Then
540:            Call lvwBooks_ColumnClick(lvResult, m_SortingColumn, m_SortingColumn.Index)
550:        End If

560:        If SearchMode = enSearchMode.SummaryReport Then

570:            Call ConvertListToHTML()

580:        End If
590:        Me.Cursor = Cursors.Default
600:        lv_ProgressBar.Visible = False

610:        UpdateSearchResults()
620:        Exit Sub
' Err and Erl, the number label of the failing statement, go to the global handler. The cursor
' reset and progress-bar hiding near the end of the method are skipped on this path.
TimeSearchAction_Error:

630:        Call subGlobalErrorHandler(Err(), Erl(), "cmdSearch_Click", "")
    End Sub

    ''' <summary>
    ''' Writes the same HTML to both the report editor and the web browser, so both tabs show one
    ''' report. The print routine depends on this when it falls back from the browser to the editor.
    ''' </summary>
    Private Sub ToHTML(strNewHTML As String)
        'Saves a string containing HTML code into the report editor.
        '1      strNewHTML = String that contains the HTML to save.

10:         On Error GoTo OutputHTML_Error

20:         wwwReportEditor.HTML = strNewHTML
30:         webBrowser.DocumentText = strNewHTML
50:         Exit Sub

' Any failure in either assignment goes to the global handler with the failing statement's number
' label.
OutputHTML_Error:

60:         Call subGlobalErrorHandler(Err(), Erl(), "fReports.OutputHTML", "")
    End Sub

    ''' <summary>
    ''' Uses On Error Resume Next, so every reset step runs even if an earlier one fails, and
    ''' Err.Clear at the end keeps a leftover error from reaching the caller. The found-count is
    ''' zeroed before UpdateSearchResults so the displayed result reflects zero. The combos are set
    ''' back to their first entries. Setting cboTimePeriod raises its change event, which hides the
    ''' date panels when the first entry is neither the date-range nor the single-date choice.
    ''' </summary>
    Private Sub cmdReset_Click(sender As System.Object, e As System.EventArgs) Handles cmdReset.Click
        'Resets the form.

10:         On Error Resume Next

20:         ResetToolbar()
60:         intTotalTimeSheetsFound = 0

70:         UpdateSearchResults()

80:         lvResult.Items.Clear() 'Empties the "lvResult" Listview.

90:         wwwReportEditor.HTML = ""
100:        webBrowser.DocumentText = ""

110:        fps.Reset()

120:        txtKeyword.Text = "" '"Text" property of "txtKeyword" = "".

140:        tsTotalTimeSheets.Text = "" 'Empties the total number of time sheets found in the statusbar.

150:        tsWarning.Text = ""
        ' Both colour legend texts are emptied, matching the counters that TimeSearchAction clears
        ' at the start of a search.
        tsColorCompleted.Text = ""
        ' The ongoing legend is cleared here as well, although a new search clears only the
        ' completed one.
        tsColorOngoing.Text = ""

160:        cboTimePeriod.SelectedIndex = 0

170:        cmbReportType.SelectedIndex = 0
180:        cmbSearchFields.SelectedIndex = 0

240:        Err.Clear()

    End Sub

    ''' <summary>
    ''' Each menu item in this group only maps to one export format constant passed to ExportToFile.
    ''' A second group of items further down maps to the same constants.
    ''' </summary>
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatFilteredHTML)
    End Sub

    ''' <summary>
    ''' XPS export through the shared ExportToFile routine.
    ''' </summary>
    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

    ''' <summary>
    ''' Single-file archived web page export.
    ''' </summary>
    Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatMHT)
    End Sub

    ''' <summary>
    ''' Older binary Word format export.
    ''' </summary>
    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocument)
    End Sub

    ''' <summary>
    ''' Default Word document format export.
    ''' </summary>
    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocumentDefault)
    End Sub

    ''' <summary>
    ''' Rich text export.
    ''' </summary>
    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatRTF)
    End Sub

    ''' <summary>
    ''' OpenDocument text export.
    ''' </summary>
    Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatOpenDocumentText)
    End Sub

    ''' <summary>
    ''' Each tick runs a full search. TimeSearchAction turns the timer off before doing any work, so
    ''' the timer acts as a one-shot delay for every enable.
    ''' </summary>
    Private Sub TimerSearch_Tick(sender As System.Object, e As System.EventArgs) Handles TimerSearch.Tick

        TimeSearchAction()

    End Sub

    ''' <summary>
    ''' Clicking the main part of the split button exports straight to PDF. The other formats are
    ''' reached through the drop-down items.
    ''' </summary>
    Private Sub cmdExport_ButtonClick(sender As System.Object, e As System.EventArgs) Handles cmdExport.ButtonClick

        ExportToFile(typExportToFile.wdFormatPDF)

    End Sub

#End Region

    ''' <summary>
    ''' Delegates to TimePeriodChange so the panels can also be updated without a selection event.
    ''' </summary>
    Private Sub cboTimePeriod_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        TimePeriodChange()
    End Sub

    ''' <summary>
    ''' Shows the two-date panel for the date-range entry and the single-date panel for the on-date
    ''' entry. Both are hidden for any other period, so at most one panel is visible. Errors are
    ''' ignored and cleared so a combo change never raises.
    ''' </summary>
    Private Sub TimePeriodChange()


10:         On Error Resume Next

20:         If cboTimePeriod.Text = LANG_DATE_RANGE Then

40:             panelFilterDateBetween.Visible = True
50:             panelFilterDateOn.Visible = False

60:         ElseIf cboTimePeriod.Text = LANG_ON Then

80:             panelFilterDateOn.Visible = True
90:             panelFilterDateBetween.Visible = False
100:        Else
120:            panelFilterDateBetween.Visible = False
130:            panelFilterDateOn.Visible = False
140:        End If


150:        Err.Clear()
    End Sub

#Region "Report menu"

    ''' <summary>
    ''' Saves the UI settings before reading Report_Columns, so the dialog starts from the current
    ''' column choice. On OK the new selection is written back as text, saved per SearchMode, and
    ''' the list columns are rebuilt. A cancelled dialog changes nothing. The dialog is then closed
    ''' with errors suppressed, and the list is refreshed in both cases.
    ''' </summary>
    Private Sub ChooseFields()

10:         On Error GoTo ChooseFields_Error

        ' Must run before CurrentChosenColumns is loaded from objUISettings, or the dialog would
        ' show stale column settings.
        Call SaveUISettings()

20:         Dim frmMyfrmColumns As New frmColumns

30:         CurrentChosenColumns.FromText(objUISettings.Report_Columns)

40:         frmMyfrmColumns.LoadColumns(CurrentChosenColumns, SearchMode)
50:         If frmMyfrmColumns.ShowDialog() = DialogResult.OK Then


60:             CurrentChosenColumns = frmMyfrmColumns.NewChosenColumns

70:             objUISettings.Report_Columns = CurrentChosenColumns.ToText()
80:             objUISettings.SaveReportUIValues(SearchMode)


90:             Call subsetupListViewColumns()
100:        End If

110:        On Error Resume Next

120:        frmMyfrmColumns.Close()
130:        frmMyfrmColumns = Nothing

140:        Err.Clear()

150:        lvResult.Refresh()

160:        Exit Sub

' Errors before the cleanup block skip closing the dialog and refreshing the list.
ChooseFields_Error:

170:        Call subGlobalErrorHandler(Err(), Erl(), "MyTickets.ChooseFields", "")

    End Sub

    ''' <summary>
    ''' Rebuilds the result columns from the saved column list and widths. Subject and ID are always
    ''' added first, with default widths of 250 and 150 when no width is stored (stored width 0).
    ''' Each chosen field follows with a default width of 120. Fields with an empty name or no
    ''' display name are skipped. Existing rows are cleared because they no longer match the
    ''' columns, and Search is run again only when rows were present.
    ''' </summary>
    Private Sub subsetupListViewColumns()

10:         On Error GoTo subsetupListViewColumns_Error

20:         Dim strHeader As String = ""
30:         Dim intCurWidth As Integer = 0
40:         Dim x As Integer = 0
50:         Dim blnToSearch As Boolean = False

60:         CurrentChosenColumns.DicList.Clear()
70:         CurrentColumnsWidths.DicList.Clear()

80:         CurrentChosenColumns.FromText(objUISettings.Report_Columns)
90:         CurrentColumnsWidths.FromText(objUISettings.Report_ColumnsWidths)


110:        lvResult.SuspendLayout()
120:        If lvResult.Items.Count > 0 Then
130:            blnToSearch = True
140:            lvResult.Items.Clear()
150:        End If
160:        lvResult.Columns.Clear()


170:        With lvResult
180:            intCurWidth = CurrentColumnsWidths.GetWidth("Subject")
190:            If intCurWidth = 0 Then intCurWidth = 250

200:            .Columns.Add("Subject", "Subject", intCurWidth).Tag = "Subject"
210:            intCurWidth = CurrentColumnsWidths.GetWidth("ID")
220:            If intCurWidth = 0 Then intCurWidth = 150

230:            .Columns.Add("ID", "ID", intCurWidth).Tag = "ID"


240:            For Each FieldName As String In CurrentChosenColumns.DicList.Values
250:                If FieldName <> "" Then
260:                    strHeader = Trim(GetDisplayNameForColumn(FieldName))
270:                    intCurWidth = CurrentColumnsWidths.GetWidth(FieldName)
280:                    If intCurWidth = 0 Then intCurWidth = 120

290:                    If strHeader <> "" Then
300:                        .Columns.Add(FieldName, strHeader, intCurWidth).Tag = FieldName

310:                    End If
320:                End If
330:            Next
            ' Restores saved column order by tag. GetDisplayIndex returning -1 means no stored
            ' position. A stored index at or beyond the column count is ignored, for example 7
            ' with 5 columns, so the column keeps its current position.
            Dim objLVwColumn As ColumnHeader

340:            For Each objLVwColumn In lvResult.Columns
350:                x = CurrentColumnsWidths.GetDisplayIndex(objLVwColumn.Tag)
360:                If x <> -1 Then
370:                    If x < lvResult.Columns.Count Then
380:                        objLVwColumn.DisplayIndex = x
390:                    End If
400:                End If
410:            Next

420:        End With

430:        lvResult.Width = lvResult.Width - 1
440:        lvResult.Width = lvResult.Width + 1

450:        lvResult.ResumeLayout()
460:        If blnToSearch Then
470:            Search()
480:        End If

490:        Exit Sub
' Failures while building columns go to the global handler. Layout may then stay suspended, since
' ResumeLayout is not reached.
subsetupListViewColumns_Error:

500:        Call subGlobalErrorHandler(Err(), Erl(), "MyTickets.subsetupListViewColumns", "")
    End Sub

    ''' <summary>
    ''' Maps an internal field name to a column header. Duration and BillableHours headers follow
    ''' the duration unit setting, and EndDate reads "End" or "Due" from blnAppointmentMode. Custom
    ''' lists use the prefix "CL_" and custom fields "CF_", and the header is the bare name, so
    ''' "CF_Region" becomes "Region". An unknown name returns an empty string, and the caller then
    ''' leaves that column out.
    ''' </summary>
    Function GetDisplayNameForColumn(strFieldName As String) As String

10:         On Error GoTo GetDisplayNameForColumn_Error
20:         Dim strResult As String = ""


30:         Select Case strFieldName
            ' "Created" and "Author" share headers with ReportedDate and ReportedBy, so either
            ' pair of names gives the same label.
            Case "BillingInformation"
40:                 strResult = "Billing Information"
50:             Case "Categories"
60:                 strResult = "Categories"
70:             Case "CreationTime"
80:                 strResult = "Creation Time"
90:             Case "Duration"

100:                If objMySettings.intShowDurationIn <> DurationCountMode.Minutes Then
110:                    strResult = "Duration (Hrs)"
120:                Else
130:                    strResult = "Duration (Mins)"
140:                End If

150:            Case "Status"
160:                strResult = "Status"
170:            Case "Importance"
180:                strResult = "Importance"
190:            Case "StartDate"
200:                strResult = "Start"
210:            Case "EndDate"

220:                If blnAppointmentMode Then
230:                    strResult = "End"
240:                Else
250:                    strResult = "Due"
260:                End If


270:            Case "ReportedDate", "Created"
280:                strResult = "Reported Date"
290:            Case "ReportedBy", "Author"
300:                strResult = "Reported By"
310:            Case "ProjectValue"
320:                strResult = "Project"
330:            Case "ActivityValue"
340:                strResult = "Activity"
350:            Case "BillableHours"

360:                If objMySettings.intShowDurationIn <> DurationCountMode.Minutes Then
370:                    strResult = "Billable Hours (Hrs)"
380:                Else
390:                    strResult = "Billable Hours (Mins)"
400:                End If


410:            Case "TotalCost"
420:                strResult = "Total Cost"

470:            Case "ProjectManager"
480:                strResult = "Project Manager"

510:            Case "Rate"
520:                strResult = "Rate"

530:            Case Else

550:                Dim objCLists As cCustomLists
560:                Dim objCFields As cCustomFields

580:                If objMySettings IsNot Nothing Then
590:                    objCLists = objMySettings.objCustomLists
600:                    objCFields = objMySettings.objCustomFields
610:                Else
620:                    objCLists = objMySettings.objCustomLists
630:                    objCFields = objMySettings.objCustomFields
640:                End If


650:                If objCLists IsNot Nothing Then
660:                    For Each objCCustomList As cCustomList In objCLists.DicList.Values
670:                        If strFieldName = "CL_" & objCCustomList.Name Then
680:                            strResult = objCCustomList.Name
690:                            Exit For
700:                        End If
710:                    Next
720:                End If

730:                If objCFields IsNot Nothing Then
740:                    For Each objCCustomField As cCustomField In objCFields.dicList.Values
750:                        If strFieldName = "CF_" & objCCustomField.Name Then
760:                            strResult = objCCustomField.Name
770:                            Exit For
780:                        End If
790:                    Next
800:                End If
810:        End Select

820:        Return strResult

' After the handler the function ends without a Return, so on error it yields Nothing.
GetDisplayNameForColumn_Error:

840:        Call subGlobalErrorHandler(Err(), Erl(), "MyTickets.GetDisplayNameForColumn", "")
    End Function

    ''' <summary>
    ''' UseItemStyleForSubItems must be False or the ListView draws every sub-item with the row's
    ''' style, and the single cell colour would not show.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)

10:         On Error GoTo SetSingleCellBackColor_Error

20:         objFieldListItem.UseItemStyleForSubItems = False
30:         objFieldSubListItem.BackColor = color1
40:         Exit Sub

' Errors are passed to the global handler under the Search.SetSingleCellBackColor name.
SetSingleCellBackColor_Error:

50:         Call subGlobalErrorHandler(Err(), Erl(), "Search.SetSingleCellBackColor", "")
    End Sub

    ''' <summary>
    ''' Same rule as the back-colour variant: per-cell colours are only drawn once item styling for
    ''' sub-items is switched off.
    ''' </summary>
    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)

10:         On Error GoTo SetSingleCellForeColor_Error

20:         objFieldListItem.UseItemStyleForSubItems = False
30:         objFieldSubListItem.ForeColor = color1
40:         Exit Sub

' Errors are passed to the global handler under the Search.SetSingleCellForeColor name.
SetSingleCellForeColor_Error:

50:         Call subGlobalErrorHandler(Err(), Erl(), "Search.SetSingleCellForeColor", "")
    End Sub

    ''' <summary>
    ''' Colours the whole row with one colour: the item itself, then every sub-item when there is
    ''' more than the item's own cell. Item styling is left as it is.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color)

10:         On Error GoTo SetBackColor_Error

20:         Dim objSubItem As ListViewItem.ListViewSubItem = Nothing
30:         objFieldListItem.BackColor = color1

50:         If objFieldListItem.SubItems.Count > 1 Then
60:             For Each objSubItem In objFieldListItem.SubItems
150:                objSubItem.BackColor = color1
170:            Next
180:        End If

190:        objSubItem = Nothing
200:        Exit Sub

' Errors are passed to the global handler under the Search.SetBackColor name.
SetBackColor_Error:

210:        Call subGlobalErrorHandler(Err(), Erl(), "Search.SetBackColor", "")
    End Sub

    ''' <summary>
    ''' Cycles four colours across cells by index modulo 4. Index 0 is the item's own cell. With 6
    ''' sub-items, cells 0 and 4 get color1, 1 and 5 get color2, 2 gets color3 and 3 gets color4.
    ''' Nothing is coloured when the row has only its first cell, yet item styling is still switched
    ''' off.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As ListViewItem, color1 As Color, color2 As Color, color3 As Color, color4 As Color)

10:         On Error GoTo SetBackColor_Error

20:         Dim objSubItem As ListViewItem.ListViewSubItem = Nothing
30:         Dim intCount As Integer = 0
40:         objFieldListItem.UseItemStyleForSubItems = False
50:         If objFieldListItem.SubItems.Count > 1 Then
60:             intCount = objFieldListItem.SubItems.Count
70:             For intIndex As Integer = 0 To intCount - 1 Step 4
80:                 objSubItem = objFieldListItem.SubItems(intIndex)
90:                 objSubItem.BackColor = color1
100:            Next
110:            For intIndex As Integer = 1 To intCount - 1 Step 4
120:                objSubItem = objFieldListItem.SubItems(intIndex)
130:                objSubItem.BackColor = color2
140:            Next
150:            If intCount >= 3 Then
160:                For intIndex As Integer = 2 To intCount - 1 Step 4
170:                    objSubItem = objFieldListItem.SubItems(intIndex)
180:                    objSubItem.BackColor = color3
190:                Next
200:                If intCount >= 4 Then
210:                    For intIndex As Integer = 3 To intCount - 1 Step 4
220:                        objSubItem = objFieldListItem.SubItems(intIndex)
230:                        objSubItem.BackColor = color4
240:                    Next
250:                End If
260:            End If
270:        End If

280:        objSubItem = Nothing
290:        Exit Sub

' This overload reports errors under the name Search.SetBackColor2, which tells it apart from the
' one-colour version.
SetBackColor_Error:

300:        Call subGlobalErrorHandler(Err(), Erl(), "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Has no Handles clause. It hides the form rather than closing it, so the instance and its
    ''' results remain.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the column chooser, which may rebuild columns and re-run the search.
    ''' </summary>
    Private Sub cmdChooseFieldsReport_Click(sender As Object, e As EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()
    End Sub

    ''' <summary>
    ''' Shows the report export menu through ShowPopUpMenuButton, anchored to the export button.
    ''' </summary>
    Private Sub cmdExportToFileReport_Click(sender As Object, e As EventArgs) Handles cmdExportToFileReport.Click
        ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)
    End Sub

    ''' <summary>
    ''' Prints whatever the selected tab holds: tabs 0 and 1 print the report editor, tab 2 the web
    ''' browser, tab 3 the first spreadsheet sheet with a print dialog. Any other tab index prints
    ''' nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(sender As Object, e As EventArgs) Handles cmdPrintReport.Click

10:         On Error GoTo cmdPrintReport_Click_Error

20:         Select Case tabMain.SelectedIndex
            ' For tab 2, errors are suppressed around the browser print dialog. When it fails, the
            ' editor prints instead, since ToHTML put the same HTML in both. Normal error handling
            ' is then restored for the remaining cases.
            Case 0, 1
30:                 wwwReportEditor.PrintDocument()
40:             Case 2
                   ' a browser that cannot print (Mono's: not implemented): the editor, which holds the same report, prints it
45:                 On Error Resume Next
50:                 webBrowser.ShowPrintDialog()
51:                 If Err.Number <> 0 Then
52:                     Err.Clear()
53:                     On Error GoTo cmdPrintReport_Click_Error
54:                     wwwReportEditor.PrintDocument()
                    End If
55:                 On Error GoTo cmdPrintReport_Click_Error
60:             Case 3
70:                 fps.ActiveSheet.PrintInfo.ShowPrintDialog = True
80:                 fps.PrintSheet(0)
90:         End Select

100:        Exit Sub

' Print failures on any tab are reported here under the Search.Print_Click name.
cmdPrintReport_Click_Error:

110:        Call subGlobalErrorHandler(Err(), Erl(), "Search.Print_Click", "")
    End Sub

    ''' <summary>
    ''' Closes the form instead of hiding it, unlike the cancel handler.
    ''' </summary>
    Private Sub cmdExitReport_Click(sender As Object, e As EventArgs) Handles cmdExitReport.Click

        ' Routes any error raised while the form closes to the handler below.
        On Error GoTo cmdExitReport_Click_Error

        ' Close raises the form's closing events, so an error there also lands in the handler
        ' below.
        Close()

90:         Exit Sub

' Errors are reported under the Search.cmdExitReport_Click name.
cmdExitReport_Click_Error:

100:        Call subGlobalErrorHandler(Err(), Erl(), "Search.cmdExitReport_Click", "")
    End Sub

    ''' <summary>
    ''' Right-click opens the edit menu at the click point only outside summary report mode, where
    ''' rows are not single time sheets. Errors are ignored.
    ''' </summary>
    Private Sub lvResult_MouseClick(sender As Object, e As MouseEventArgs) Handles lvResult.MouseClick

10:         On Error Resume Next

20:         If SearchMode <> enSearchMode.SummaryReport Then
30:             If e.Button = MouseButtons.Right Then
40:                 cmsEdit.Show(CType(sender, Control), e.Location)
50:             End If
60:         End If

70:         Err.Clear()
    End Sub

    ''' <summary>
    ''' This second group of export items uses the same format constants as the first group, so both
    ''' menus produce identical files for a given format.
    ''' </summary>
    Private Sub AsAdobePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatPDF)
    End Sub

    ''' <summary>
    ''' XPS, as in the first group.
    ''' </summary>
    Private Sub AsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

    ''' <summary>
    ''' Older binary Word format, as in the first group.
    ''' </summary>
    Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocument)
    End Sub

    ''' <summary>
    ''' Default Word document format, as in the first group.
    ''' </summary>
    Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocumentDefault)
    End Sub

    ''' <summary>
    ''' Rich text, as in the first group.
    ''' </summary>
    Private Sub AsRichTextrtfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatRTF)
    End Sub

    ''' <summary>
    ''' OpenDocument text, as in the first group.
    ''' </summary>
    Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatOpenDocumentText)
    End Sub

    ''' <summary>
    ''' Filtered HTML web page, as in the first group.
    ''' </summary>
    Private Sub AsWebpagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatFilteredHTML)
    End Sub

    ''' <summary>
    ''' Single-file archived web page, as in the first group.
    ''' </summary>
    Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatMHT)
    End Sub

#End Region

End Class
