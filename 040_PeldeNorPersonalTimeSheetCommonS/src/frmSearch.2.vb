' Sets up the search form when it loads and saves its state when it closes, with settings kept
' separately for each SearchMode. subSetCaptions creates objUISettings and reads the stored values
' for the current SearchMode. It then fills the filter combos, stacks the hidden filter frames at
' FrameKeyword's position, restores the saved selections, window state and timesheet type, and
' lays out the toolbar for the mode. SaveUISettings writes the same values back into that shared
' objUISettings and saves them under the same SearchMode, so it depends on Load having run first.
' Both routines send errors to subGlobalErrorHandler, which receives Erl() taken from the numeric
' line labels.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Combo items are added in a fixed order because the stored Report_*Index values are plain
    ''' positions. Restoring those indexes runs under On Error Resume Next, so an out-of-range saved
    ''' index leaves that combo unselected instead of aborting setup. The project combo selects its
    ''' first entry, and activities load only when AllTasksProjects has a key for that trimmed
    ''' project name. If the saved WindowState is Minimized, the form opens Normal and the stored
    ''' width and height are not applied.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo hell
20:     objUISettings = New cUISettings
30:     objUISettings.ReadReportUIValues(SearchMode)

40:     Me.tSearchLayout.Dock = DockStyle.Fill
50:     Me.cmsEdit.ImageList = ilSearch
60:     Me.cmdInfo2.ImageKey = "info"
70:     Me.cmdEdit2.ImageKey = "edit"
80:     Me.cmdPrint2.ImageKey = "print"
90:     Me.cmdDelete2.ImageKey = "delete"
120:    Me.cmdExport2.ImageKey = "pdf"

130:    Me.tb.ImageList = ilSearch
140:    Me.cmdInfo.ImageKey = "info"
150:    Me.cmdEdit.ImageKey = "edit"
160:    Me.cmdDelete.ImageKey = "delete"
190:    Me.cmdPrint.ImageKey = "print"
200:    Me.cmdExport.ImageKey = "pdf"
210:
220:
230:    ResetToolbar()

240:    cmbReportType.Items.Clear()
250:    cboTimePeriod.Items.Clear()
260:    cmbSearchFields.Items.Clear()

270:    cmbGroupBy.Items.Clear()
290:    cmbProject.Items.Clear()
300:    cmbActivity.Items.Clear()
310:    cboCustomFieldNames.Items.Clear()

320:    With cmbReportType
330:        .Items.Add(LANG_ANY)
340:        .Items.Add(LANG_TIMESHEETS_STARTING)
350:        .Items.Add(LANG_TIMESHEETS_ENDING)
360:        .Items.Add(LANG_TIMESHEETS_REPORTING)
370:        .Items.Add(LANG_TIMESHEETS_ONGOING)
410:        .Items.Add(LANG_TIMESHEETS_COMPLETED)
420:        .Items.Add(LANG_TIMESHEETS_WITH_EMPTY_PROJECT)
430:        .Items.Add(LANG_TIMESHEETS_WITH_EMPTY_ACTIVITY)
440:
        End With

450:    With cboTimePeriod
460:        .Items.Add(LANG_ANY)
470:        .Items.Add(LANG_TODAY)
480:        .Items.Add(LANG_YESTERDAY)
490:        .Items.Add(LANG_TOMORROW)
500:        .Items.Add(LANG_THIS_WEEK)
510:        .Items.Add(LANG_LAST_WEEK)
520:        .Items.Add(LANG_NEXT_WEEK)
530:        .Items.Add(LANG_THIS_MONTH)
540:        .Items.Add(LANG_LAST_MONTH)
550:        .Items.Add(LANG_NEXT_MONTH)
560:        .Items.Add(LANG_THIS_YEAR)
570:        .Items.Add(LANG_LAST_YEAR)
580:        .Items.Add(LANG_DATE_RANGE)
590:        .Items.Add(LANG_ON)
600:
        End With

610:    With cmbSearchFields
620:        .Items.Add(LANG_NONE)
630:        .Items.Add(LANG_KEYWORDS)
640:        .Items.Add(LANG_PROJECT_ACTIVITY)
650:        .Items.Add(LANG_REPORTED_BY)
660:        .Items.Add(LANG_DURATION)
670:        .Items.Add(LANG_BILLABLE_HOURS)
            ' This entry's position fixes the indexes of the search fields: None is 0 and Billable
            ' hours is 5, so Importance is 6 and Custom lists is 7. Inserting or reordering items
            ' changes what a saved Report_SearchByIndex selects.
            .Items.Add(LANG_IMPORTANCE)
680:        .Items.Add(LANG_CUSTOM_LISTS)
690:
        End With

700:    With cmbGroupBy
710:        .Items.Add(LANG_NONE)
720:        .Items.Add(LANG_PROJECT)
730:        .Items.Add(LANG_ACTIVITY)
750:
        End With

760:    subsetupListViewColumns()

780:    With cboOperators
790:        .Items.Add("=")
800:        .Items.Add(">")
810:        .Items.Add("<")
820:        .Items.Add(">=")
830:        .Items.Add("<=")
840:        .SelectedIndex = 0
850:
        End With

860:    mCommonCodes.subAddToComboOrList(cmbProject, objMySettings.Projects.dicList, True)

870:    If cmbProject.Items.Count > 0 Then
880:        cmbProject.Text = cmbProject.Items.Item(0)

890:        If objMySettings.AllTasksProjects.ContainsKey(Trim(cmbProject.Text)) Then
900:            mCommonCodes.subAddToComboOrList(cmbActivity, objMySettings.AllTasksProjects.Item(Trim(cmbProject.Text)).dicList, True)
910:
            End If
920:
        End If

930:    cmbImportance.Items.Clear()
940:    With cmbImportance.Items
950:        .Add("Low")
960:        .Add("Normal")
970:        .Add("High")
980:
        End With

990:    objMySettings.objCustomLists.ToComboBox(cboCustomFieldNames, False)
1000:   If cboCustomFieldNames.Items.Count > 0 Then
1010:       On Error Resume Next
1020:       cboCustomFieldNames.Text = cboCustomFieldNames.Items.Item(0)
1030:       Err.Clear()
1040:
        End If

1050:   On Error GoTo hell

1060:   MoveControl(Me.FrameProblem, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1070:   MoveControl(FrameCustomFields, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1090:   MoveControl(FrameImportance, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1100:   MoveControl(Me.frameDuration, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1110:   FrameKeyword.Visible = False
1120:   Me.FrameProblem.Visible = False
1130:   Me.FrameImportance.Visible = False
1140:   Me.FrameCustomFields.Visible = False
1160:   Me.frameDuration.Visible = False
1170:   On Error Resume Next

1180:   cmbSearchFields.SelectedIndex = objUISettings.Report_SearchByIndex

1190:   cboTimePeriod.SelectedIndex = objUISettings.Report_TimePeriodIndex
1200:   cmbReportType.SelectedIndex = objUISettings.Report_DateTypeIndex

1210:   cmbGroupBy.SelectedIndex = objUISettings.Report_GroupByIndex

1480:   On Error GoTo hell
1490:   If objUISettings.Report_TimeSheetType = 0 Then
1500:       Me.optAppointments.Checked = True
            ' Report_TimeSheetType 0 selects appointments, and any other value selects tasks. This
            ' matches SaveUISettings, which writes only 0 or 1.
            blnAppointmentMode = True
1510:
        Else
1520:       Me.optTasks.Checked = True
            blnAppointmentMode = False
1530:
        End If

1540:   Me.WindowState = objUISettings.Report_WindowState
1550:   If Me.WindowState = FormWindowState.Minimized Then
1560:       Me.WindowState = FormWindowState.Normal
1570:
        Else
1580:       Me.Width = objUISettings.Report_Width
1590:       Me.Height = objUISettings.Report_Height
1600:
        End If
1610:   Me.dtStart.Value = DateAdd(DateInterval.Day, -7, Now)
1620:   Me.dtEnd.Value = Now
1630:   Me.dtOn.Value = Now

1640:   Select Case SearchMode
            ' In summary mode, row 1 of tSearchLayout gets tlpSummaryReportToolbar in place of tb.
            ' lvResult moves into the tbList tab page, and tabMain fills row 2. The list is hidden
            ' while it is re-parented and then docked to fill the tab.
            Case enSearchMode.SummaryReport

1650:           Me.tSearchLayout.Controls.Remove(Me.tb)
1660:           Me.tb.Visible = False

1670:           Me.tSearchLayout.Controls.Add(Me.tlpSummaryReportToolbar, 0, 1)
1680:           Me.tlpSummaryReportToolbar.Visible = True
1690:           Me.tlpSummaryReportToolbar.Dock = DockStyle.Fill

1700:           Me.lvResult.Visible = False
1710:           Me.tSearchLayout.Controls.Remove(Me.lvResult)
1720:           Me.tabMain.TabPages("tbList").Controls.Add(Me.lvResult)
1730:           Me.lvResult.Visible = True
1740:           Me.lvResult.Dock = DockStyle.Fill

1750:           Me.tSearchLayout.Controls.Add(Me.tabMain, 0, 2)
1760:           Me.tabMain.Dock = DockStyle.Fill
1770:           Me.tabMain.Visible = True
1850:

            ' Detailed mode hides edit and delete, with their separators, on both the toolbar and
            ' the context-menu buttons. Any SearchMode not named in this Select keeps the default
            ' layout.
            Case enSearchMode.Detailed
1910:           Me.cmdEdit.Visible = False
1920:           Me.cmdDelete.Visible = False

1960:           Me.sepEdit.Visible = False

1980:           Me.cmdEdit2.Visible = False
1990:           Me.cmdDelete2.Visible = False
2020:           Me.sepDelete2.Visible = False
2030:
        End Select

2040:   Me.TopMost = False
2050:   Err.Clear()
2060:   Exit Sub
' Errors from any labelled line come here; TopMost = False and Err.Clear are then skipped, which
' is why Load sets TopMost again.
hell:
2070:   subGlobalErrorHandler(Err, Erl(), "Search.SetCaptions", "")
    End Sub

    ''' <summary>
    ''' Column layout is keyed by each header's Tag, and headers with an empty Tag are left out of
    ''' the saved text. The sort direction is written only when the sorting header's text starts
    ''' with "&gt; " or "&lt; ". Otherwise only the column name is updated and the earlier stored
    ''' order stays. A minimized window does not overwrite the saved state, and width and height are
    ''' stored only in Normal state, so a maximized close keeps the last normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo hell
20:     With objUISettings
30:         Dim objColumns As New cColumnsWidths, objWidth As cColumnWidth
40:
50:
60:         For Each hCol As ColumnHeader In lvResult.Columns
70:             objWidth = New cColumnWidth
80:             objWidth.ColumnName = hCol.Tag
90:             objWidth.ColumnWidth = hCol.Width
100:            objWidth.DisplayIndex = hCol.DisplayIndex
110:            If objWidth.ColumnName <> "" Then
120:                objColumns.DicList.Add(objWidth.ColumnName, objWidth)
130:
                End If
140:
            Next

150:        .Report_ColumnsWidths = objColumns.ToText

160:        .Report_TimePeriodIndex = cboTimePeriod.SelectedIndex
170:        .Report_DateTypeIndex = cmbReportType.SelectedIndex
180:        .Report_SearchByIndex = cmbSearchFields.SelectedIndex
190:        If m_SortingColumn Is Nothing = False Then
200:            .Report_SortingColumnName = m_SortingColumn.Name

210:            If m_SortingColumn.Text.StartsWith("> ") Then
220:                .Report_SortingColumnOrder = "> "
230:
                ElseIf m_SortingColumn.Text.StartsWith("< ") Then
240:                .Report_SortingColumnOrder = "< "
250:
                End If
260:
            End If

270:        objUISettings.Report_GroupByIndex = cmbGroupBy.SelectedIndex

390:        If optAppointments.Checked Then
400:            objUISettings.Report_TimeSheetType = 0
410:
            Else
420:            objUISettings.Report_TimeSheetType = 1
430:
            End If

440:        If Me.WindowState <> FormWindowState.Minimized Then
450:            .Report_WindowState = Me.WindowState
460:
            End If
470:        If Me.WindowState = FormWindowState.Normal Then
480:            .Report_Width = Me.Width
490:            .Report_Height = Me.Height
500:
            End If

510:    End With
        ' Saving under the same SearchMode key used by ReadReportUIValues keeps each mode's layout
        ' separate.
        objUISettings.SaveReportUIValues(SearchMode)

520:    Exit Sub
' If an earlier step fails, the jump lands here and SaveReportUIValues is never called, so none of
' the changes made in this run are persisted.
hell:
530:    subGlobalErrorHandler(Err, Erl(), "Search.SaveUISettings", "")
    End Sub

    Private Sub frmSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs whenever FormClosing fires; e.Cancel is not checked, so the settings are saved
        ' even if the close is later cancelled.
        SaveUISettings()
    End Sub

    Private Sub frmSearch_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' subSetCaptions must run before the form can close, because SaveUISettings writes into
        ' the objUISettings instance it creates.
        subSetCaptions()
        ' This repeats the TopMost reset because an error inside subSetCaptions jumps past its own
        ' reset.
        Me.TopMost = False
    End Sub

End Class
