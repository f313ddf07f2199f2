' frmSearch (Team TimeSheet, database line): the search window's handlers and helpers that 010
' lacked. Written after the same-named members of the twin windows (011 SharePoint line, 087 Personal
' line), working here over the database rows that SearchTicketsInList loads.
Imports Microsoft.Win32

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs one search and rebuilds the list, groups, totals and status text from scratch. The
    ''' timer is switched off first, so each enabling of TimerSearch gives one search. If
    ''' objUISettings is Nothing it returns before that, so the timer keeps ticking and retrying.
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

        ' Read together with blnAppointmentMode before the search call, so both match the controls
        ' at the moment this search starts.
        GroupBy = cmbGroupBy.Text
240:    If blnValidSession = False Then
250:        objGlobalSettings = New cDBSettings
260:        blnValidSession = objGlobalSettings.LoadGlobalSettings
270:        If blnValidSession = False Then
                tsWarning.Text = "Trial Over"
                pb.Visible = False
                ' Leaves before the wait cursor is set and before searching, so the list stays
                ' empty after the reset above.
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
' Groups are cleared at the start of each search, which keeps the "(count)" suffix from being
' added twice, as in "Project (3) (3)".
PROC_ERR:
700:    subGlobalErrorHandler(Err, Erl, "cmdSearch_Click", "")
    End Sub

    ''' <summary>
    ''' Sends the same HTML to the editor and the browser, so both tabs show the same report.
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
    ''' Resume Next lets every reset step run even if one fails. The count is zeroed before
    ''' UpdateSearchResults so the shown total reads zero. Setting cboTimePeriod to index 0 raises
    ''' SelectedIndexChanged only if the index changes, and that updates the date panels.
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

    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
1:      On Error GoTo PROC_ERR
        ' Web page export uses the filtered HTML format.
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

    Private Sub TimerSearch_Tick(sender As Object, e As EventArgs) Handles TimerSearch.Tick
        TimeSearchAction()

    End Sub

    ''' <summary>
    ''' The split button's main click exports PDF, the same as the PDF menu item.
    ''' </summary>
    Private Sub cmdExport_ButtonClick(sender As Object, e As EventArgs) Handles cmdExport.ButtonClick
        ExportToFile(typExportToFile.wdFormatPDF)
    End Sub

    Private Sub cboTimePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        TimePeriodChange()
    End Sub

    ''' <summary>
    ''' Compares the visible text with the language strings. A date range shows the two-date panel
    ''' and "on" shows the single-date panel. Any other period hides both.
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
    ''' On OK the choice is written to objUISettings and saved for this SearchMode before
    ''' subsetupListViewColumns runs, because that method reads the columns back from objUISettings.
    ''' Cancel leaves the columns unchanged.
    ''' </summary>
    Private Sub ChooseFields()
10:     On Error GoTo PROC_ERR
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
    ''' Rebuilds the columns from objUISettings, not from the current objects. Subject (default
    ''' width 250) and ID (default 150) always come first. Any other column with no stored width
    ''' gets 120. Existing rows are cleared and searched again, because their subitems follow the
    ''' old column layout.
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

            ' Display order is applied only after all columns exist, so each stored index can be
            ' checked against the final count. -1 means no index is stored. An index that is out
            ' of range is ignored.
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
PROC_ERR:
500:    subGlobalErrorHandler(Err, Erl, "MyTickets.subsetupListViewColumns", "")
    End Sub

    ''' <summary>
    ''' Returns an empty string for an unknown field name, and subsetupListViewColumns drops any
    ''' column whose label is empty. "EndDate" reads "End" in appointment mode and "Due" otherwise.
    ''' The Duration and BillableHours labels show minutes when intShowDurationIn is 0 and hours for
    ''' any other value.
    ''' </summary>
    Public Function GetDisplayNameForColumn(strFieldName As String) As String
10:     On Error GoTo PROC_ERR
20:     Dim strDisplayName As String = ""


30:     Select Case strFieldName
            ' Some pairs of internal names share one label: "ReportedDate" and "Created", and
            ' "ReportedBy" and "Author".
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
                    ' The "CL_" and "CF_" prefixes keep lists and fields apart. For example,
                    ' "CF_Region" gives the label "Region" only if a custom field is named exactly
                    ' "Region".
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
' On error the function ends without Return, so it gives Nothing. The caller's Trim turns that
' into an empty string, so the column is skipped.
PROC_ERR:
840:    subGlobalErrorHandler(Err, Erl, "MyTickets.GetDisplayNameForColumn", "")
    End Function

    ''' <summary>
    ''' UseItemStyleForSubItems must be False or the subitem colour is ignored. This affects the
    ''' whole row, not just this cell.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)
10:     On Error GoTo PROC_ERR
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.BackColor = color1
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellBackColor", "")
    End Sub

    ''' <summary>
    ''' Same rule as SetSingleCellBackColor: the row stops using its own style for every subitem.
    ''' </summary>
    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As ListViewItem, ByRef objFieldSubListItem As ListViewItem.ListViewSubItem, color1 As Color)
10:     On Error GoTo PROC_ERR
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.ForeColor = color1
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellForeColor", "")
    End Sub

    ''' <summary>
    ''' SubItems(0) is the row's own text, so with one subitem the row BackColor already covers it.
    ''' Per-cell colours show only if UseItemStyleForSubItems was set False elsewhere.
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
    ''' Colours the columns in a repeating cycle of four. With 6 subitems, indexes 0 and 4 get
    ''' color1, 1 and 5 get color2, 2 gets color3 and 3 gets color4. A row with a single subitem is
    ''' left uncoloured.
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
    ''' Hides rather than closes, so the form and its results stay loaded.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmdChooseFieldsReport_Click(sender As Object, e As EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()
    End Sub

    Private Sub cmdExportToFileReport_Click(sender As Object, e As EventArgs) Handles cmdExportToFileReport.Click
        ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)
    End Sub

    ''' <summary>
    ''' Tabs 0 and 1 print from the report editor, and tab 2 prints from the browser with its
    ''' dialog. Tab 3 prints the first spread sheet after a dialog. Any other tab prints nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(sender As Object, e As EventArgs) Handles cmdPrintReport.Click
10:     On Error GoTo PROC_ERR
20:     Select Case tabMain.SelectedIndex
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

    Private Sub cmdExitReport_Click(sender As Object, e As EventArgs) Handles cmdExitReport.Click
        On Error GoTo PROC_ERR
        Me.Close()
90:     Exit Sub
PROC_ERR:
100:    subGlobalErrorHandler(Err, Erl, "Search.cmdExitReport_Click", "")

    End Sub

    ''' <summary>
    ''' The edit menu opens only on a right click and never in summary report mode.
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

    Private Sub AsAdobePDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
        Me.ExportToFile(typExportToFile.wdFormatPDF)

    End Sub

    Private Sub AsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
        Me.ExportToFile(typExportToFile.wdFormatXPS)
    End Sub



    Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatDocument)
    End Sub

    Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatDocumentDefault)

    End Sub

    Private Sub AsRichTextrtfToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatRTF)
    End Sub

    Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatOpenDocumentText)
    End Sub

    Private Sub AsWebpagehtmToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatFilteredHTML)
    End Sub

    Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile(mExportToWordDocument.typExportToFile.wdFormatMHT)
    End Sub









    Private Sub cmdApprove2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApprove2.Click
        ApproveTimesheets()
    End Sub

    Private Sub cmdDecline2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDecline2.Click
        DelcineTimeSheets()
    End Sub


    ''' <summary>
    ''' This flag decides whether EditTimeSheet builds an appointment or a task object.
    ''' </summary>
    Private Sub optAppointments_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAppointments.CheckedChanged
        blnAppointmentMode = optAppointments.Checked
    End Sub

    Private Sub optTasks_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTasks.CheckedChanged
        blnAppointmentMode = optAppointments.Checked
    End Sub

    ' ---- from the Personal line's window (Access rows) ----


    ''' <summary>
    ''' The stored row of the first selected result, or Nothing when none is selected or the row is
    ''' gone.
    ''' </summary>
    Private Function GetSingleTimeSheetFromDB() As DataRow
10:     On Error GoTo GetSingleTimeSheetFromDB_Error

        Dim strSQL As String
        Dim dtRows As DataTable

20:     If lvResult.SelectedItems.Count = 0 Then Return Nothing

30:     If blnAppointmentMode Then
40:         strSQL = "Select * from tReportedAppointments where ID = " & Val(lvResult.SelectedItems(0).Name)
        Else
50:         strSQL = "Select * from tReportedTasks where ID = " & Val(lvResult.SelectedItems(0).Name)
        End If

60:     dtRows = fncReturnDBRecordset(strSQL, Nothing, True, False)
70:     If dtRows Is Nothing Then Return Nothing
80:     If dtRows.Rows.Count = 0 Then Return Nothing

90:     Return dtRows.Rows(0)

GetSingleTimeSheetFromDB_Error:
100:    Call subGlobalErrorHandler(Err, Erl(), "Search.GetSingleTimeSheetFromDB", "")
    End Function

    ''' <summary>
    ''' The reported item as its data class (appointment or task, by the form's mode), filled from
    ''' its stored row.
    ''' </summary>
    Private Function GetSelectedTimeSheetData() As Object
10:     On Error GoTo GetSelectedTimeSheetData_Error

        Dim drRow As DataRow
        Dim objObject As Object

20:     drRow = GetSingleTimeSheetFromDB()
30:     If drRow Is Nothing Then Return Nothing

40:     If blnAppointmentMode = True Then
50:         objObject = New cAppointmentData
        Else
60:         objObject = New cTaskData
        End If

70:     objObject.FromRecordset(drRow)

80:     Return objObject

GetSelectedTimeSheetData_Error:
90:     Call subGlobalErrorHandler(Err, Erl(), "Search.GetSelectedTimeSheetData", "")
    End Function

    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        DeleteTimeSheets()
    End Sub

    Private Sub cmdDelete2_Click(sender As Object, e As EventArgs) Handles cmdDelete2.Click
        DeleteTimeSheets()
    End Sub

    ''' <summary>
    ''' Asks once for all selected rows; each row's Name is its report ID. A row leaves the list
    ''' only when its record was removed from the database.
    ''' </summary>
    Private Sub DeleteTimeSheets()
10:     On Error GoTo DeleteTimeSheets_Error

20:     Dim iAnswer As MsgBoxResult
        Dim objItem As System.Windows.Forms.ListViewItem
        Dim colRemoved As New List(Of System.Windows.Forms.ListViewItem)

30:     If lvResult.SelectedItems.Count > 0 Then

40:         iAnswer = MsgBox("Are you sure you want to delete the selected timesheets (" & lvResult.SelectedItems.Count & ")?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Team TimeSheet Common Library")

50:         If iAnswer = MsgBoxResult.Yes Then
60:             For Each objItem In lvResult.SelectedItems
70:                 If RemoveRecordFromTable(CStr(Val(objItem.Name)), blnAppointmentMode) > 0 Then
80:                     colRemoved.Add(objItem)
                    End If
                Next

90:             For Each objItem In colRemoved
100:                objItem.Remove()
                Next

110:            Call UpdateSearchResults()
            End If
        End If

120:    Exit Sub

DeleteTimeSheets_Error:
130:    Call subGlobalErrorHandler(Err, Erl(), "Search.DeleteTimeSheets", "")
    End Sub

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Call subPrintSelectedItems()
    End Sub

    Private Sub cmdPrint2_Click(sender As Object, e As EventArgs) Handles cmdPrint2.Click
        Call subPrintSelectedItems()
    End Sub

    ''' <summary>
    ''' Fills the print template with each selected stored row and prints it from the HTML view; one
    ''' item opens the print dialog, several ask once and print without it.
    ''' </summary>
    Private Sub subPrintSelectedItems()
10:     On Error GoTo subPrintSelectedItems_Error

        Dim strTemplate As String
        Dim objListItem As Object
        Dim lTotal As Long
        Dim iAnswer As MsgBoxResult
        Dim objItem As System.Windows.Forms.ListViewItem
        Dim dtRows As DataTable
        Dim strTable As String

20:     If lvResult.SelectedItems Is Nothing Then Exit Sub
30:     lTotal = lvResult.SelectedItems.Count
40:     If lTotal = 0 Then Exit Sub

50:     iAnswer = MsgBoxResult.Yes
60:     If lTotal > 1 Then
70:         iAnswer = MsgBox(Replace("Are you sure you want to print [TOTAL] reported item(s)?", "[TOTAL]", lTotal), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Team TimeSheet Common Library")
        End If
80:     If iAnswer <> MsgBoxResult.Yes Then Exit Sub

90:     strTable = IIf(blnAppointmentMode, "tReportedAppointments", "tReportedTasks")

100:    For Each objItem In lvResult.SelectedItems
110:        dtRows = fncReturnDBRecordset("Select * from " & strTable & " where ID = " & Val(objItem.Name), Nothing, True, False)
120:        If dtRows IsNot Nothing AndAlso dtRows.Rows.Count > 0 Then
130:            If blnAppointmentMode = True Then
140:                objListItem = New cAppointmentData
                Else
150:                objListItem = New cTaskData
                End If
160:            objListItem.FromRecordset(dtRows.Rows(0))

                ' The template is read again for each item: the substitution overwrites it.
170:            strTemplate = objGlobalSettings.MessageTemplates.GetValue("tpoPrintTemplate")
180:            strTemplate = objListItem.SubstituePlaceHolders(strTemplate)
190:            Call ToHTML(strTemplate)

195:            On Error Resume Next
200:            If lTotal = 1 Then
210:                webBrowser.ShowPrintDialog()
                Else
220:                webBrowser.Print()
                End If
                ' a browser that cannot print (Mono's: not implemented): the editor, which ToHTML fills alike, prints it (as 087)
221:            If Err.Number <> 0 Then
222:                Err.Clear()
223:                On Error GoTo subPrintSelectedItems_Error
224:                wwwReportEditor.PrintDocument()
                End If
225:            On Error GoTo subPrintSelectedItems_Error
            End If
        Next

230:    Exit Sub

subPrintSelectedItems_Error:
240:    Call subGlobalErrorHandler(Err, Erl(), "Search.subPrintSelectedItems", "")
    End Sub

    Private Sub cmdInfo_Click(sender As Object, e As EventArgs) Handles cmdInfo.Click
        Call ShowInfo()
    End Sub

    Private Sub cmdInfo2_Click(sender As Object, e As EventArgs) Handles cmdInfo2.Click
        Call ShowInfo()
    End Sub

    ''' <summary>
    ''' Shows the stored record of the selected row in a modal window.
    ''' </summary>
    Private Sub ShowInfo()
10:     On Error GoTo ShowInfo_Error

        Dim objObject As Object

20:     objObject = GetSelectedTimeSheetData()
30:     If objObject Is Nothing Then Exit Sub

40:     Dim frm As New frmShowTimeSheet
50:     objObject.ToListView(frm)
60:     frm.ShowDialog()

70:     Exit Sub

ShowInfo_Error:
80:     Call subGlobalErrorHandler(Err, Erl(), "Search.ShowInfo", "")
    End Sub

    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click
        Call EditTimeSheet()
    End Sub

    Private Sub cmdEdit2_Click(sender As Object, e As EventArgs) Handles cmdEdit2.Click
        Call EditTimeSheet()
    End Sub

    ''' <summary>
    ''' Opens the stored record in the edit window (which saves it to the database); on OK the
    ''' result row shows the new project, activity, hours and cost.
    ''' </summary>
    Private Sub EditTimeSheet()
10:     On Error GoTo EditTimeSheet_Error

        Dim lvItem As System.Windows.Forms.ListViewItem
        Dim frm As frmEditTimeSheet
        Dim lItems As Long
        Dim objObject As Object

20:     If lvResult.SelectedItems.Count = 0 Then Exit Sub
30:     lvItem = lvResult.SelectedItems(0)

40:     objObject = GetSelectedTimeSheetData()
50:     If objObject Is Nothing Then Exit Sub

60:     frm = New frmEditTimeSheet
70:     Call frm.ToEditForm(objObject)

80:     If frm.ShowDialog() = DialogResult.OK Then
90:         If lvItem.SubItems.ContainsKey("ProjectValue") Then lvItem.SubItems.Item("ProjectValue").Text = frm.cboProject.Text
100:        If lvItem.SubItems.ContainsKey("ActivityValue") Then lvItem.SubItems.Item("ActivityValue").Text = frm.cboActivity.Text
110:        If lvItem.SubItems.ContainsKey("BillableHours") Then
120:            On Error Resume Next
130:            lItems = frm.txtHours.Text
140:            Err.Clear()
150:            lItems = lItems * 60 + CInt(frm.cboMinutes.Text)
160:            lvItem.SubItems.Item("BillableHours").Text = lItems
            End If
170:        If lvItem.SubItems.ContainsKey("TotalCost") Then lvItem.SubItems.Item("TotalCost").Text = frm.tbCost.Text
        End If

180:    Exit Sub

EditTimeSheet_Error:
190:    Call subGlobalErrorHandler(Err, Erl(), "Search.EditTimeSheet", "")
    End Sub

    Private Sub tbDurationValue_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbDurationValue.KeyPress
        Call mCommonCodes.AllowOnlyNumericAndMinusInTextBox(e.KeyChar)
    End Sub


    ' A session whose global settings loaded (licence checked); the first search loads them.
    Private blnValidSession As Boolean

    Private Sub cmdApprove_Click(sender As Object, e As EventArgs) Handles cmdApprove.Click
        ApproveTimesheets()
    End Sub

    Private Sub cmdDecline_Click(sender As Object, e As EventArgs) Handles cmdDecline.Click
        DelcineTimeSheets()
    End Sub

    ''' <summary>Approves the selected entries (Approved = True, -1: the row's buttons compare it with True) and tells each member.</summary>
    Private Sub ApproveTimesheets()
        SetApprovalOfSelected(-1)
    End Sub

    ''' <summary>
    ''' Declines the selected entries (Approved = 0 with the approver set, as the search's Declined
    ''' filter, colours and counts read a declined entry) and tells each member.
    ''' </summary>
    Private Sub DelcineTimeSheets()
        SetApprovalOfSelected(0)
    End Sub

    ''' <summary>
    ''' Writes the approval state, the approver and the date into each selected row of the reported
    ''' table (values as parameters), colours the row, and sends the member the approved/declined
    ''' mail from the row as stored. Only the manager (admin mode) or an assistant admin may do it.
    ''' </summary>
    Private Sub SetApprovalOfSelected(ByVal intState As Integer)
10:     On Error GoTo SetApprovalOfSelected_Error

        Dim objItem As System.Windows.Forms.ListViewItem
        Dim adcCmd As Object
        Dim strTable As String
        Dim objData As Object
        Dim dtRows As DataTable

20:     If lvResult.SelectedItems.Count = 0 Then Exit Sub
30:     If Not IsAdminMode Then
40:         If objGlobalSettings.currentMember Is Nothing OrElse objGlobalSettings.currentMember.AdminAccess = 0 Then
50:             MsgBox("Only the manager or an assistant administrator can approve or decline time sheets.", MsgBoxStyle.Exclamation, "Team TimeSheet Common Library")
60:             Exit Sub
            End If
        End If

70:     strTable = IIf(blnAppointmentMode, "tReportedAppointments", "tReportedTasks")
80:     Call subSetupConnection()
90:     For Each objItem In lvResult.SelectedItems
100:        adcCmd = GetCommand()
110:        With adcCmd
120:            .Connection = adcConnection
130:            .CommandType = CommandType.Text
140:            .CommandText = "UPDATE " & strTable & " SET Approved = @Approved, ApprovedBy = @ApprovedBy, ApprovedDate = @ApprovedDate WHERE ID = @ID"
150:            .Parameters.AddWithValue("@Approved", intState)
160:            .Parameters.AddWithValue("@ApprovedBy", strCurrentUserName)
170:            .Parameters.AddWithValue("@ApprovedDate", Now)
180:            .Parameters.AddWithValue("@ID", CLng(Val(objItem.Name)))
190:            .ExecuteNonQuery()
            End With
200:        adcCmd.Dispose()

210:        objItem.BackColor = IIf(intState <> 0, Color.LightGreen, Color.LightPink)

220:        dtRows = fncReturnDBRecordset("Select * from " & strTable & " where ID = " & CLng(Val(objItem.Name)))
230:        If dtRows IsNot Nothing AndAlso dtRows.Rows.Count > 0 Then
240:            objData = IIf(blnAppointmentMode, CObj(New cAppointmentData), CObj(New cTaskData))
250:            objData.FromRecordset(dtRows.Rows(0))
260:            If intState <> 0 Then
270:                SendEmailNotificationToMemberWhenApproved(objData)
                Else
280:                SendEmailNotificationToMemberWhenDeclined(objData)
                End If
            End If
        Next
290:    Call UpdateSearchResults()
300:    Exit Sub

SetApprovalOfSelected_Error:
310:    Call subGlobalErrorHandler(Err, Erl(), "Search.SetApprovalOfSelected", "")
    End Sub
End Class
