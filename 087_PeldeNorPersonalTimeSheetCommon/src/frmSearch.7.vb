' Drives a search and report form: resetting the search, picking and laying out result columns,
' colouring result rows, printing or exporting the report, and showing the right date filter.
' ChooseFields opens a column picker and stores its choice as text in
' objUISettings.Report_Columns. subsetupListViewColumns then rebuilds lvResult from that text plus
' saved widths, using GetDisplayNameForColumn for captions, and runs Search again when rows were
' already shown. Every format-specific menu item and button passes a typExportToFile constant to
' ExportToFile. Most routines number their lines so that Erl can tell subGlobalErrorHandler which
' step failed.
Imports System.Runtime.InteropServices
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports AMTWebEditNET

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The same HTML string goes to both the editor and the browser tab, so printing from either
    ''' tab shows the same report; if the editor assignment raises an error, the jump to the handler
    ''' leaves the browser showing its old content.
    ''' </summary>
    Private Sub ToHTML(ByVal strNewHTML As String)
        '
        'Synchronises the new output with the HTML editor and browser tabs
        '
10:     On Error GoTo ErrorHandler

20:     wwwReportEditor.HTML = strNewHTML

30:     webBrowser.DocumentText = strNewHTML

50:     Exit Sub
ErrorHandler:
60:     Call subGlobalErrorHandler(Err, Erl, "fReports.OutputHTML", "")
    End Sub

    ''' <summary>
    ''' Runs under On Error Resume Next, so every reset step is still attempted when an earlier one
    ''' fails. The found counter is zeroed before UpdateSearchResults so the summary reflects an
    ''' empty search, and moving cboTimePeriod back to index 0 raises its SelectedIndexChanged
    ''' event, which re-runs TimePeriodChange and hides the date panels when that entry is neither
    ''' the date-range nor the "on" choice.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click

10:     On Error Resume Next


20:     ResetToolbar()

60:     intTotalTimeSheetsFound = 0

70:     UpdateSearchResults()

80:     lvResult.Items.Clear()

90:     wwwReportEditor.HTML = ""
100:    webBrowser.DocumentText = ""

110:    fps.Reset()

120:    txtKeyword.Text = ""
130:
140:    tsTotalTimeSheets.Text = ""
150:    tsWarning.Text = ""


160:    cboTimePeriod.SelectedIndex = 0
170:    cmbReportType.SelectedIndex = 0
180:    cmbSearchFields.SelectedIndex = 0



240:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Exports as filtered HTML; unlike the neighbouring one-line handlers, it traps errors itself
    ''' and reports them under its own name.
    ''' </summary>
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
1:      On Error GoTo ErrorHandler

        ExportToFile(typExportToFile.wdFormatFilteredHTML)

35:     Exit Sub
ErrorHandler:
36:     Call subGlobalErrorHandler(Err, Erl, "Search.ExportAsWebPageHTMLToolStripMenuItem_Click", "")
    End Sub

    ''' <summary>
    ''' Each of these menu handlers only selects the output format; file choice and conversion
    ''' happen inside ExportToFile.
    ''' </summary>
    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

    Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatMHT)
    End Sub

    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatDocument)
    End Sub

    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatDocumentDefault)
    End Sub

    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatRTF)
    End Sub

    Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click
        Call ExportToFile(typExportToFile.wdFormatOpenDocumentText)
    End Sub


    ''' <summary>
    ''' Each tick of TimerSearch runs TimeSearchAction.
    ''' </summary>
    Private Sub TimerSearch_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSearch.Tick
        TimeSearchAction()

    End Sub

    ''' <summary>
    ''' A plain click on the main part of the split Export button always produces PDF; the other
    ''' formats come from the menu items.
    ''' </summary>
    Private Sub cmdExport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExport.ButtonClick
        ExportToFile(typExportToFile.wdFormatPDF)
    End Sub

    Private Sub cboTimePeriod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        Call TimePeriodChange()

    End Sub

    ''' <summary>
    ''' The time period text is compared with the language constants, so at most one filter panel is
    ''' visible: for example, choosing the LANG_ON entry shows panelFilterDateOn and hides
    ''' panelFilterDateBetween, and any other entry hides both.
    ''' </summary>
    Private Sub TimePeriodChange()
10:     On Error Resume Next

20:     Select Case cboTimePeriod.Text
            Case LANG_DATE_RANGE
40:             panelFilterDateBetween.Visible = True
50:             panelFilterDateOn.Visible = False
60:
            Case LANG_ON
80:             panelFilterDateOn.Visible = True
90:             panelFilterDateBetween.Visible = False
100:
            Case Else
120:            panelFilterDateBetween.Visible = False
130:            panelFilterDateOn.Visible = False
140:
        End Select

150:    Err.Clear()
    End Sub

    ''' <summary>
    ''' The dialog only changes anything on OK; Cancel leaves CurrentChosenColumns as it was re-read
    ''' from the settings. After OK the new list is saved for the current SearchMode before the
    ''' listview is rebuilt from it.
    ''' </summary>
    Private Sub ChooseFields()
        '
        'Allows the user to specify which columns are shown, and their order
        '
10:     On Error GoTo ErrorHandler


        ' SaveUISettings runs before Report_Columns is read below, so whatever it stores in
        ' objUISettings is what the dialog starts from.
        SaveUISettings()


20:     Dim f As New frmColumns

30:     CurrentChosenColumns.FromText(objUISettings.Report_Columns)
40:     f.LoadColumns(CurrentChosenColumns, SearchMode)

50:     If f.ShowDialog = Windows.Forms.DialogResult.OK Then
60:         CurrentChosenColumns = f.NewChosenColumns
70:         objUISettings.Report_Columns = CurrentChosenColumns.ToText

80:         objUISettings.SaveReportUIValues(SearchMode)


90:         subsetupListViewColumns()
100:
        End If

        'Clean up
110:    On Error Resume Next

120:    f.Close()
130:    f = Nothing
140:    Err.Clear()

150:    lvResult.Refresh()

160:    Exit Sub
ErrorHandler:
170:    Call subGlobalErrorHandler(Err, Erl, "MyTickets.ChooseFields", "")
    End Sub

    ''' <summary>
    ''' Columns are always rebuilt from scratch: Subject and ID come first, then each chosen column
    ''' in dictionary order, with a saved width or a default of 250, 150 or 120 when the saved width
    ''' is 0.
    ''' </summary>
    Private Sub subsetupListViewColumns()
        '
        'Sets up the columns on the listview
        '
10:     On Error GoTo ErrorHandler

20:     Dim strFieldCaption As String = ""
30:     Dim dfltWidth As Integer = 0
40:     Dim intCount As Integer = 0
50:     Dim NeedToRefreeshCaption As Boolean = False


        ' Both dictionaries are emptied before being refilled from the saved text, so the layout
        ' depends only on objUISettings and not on earlier calls.
        CurrentChosenColumns.DicList.Clear()
        CurrentColumnsWidths.DicList.Clear()


60:     CurrentChosenColumns.FromText(objUISettings.Report_Columns)
70:     CurrentColumnsWidths.FromText(objUISettings.Report_ColumnsWidths)

80:     '
        'Initialise the listview columns
        '
90:     lvResult.SuspendLayout()

100:    If lvResult.Items.Count > 0 Then
110:        NeedToRefreeshCaption = True
120:        lvResult.Items.Clear()
130:
        End If

140:    lvResult.Columns.Clear()


150:    With lvResult


            'Always add the subject field
160:        dfltWidth = CurrentColumnsWidths.GetWidth("Subject")

170:        If dfltWidth = 0 Then dfltWidth = 250

180:        .Columns.Add("Subject", "Subject", dfltWidth).Tag = "Subject"
190:        dfltWidth = CurrentColumnsWidths.GetWidth("ID")
200:        If dfltWidth = 0 Then dfltWidth = 150
210:        .Columns.Add("ID", "ID", dfltWidth).Tag = "ID"

            ' Blank keys are skipped, and so is any key whose caption comes back empty, such as a
            ' custom list or field that no longer exists, so a stale saved column simply
            ' disappears.
            Dim strKey As String
220:        For Each strKey In CurrentChosenColumns.DicList.Values
230:            If Not strKey = "" Then
240:                strFieldCaption = Trim(GetDisplayNameForColumn(strKey))

250:                dfltWidth = CurrentColumnsWidths.GetWidth(strKey)
260:                If dfltWidth = 0 Then dfltWidth = 120

270:                If Not strFieldCaption = "" Then
280:                    .Columns.Add(strKey, strFieldCaption, dfltWidth).Tag = strKey
290:
                    End If
300:
                End If
310:
            Next
            ' Saved display positions are applied only when they exist (not -1) and fall inside
            ' the current column count; with five columns, a saved index of 7 is ignored and that
            ' column keeps the order it was added in.
            Dim c As ColumnHeader
320:        For Each c In lvResult.Columns
                'Set shown index
330:            intCount = CurrentColumnsWidths.GetDisplayIndex(c.Tag)
340:            If intCount <> -1 Then
350:                If intCount < lvResult.Columns.Count Then
360:                    c.DisplayIndex = intCount
370:
                    End If
380:
                End If
390:
            Next

400:
        End With

        'Add unknown columns - not necessary as always clears columns
        ' We should remove columns not exist in the CurrentChosenColumns
        ' But we always start from a clean listview

        'This is so the list box gets refreshed. Needed due to Windows issue.
        '
        lvResult.Width -= 1
410:    lvResult.Width += 1

420:    lvResult.ResumeLayout()

        'Refresh found results
430:    If NeedToRefreeshCaption Then
440:        Call Search()
450:
        End If

460:    Exit Sub
ErrorHandler:
470:    Call subGlobalErrorHandler(Err, Erl, "MyTickets.subsetupListViewColumns", "")
    End Sub

    ''' <summary>
    ''' Most captions are fixed text. Duration and BillableHours depend on the tpoShowDurationIn
    ''' setting, EndDate depends on blnAppointmentMode, and any other name is accepted only if it
    ''' matches a custom list or custom field name. An empty string is returned for unknown names.
    ''' </summary>
    Public Function GetDisplayNameForColumn(ByVal strFieldName As String) As String
        '
        'Given a lvResult column name, return the caption
        '
10:     On Error GoTo ErrorHandler
20:     Dim strFieldCaption As String = ""

30:     Select Case strFieldName
            Case "BillingInformation"
40:             strFieldCaption = "Billing Information"
50:
            Case "Categories"
60:             strFieldCaption = "Categories"
70:
            Case "CreationTime"
80:             strFieldCaption = "Creation Time"
90:
            ' A nonzero tpoShowDurationIn gives the hours caption, zero gives minutes;
            ' BillableHours below follows the same rule.
            Case "Duration"
100:            If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
110:                strFieldCaption = "Duration (Hrs)"
120:
                Else
130:                strFieldCaption = "Duration (Mins)"
140:
                End If
150:
            Case "Status"
160:            strFieldCaption = "Status"
170:
            Case "Importance"
180:            strFieldCaption = "Importance"
190:
            Case "StartDate"
200:            strFieldCaption = "Start"
210:
            ' The same field is captioned End in appointment mode and Due otherwise.
            Case "EndDate"
220:            If blnAppointmentMode Then
230:                strFieldCaption = "End"
240:
                Else
250:                strFieldCaption = "Due"
260:
                End If
270:
            Case "ReportedDate"
280:            strFieldCaption = "Reported Date"
290:
300:
310:
            Case "ProjectValue"
320:            strFieldCaption = "Project"
330:
            Case "ActivityValue"
340:            strFieldCaption = "Activity"
350:
            Case "BillableHours"
360:            If objGlobalSettings.GeneralSettings.GetValue("tpoShowDurationIn", VariantType.Integer) <> 0 Then
370:                strFieldCaption = "Billable Hours (Hrs)"
380:
                Else
390:                strFieldCaption = "Billable Hours (Mins)"
400:
                End If
410:
            Case "TotalCost"
420:            strFieldCaption = "Total Cost"
430:
            Case "Approved"
440:            strFieldCaption = "Approved"
450:
            ' The ApprovedBy field is shown to the user as Audited By.
            Case "ApprovedBy"
460:            strFieldCaption = "Audited By"
470:
            Case "ProjectManager"
480:            strFieldCaption = "Project Manager"
490:
500:
510:
            Case "Rate"
520:            strFieldCaption = "Rate"
530:
            ' For custom columns the caption is simply the matching name, so a name found in
            ' neither collection leaves the caption empty.
            Case Else
540:            'the user could have deleted the list since the columns was initalised last
550:            'Try to workout the list caption
                Dim objList As cCustomList

                For Each objList In objGlobalSettings.objCustomLists.DicList.Values
560:                If strFieldName = objList.Name Then
570:                    strFieldCaption = objList.Name
580:                    Exit For
                    End If
600:
                Next

610:
620:            Dim objField As cCustomField

                ' Custom fields are checked after custom lists; a name present in both still
                ' yields the same caption.
                For Each objField In objGlobalSettings.objCustomFields.dicList.Values
630:                If strFieldName = objField.Name Then
640:                    strFieldCaption = objField.Name
650:                    Exit For
                    End If
670:
                Next

680:
        End Select

690:    Return strFieldCaption
' On an error, control falls through to End Function with no Return, so the result is Nothing; the
' Trim in subsetupListViewColumns turns that into an empty caption and the column is skipped.
ErrorHandler:
710:    Call subGlobalErrorHandler(Err, Erl, "MyTickets.GetDisplayNameForColumn", "")

    End Function

    ''' <summary>
    ''' UseItemStyleForSubItems must be False for a sub-item's own colour to show; this turns it off
    ''' for the whole row, so from then on the row's other cells also use their own colours.
    ''' </summary>
    Private Sub SetSingleCellBackColor(ByRef objFieldListItem As System.Windows.Forms.ListViewItem, _
                                       ByRef objFieldSubListItem As System.Windows.Forms.ListViewItem.ListViewSubItem, _
                                       ByVal color1 As System.Drawing.Color)
        'will set the background colour to a particular column only
        '
10:     On Error GoTo ErrorHandler
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.BackColor = color1


40:     Exit Sub
ErrorHandler:
50:     Call subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellBackColor", "")

    End Sub
    ''' <summary>
    ''' Same as SetSingleCellBackColor but for text colour, with the same row-wide side effect on
    ''' UseItemStyleForSubItems.
    ''' </summary>
    Private Sub SetSingleCellForeColor(ByRef objFieldListItem As System.Windows.Forms.ListViewItem, _
                                       ByRef objFieldSubListItem As System.Windows.Forms.ListViewItem.ListViewSubItem, _
                                       ByVal color1 As System.Drawing.Color)
        'will set the foreground colour to a particular column only
        '
10:     On Error GoTo ErrorHandler
20:     objFieldListItem.UseItemStyleForSubItems = False
30:     objFieldSubListItem.ForeColor = color1


40:     Exit Sub
ErrorHandler:
50:     Call subGlobalErrorHandler(Err, Erl, "Search.SetSingleCellForeColor", "")

    End Sub

    ''' <summary>
    ''' Setting the item's BackColor colours the whole row when the row still uses item style. The
    ''' loop also paints each sub-item, so the row stays one colour even after a single-cell call
    ''' has switched item style off. A row with only one cell is covered by the item colour alone.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As System.Windows.Forms.ListViewItem, ByVal color1 As System.Drawing.Color)
10:     On Error GoTo ErrorHandler

20:     Dim SubItem As ListViewItem.ListViewSubItem = Nothing
30:     objFieldListItem.BackColor = color1
        'I think the back colour of the items should be allways the same for all colomns
        'Several times we called this function only the color1 was defined.
        ' In some other situations the Background colour of the all line was lomg columns all have the same color 

40:     Dim subCount As Integer = 0

        'messing with the formulas colours in listview
50:     If objFieldListItem.SubItems.Count > 1 Then
            'Back Colours
60:         For Each SubItem In objFieldListItem.SubItems
150:            SubItem.BackColor = color1
170:
            Next
180:
        End If

190:    SubItem = Nothing

200:    Exit Sub
ErrorHandler:
210:    Call subGlobalErrorHandler(Err, Erl, "Search.SetBackColor", "")
    End Sub

    ''' <summary>
    ''' Cells are coloured in a repeating cycle of four by column index. For example, with six
    ''' cells, indexes 0 and 4 get color1, 1 and 5 get color2, 2 gets color3 and 3 gets color4. A
    ''' row with only one cell gets no colours, although item style is still switched off.
    ''' </summary>
    Private Sub SetBackColor(ByRef objFieldListItem As System.Windows.Forms.ListViewItem, _
                            ByVal color1 As System.Drawing.Color, _
                            ByVal color2 As System.Drawing.Color, _
                            ByVal color3 As System.Drawing.Color, _
                            ByVal color4 As System.Drawing.Color)
10:     On Error GoTo ErrorHandler

20:     Dim SubItem As ListViewItem.ListViewSubItem = Nothing

30:     Dim subCount As Integer = 0
40:     objFieldListItem.UseItemStyleForSubItems = False
        'messing with the formulas colours in listview
50:     If objFieldListItem.SubItems.Count > 1 Then
60:         subCount = objFieldListItem.SubItems.Count
            Dim i As Integer

            'Back Colours
70:         For i = 0 To subCount - 1 Step 4
80:             SubItem = objFieldListItem.SubItems(i)
90:             SubItem.BackColor = color1
100:
            Next

110:        For i = 1 To subCount - 1 Step 4
120:            SubItem = objFieldListItem.SubItems(i)
130:            SubItem.BackColor = color2
140:
            Next

150:        If subCount >= 3 Then
160:            For i = 2 To subCount - 1 Step 4
170:                SubItem = objFieldListItem.SubItems(i)
180:                SubItem.BackColor = color3
190:
                Next

200:            If subCount >= 4 Then
210:                For i = 3 To subCount - 1 Step 4
220:                    SubItem = objFieldListItem.SubItems(i)
230:                    SubItem.BackColor = color4
240:
                    Next
250:
                End If
260:
            End If    'end if subCount
270:
        End If    'end SubItem.Count>0

280:    SubItem = Nothing

290:    Exit Sub
ErrorHandler:
300:    Call subGlobalErrorHandler(Err, Erl, "Search.SetBackColor2", "")
    End Sub

    ''' <summary>
    ''' Hiding rather than closing keeps the form instance and its current results.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Hide()
    End Sub

    Private Sub cmdChooseFieldsReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdChooseFieldsReport.Click
        ChooseFields()

    End Sub

    ''' <summary>
    ''' Opens the cmsExportReport menu from the report's export button.
    ''' </summary>
    Private Sub cmdExportToFileReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExportToFileReport.Click
        ShowPopUpMenuButton(cmsExportReport, cmdExportToFileReport)
    End Sub

    ''' <summary>
    ''' What gets printed depends on the selected tab: 0 and 1 print from the HTML editor, 2 prints
    ''' from the browser, and 3 prints the spreadsheet. Any other tab index prints nothing.
    ''' </summary>
    Private Sub cmdPrintReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrintReport.Click
10:     On Error GoTo ErrorHandeler

20:     Select Case tabMain.SelectedIndex
            Case 0, 1
30:             wwwReportEditor.PrintDocument()
40:
            ' Resume Next is enabled only around ShowPrintDialog so that a failure can be detected
            ' through Err.Number. The handler is restored before the editor fallback, so a failure
            ' there still reaches subGlobalErrorHandler.
            Case 2
                ' a browser that cannot print (Mono's: not implemented): the editor, which holds the same report, prints it
45:             On Error Resume Next
50:             webBrowser.ShowPrintDialog()
51:             If Err.Number <> 0 Then
52:                 Err.Clear()
53:                 On Error GoTo ErrorHandeler
54:                 wwwReportEditor.PrintDocument()
                End If
55:             On Error GoTo ErrorHandeler
60:
            ' The print dialog flag is set on the active sheet, while PrintSheet is given sheet
            ' index 0.
            Case 3
70:             fps.ActiveSheet.PrintInfo.ShowPrintDialog = True
80:             fps.PrintSheet(0)
90:
        End Select

100:    Exit Sub
ErrorHandeler:
110:    Call subGlobalErrorHandler(Err, Erl, "Search.Print_Click", "")
    End Sub

    ''' <summary>
    ''' Any error raised while the form closes is reported through subGlobalErrorHandler instead of
    ''' propagating.
    ''' </summary>
    Private Sub cmdExitReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExitReport.Click
        On Error GoTo ErrorHandeler

        Me.Close()

90:     Exit Sub
ErrorHandeler:
100:    Call subGlobalErrorHandler(Err, Erl, "Search.cmdExitReport_Click", "")
    End Sub


    ''' <summary>
    ''' The edit menu appears only on a right click and never in SummaryReport mode. Its position is
    ''' e.Location, which is relative to the listview passed as sender.
    ''' </summary>
    Private Sub lvResult_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvResult.MouseClick
        'Pops up a menu that allows the user to assign items

10:     On Error Resume Next


20:     If SearchMode <> enSearchMode.SummaryReport Then
30:         If e.Button = MouseButtons.Right Then  ' If its the right button
                'Make the listview's context menu appear.
40:             cmsEdit.Show(CType(sender, Control), e.Location)
50:
            End If
60:
        End If

70:     Err.Clear()
    End Sub

    ''' <summary>
    ''' These menu items send the same format constants as the Export... items above, so both menus
    ''' produce identical files through ExportToFile.
    ''' </summary>
    Private Sub AsAdobePDFToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsAdobePDFToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatPDF)
    End Sub

    Private Sub AsXPSDocumentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsXPSDocumentToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatXPS)
    End Sub

    Private Sub AsWord972003DocumentdocToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsWord972003DocumentdocToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocument)
    End Sub

    Private Sub AsWord20072016DocumentdocxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsWord20072016DocumentdocxToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatDocumentDefault)
    End Sub

    Private Sub AsRichTextrtfToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsRichTextrtfToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatRTF)
    End Sub

    Private Sub AsOpenOfficeDocumentodtToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsOpenOfficeDocumentodtToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatOpenDocumentText)
    End Sub

    Private Sub AsWebpagehtmToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsWebpagehtmToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatFilteredHTML)
    End Sub

    Private Sub AsArchivedWebpagemhtToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AsArchivedWebpagemhtToolStripMenuItem.Click
        ExportToFile(typExportToFile.wdFormatMHT)
    End Sub

End Class
