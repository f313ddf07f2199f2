' Builds and restores a search/report window for timesheets, then saves its layout and filter
' choices when the window closes. On Load, subSetCaptions creates objUISettings, reads the stored
' values for the current SearchMode and uses them to reselect combo entries, scope, sheet type and
' window size. It also rearranges the layout for summary-report mode and hides editing commands in
' plain search mode. On FormClosing, SaveUISettings writes the current selections back into that
' same objUISettings object and saves it under the same SearchMode. Saving therefore relies on the
' object that loading created.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every combo in a fixed order before restoring saved selections, because the stored
    ''' values are list positions, not text. For example, a saved Report_TimePeriodIndex of 4
    ''' selects the fifth entry added to cboTimePeriod (LANG_THIS_WEEK), so adding or reordering
    ''' items shifts what old settings select. The restore runs under On Error Resume Next, so an
    ''' out-of-range stored index is skipped and leaves that combo unselected. In non-admin mode,
    ''' the scope is locked to the user's own sheets unless access control and view-all reports are
    ''' both enabled and the current member has AdminAccess.
    ''' </summary>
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
                ' In the locked non-admin case, the Reported-by list is replaced by the current
                ' user's name alone, so no other member can be picked. Errors from this
                ' replacement are ignored and cleared rather than sent to the handler.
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


        ' Turns the normal handler back on after the Resume Next region. From here on, a failure
        ' in the sheet type, window sizing, date or layout steps jumps to ErrorHandler and skips
        ' the rest of the setup. A minimized saved state comes back as Normal without applying the
        ' stored size. Any other state also applies the saved width and height. The date pickers
        ' start as a one-week range ending now. Summary-report mode moves tb out and lvResult into
        ' the tbList tab, and adds tabMain to row 2.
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


' Reports the error through subGlobalErrorHandler together with Erl. Erl is the numeric label of
' the failing statement, so the labels in this method must stay on their statements to keep
' reports meaningful.
ErrorHandler:
2040:   Call subGlobalErrorHandler(Err, Erl, "Search.SetCaptions", "")
    End Sub

    ''' <summary>
    ''' Copies the current UI state into objUISettings, which subSetCaptions created. Column widths
    ''' are keyed by each header's Tag, and columns with an empty Tag are not saved. The sort order
    ''' is written only when the sorting header's text starts with "&gt; " or "&lt; ". Otherwise the
    ''' previously stored order stays. Scope is saved only while optScopeAllTickets is enabled:
    ''' outside admin mode it is always stored as 1 (own sheets), and in admin mode it follows the
    ''' checked option, with 0 meaning all. A minimized window state is not stored. Width and height
    ''' are stored only in the Normal state, so a maximized close keeps the last normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo ErrorHandler

20:     With objUISettings
30:         Dim cws As New cColumnsWidths

            'loop through columns and add width info for each
60:         For Each colHeader As ColumnHeader In lvResult.Columns
70:             Dim cw As New cColumnWidth
80:             cw.ColumnName = colHeader.Tag
90:             cw.ColumnWidth = colHeader.Width
100:            cw.DisplayIndex = colHeader.DisplayIndex
110:            If Not cw.ColumnName = "" Then
120:                cws.DicList.Add(cw.ColumnName, cw)
130:            End If
140:        Next

150:        .Report_ColumnsWidths = cws.ToText
160:        .Report_TimePeriodIndex = cboTimePeriod.SelectedIndex
170:        .Report_DateTypeIndex = cmbReportType.SelectedIndex
180:        .Report_SearchByIndex = cmbSearchFields.SelectedIndex

190:        If Not m_SortingColumn Is Nothing Then
200:            .Report_SortingColumnName = m_SortingColumn.Name
210:            If m_SortingColumn.Text.StartsWith("> ") Then
220:                .Report_SortingColumnOrder = "> "
230:            ElseIf m_SortingColumn.Text.StartsWith("< ") Then
240:                .Report_SortingColumnOrder = "< "
250:            End If
260:        End If

270:        objUISettings.Report_GroupByIndex = cmbGroupBy.SelectedIndex
280:        If optScopeAllTickets.Enabled = True Then
290:            If IsAdminMode = False Then
300:                objUISettings.Report_TimeSheetScope = 1
310:            Else
320:                If optScopeAllTickets.Checked = True Then
330:                    objUISettings.Report_TimeSheetScope = 0
340:                Else
350:                    objUISettings.Report_TimeSheetScope = 1
360:                End If
370:            End If
380:        End If

390:        If optAppointments.Checked = True Then
400:            objUISettings.Report_TimeSheetType = 0 'Appointment
410:        Else
420:            objUISettings.Report_TimeSheetType = 1
430:        End If

440:        If Not WindowState = FormWindowState.Minimized Then
450:            .Report_WindowState = WindowState
460:        End If

470:        If WindowState = FormWindowState.Normal Then
480:            .Report_Width = Me.Width
490:            .Report_Height = Me.Height
500:        End If

510:    End With

        ' Persists the values under the same SearchMode that subSetCaptions passed to
        ' ReadReportUIValues, so the next load of this mode reads back what was stored here.
        objUISettings.SaveReportUIValues(SearchMode)

520:    Exit Sub

' Any failure before the save call lands here, so the save is skipped and none of that close's
' settings are persisted.
ErrorHandler:
530:    Call subGlobalErrorHandler(Err, Erl, "Search.SaveUISettings", "")
    End Sub

    ''' <summary>
    ''' Runs on every close, whatever the reason, so the last layout and filter choices are always
    ''' attempted to be saved.
    ''' </summary>
    Private Sub frmSearch_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'save UI settings
        SaveUISettings()

    End Sub

    Private Sub frmSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' subSetCaptions must run before the form can close cleanly, because SaveUISettings uses
        ' the objUISettings instance created there. TopMost is also set to False again at the end
        ' of subSetCaptions.
        TopMost = False
        subSetCaptions()
    End Sub

End Class
