' Prepares the search window before it is used: it loads the saved search UI settings for the
' current SearchMode, localizes every caption, tooltip and icon, fills the filter combo boxes from
' team settings, and then restores the saved selections, window size and default dates. The layout
' depends on SearchMode. Dashboard nests tSearchLayout inside tlpDashboard and may start
' timerRefresh. AddToTicket swaps the toolbar for tlpAddToTicket and allows only single selection.
' SummaryReport moves lvResult onto the list tab of tabMain. objUISettings is created here and
' read later in the same routine, so it must be loaded before any restore step. blnFullyLoaded is
' set to True only when the routine reaches its end.
#Region "Imports"

Imports System.Web
Imports PeldeNor.IssueTrackerHelper
Imports XnetMail = AMTWebEditNET.HTMLEditorControl.Mime

#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Functions"

#Region "Tortoise"

    ''' <summary>
    ''' Error handling changes as the routine runs. Errors before the custom-field step jump to L0
    ''' and abort the routine. The custom-field default is guarded by Resume Next, and GoTo L0 is
    ''' restored afterwards for the frame moves. From the saved-index restore onward, Resume Next
    ''' stays active to the end. So a bad saved index, window size or timer value is skipped
    ''' silently while the rest of the setup still runs. The filter frames are passed FrameKeyword's
    ''' Left and Top, and panelFilterDateOn is passed panelFilterDateBetween's position, so they
    ''' share one slot; all are then hidden. A saved minimized state opens as Normal without
    ''' applying the saved size. The start date defaults to seven days before now.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo L0

20:     objUISettings = New cUISettings
30:     objUISettings.ReadSearchUIValues(Me.SearchMode)

40:
50:     On Error GoTo L0

60:     If Me.SearchMode = enSearchMode.Dashboard Then
70:         Me.tlpDashboard.Dock = DockStyle.Fill
80:         Me.tlpDashboard.Controls.Add(Me.tSearchLayout, 0, 1)
90:         Me.tlpDashboard.Visible = True
100:    Else
110:        Me.tlpDashboard.Dock = DockStyle.None
120:        Me.tlpDashboard.Controls.Remove(Me.tSearchLayout)
130:        Me.tSearchLayout.Left = 0
140:        Me.tSearchLayout.Top = 0
150:        Me.tlpDashboard.Visible = False
160:    End If

170:    Me.tSearchLayout.Dock = DockStyle.Fill

180:    Me.Text = LANG_TICKET_DASHBOARD

190:    Me.lblCaseType.Text = LANG_SHAREPOINT_LIST
200:    Me.lblSearchBy.Text = LANG_SEARCH_BY
210:    Me.cmdSearch.Text = LANG_SHOW
220:    Me.cmdReset.Text = LANG_RESET
230:    Me.FrameKeyword.Text = LANG_FILTER_BY

240:    Me.cmdReply.Text = LANG_REPLY
250:    Me.cmdReplyWithAKB.Text = LANG_REPLY_WITH_A_KB
260:    Me.cmdForward.Text = LANG_FORWARD
270:    Me.cmdEdit.Text = LANG_EDIT
280:    Me.cmdResolved.Text = LANG_MARK_RESOLVED
290:    Me.cmdReopen.Text = LANG_REOPEN
300:    Me.cmdDelete.Text = LANG_DELETE
310:    Me.cmdDelete.ToolTipText = LANG_DELETE_SELECTED_ITEMS
320:    Me.cmdOpenInBrowser.Text = LANG_OPEN_IN_BROWSER
330:    Me.cmdOpenInBrowser.ToolTipText = LANG_OPEN_IN_BROWSER
340:    Me.cmdPrint.ToolTipText = LANG_PRINT_SELECTED_ITEMS

350:    Me.cmdReplyM.Text = LANG_REPLY
360:    Me.cmdReplyWithAKBM.Text = LANG_REPLY_WITH_A_KB
370:    Me.cmdForwardM.Text = LANG_FORWARD
380:    Me.cmdEditM.Text = LANG_EDIT
390:    Me.cmdResolvedM.Text = LANG_MARK_RESOLVED
400:    Me.cmdReopenM.Text = LANG_REOPEN
410:    Me.cmdDeleteM.Text = LANG_DELETE
420:    Me.cmdDeleteM.ToolTipText = LANG_DELETE_SELECTED_ITEMS
430:    Me.cmdOpenInBrowserM.Text = LANG_OPEN_IN_BROWSER
440:    Me.cmdOpenInBrowserM.ToolTipText = LANG_OPEN_IN_BROWSER
450:    Me.cmdPrintM.ToolTipText = LANG_PRINT_SELECTED_ITEMS
460:    Me.cmdPrintM.Text = LANG_PRINT
470:    Me.cmdExportM.Text = LANG_EXPORT_TO

480:    Me.lblSelectTimePeriod.Text = LANG_TIME_PERIOD
490:    Me.lblSpecifyReportType.Text = LANG_TICKET_TYPE
500:    Me.lblSearchBy.Text = LANG_SEARCH_BY
510:    Me.lblGroupBy.Text = LANG_GROUP_BY
520:    Me.lblOn.Text = LANG_ON
530:    Me.lblScope.Text = LANG_SCOPE
540:    Me.optScopeAllTickets.Text = LANG_ALL_TICKETS
550:    Me.optScopeMyTickets.Text = LANG_MY_TICKETS

560:    Me.lblImportance.Text = LANG_IMPORTANCE
570:    Me.lblCompany.Text = LANG_COMPANY
580:    Me.lblServiceLevel.Text = LANG_SERVICE_LEVEL
590:    Me.lblName.Text = LANG_NAME
600:    Me.lblStatus.Text = LANG_STATUS

610:    Me.tsColorDueTimeLapse.Text = LANG_DUE_TIME_LAPSE
620:    Me.tsColorRejected.Text = LANG_REJECTED
630:    Me.tsColorResolved.Text = LANG_RESOLVED
640:    Me.tsColorResponseTimeLapse.Text = LANG_RESPONSE_TIME_LAPSE
650:    Me.tsColorSLABreachDueTime.Text = LANG_SLA_BREACH_DUE_TIME
660:    Me.tsColorSLABreachResponseTime.Text = LANG_SLA_BREACH_RESPONSE_TIME
670:    Me.tsWarning.Text = ""

680:    Me.tsOngoing.Text = Replace(LANG_ONGOING, "...", "")

690:    Me.cmdChooseFieldsReport.Text = LANG_FIELDS
700:    Me.cmdExportToFileReport.Text = LANG_EXPORT_TO_FILE
710:    Me.cmdPrintReport.Text = LANG_PRINT
720:    Me.cmdExitReport.Text = LANG_EXIT

730:    Me.cmdChooseFieldsAddToTicket.Text = LANG_FIELDS

740:    Me.cmdConfirm.Text = LANG_CONFIRM
750:    Me.cmdCancel.Text = LANG_CANCEL

760:    Me.tbList.Text = LANG_LIST
770:    Me.tbHTML.Text = "HTML"
780:    Me.tbHTMLEditable.Text = LANG_HTML_EDITABLE
790:    Me.tbGrid.Text = LANG_GRID

800:    Me.cmdExport.Text = Replace(LANG_EXPORT_TO, "…", "") & " PDF"
810:    Me.ExportAsWebPageHTMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Webpage (HTML)"
820:    Me.ExportAsPlainTextTXTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Plain Text (TXT)"
830:    Me.ExportAsXMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " XML"
840:    Me.ExportAsExcelSheetXLSToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Excel 97-2003 (XLS)"
850:    Me.ExportAsExcel20072013XLSXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Excel 2007-2021 (XLSX)"
860:    Me.ExportAsXPSDocumentToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " XPS"
870:    Me.ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Archived Webpage (MHT)"
880:    Me.ExportAsWordDocument972003DOCToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Word 97-2003 (DOC)"
890:    Me.ExportAsWordDocument20072010DOCXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Word 2007-2021 (DOCX)"
900:    Me.ExportAsRichTextRTFToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " RTF"
910:    Me.ExportAsOpenOfficeDocumentODTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " OpenOffice ODT"

920:    Me.cmsEdit.ImageList = Me.ilSearch
930:    Me.cmdReplyM.ImageKey = "reply"
940:    Me.cmdReplyWithAKBM.ImageKey = "replyWithKb"
950:    Me.cmdForwardM.ImageKey = "forward"
960:    Me.cmdEditM.ImageKey = "edit"
970:    Me.cmdResolvedM.ImageKey = "resolved"
980:    Me.cmdReopenM.ImageKey = "reopen"
990:    Me.cmdRejectM.ImageKey = "rejected"
1000:   Me.cmdDeleteM.ImageKey = "delete"
1010:   Me.cmdOpenInBrowserM.ImageKey = "openweb"
1020:   Me.cmdPrintM.ImageKey = "print"
1030:   Me.cmdExportM.ImageKey = "export"

1040:   Me.tb.ImageList = Me.ilSearch
1050:   Me.cmdReply.ImageKey = "reply"
1060:   Me.cmdReplyWithAKB.ImageKey = "replyWithKb"
1070:   Me.cmdForward.ImageKey = "forward"
1080:   Me.cmdEdit.ImageKey = "edit"
1090:   Me.cmdResolved.ImageKey = "resolved"
1100:   Me.cmdReopen.ImageKey = "reopen"
1110:   Me.cmdReject.ImageKey = "rejected"
1120:   Me.cmdDelete.ImageKey = "delete"
1130:   Me.cmdOpenInBrowser.ImageKey = "openweb"
1140:   Me.cmdPrint.ImageKey = "print"
1150:   Me.cmdExport.ImageKey = "pdf"

        '----------------------Put custom field in reports------------------------------
1160:   Me.FrameCustomFields.Text = LANG_FILTER_BY
1170:   Me.lblField.Text = LANG_FIELD_NAME
1180:   Me.lblValue.Text = LANG_VALUE

1190:   Me.frameTechnicians.Text = LANG_FILTER_BY
1200:   Me.lblName.Text = LANG_NAME

1210:   Me.FrameProblem.Text = LANG_FILTER_BY
1220:   Me.FrameServiceLevel.Text = LANG_FILTER_BY
1230:   Me.FrameCompany.Text = LANG_FILTER_BY
1240:   Me.FrameImportance.Text = LANG_FILTER_BY
1250:   Me.lblCategory.Text = LANG_CATEGORY
1260:   Me.lblType.Text = LANG_TYPE
1270:   Me.FrameStatus.Text = LANG_FILTER_BY
1280:   Me.lblStatus.Text = LANG_STATUS
1290:   Me.frameTimeSpent.Text = LANG_FILTER_BY

1300:   Me.lblFrom.Text = LANG_FROM
1310:   Me.lblTo.Text = LANG_TO

1320:   Me.cmdColumns.Text = LANG_FIELDS

1330:   Dim objCfg As cConfiguredList
        ' Items are added to each combo in a fixed order, and the restore step later selects them
        ' by the saved positions in objUISettings, so reordering or inserting items changes what a
        ' saved index means. The counts are 17 report types, 11 time periods, 10 search fields (0
        ' is none), 8 group-by choices and 5 operators. For example, a saved time-period index of
        ' 9 selects the date-range entry. A saved index of 11 is out of range, so the error is
        ' ignored and cboTimePeriod keeps no selection, while cboOperators keeps "=" because it
        ' was preset to index 0. For the list combo, the saved list name is applied only if it is
        ' a key of DicList. If no lists are configured, the combo, Show and Reset are disabled and
        ' the warning text is set.
        Dim lngSearchByIndex As Integer = 0
1340:   Dim strKey As String = ""
1350:   Me.ResetToolbar()

1360:   Dim blnListWithNoName As Boolean = False

1370:   With Me.cmbSharePointListsWIN7

1380:       If PeldeNor.IssueTrackerHelper.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1390:           For Each objCfg In PeldeNor.IssueTrackerHelper.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values()
1400:               blnListWithNoName = False
1410:               strKey = GetKeyFromConfiguredListObject(objCfg)
1420:               .Items.Add(strKey)
1430:           Next
1440:       End If

1450:       .MaxDropDownItems = 20

1460:       If PeldeNor.IssueTrackerHelper.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1470:           .SelectedIndex = 0
1480:           If objUISettings.Search_SharePointList <> "" Then
1490:               If PeldeNor.IssueTrackerHelper.mVariables.objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(objUISettings.Search_SharePointList) Then
1500:                   .Text = objUISettings.Search_SharePointList
1510:               End If
1520:           End If
1530:       Else
1540:           .Enabled = False
1550:           Me.cmdSearch.Enabled = False
1560:           Me.cmdReset.Enabled = False
1570:           Me.tsWarning.Text = LANG_NO_CONFIGURED_LISTS
1580:       End If

1590:       Me.cmbSharePointLists.Visible = False
1600:       .Visible = True

1610:   End With

1620:   With Me.cmbReportType
1630:       .Items.Add(LANG_ANY)
1640:       .Items.Add(LANG_TICKETS_RAISED)
1650:       .Items.Add(LANG_TICKETS_RESOLVED)
1660:       .Items.Add(LANG_TICKETS_ONGOING)
1670:       .Items.Add(LANG_TICKETS_WORKED)
1680:       .Items.Add(LANG_TICKETS_DUE)
1690:       .Items.Add(LANG_TICKETS_RESPONSE)
1700:       .Items.Add(LANG_TICKETS_REJECTED)
1710:       .Items.Add(LANG_TICKETS_UNASSIGNED)
1720:       .Items.Add(LANG_TICKETS_LAPSED_DUE_TIME)
1730:       .Items.Add(LANG_TICKETS_LAPSED_RESPONSE_TIME)
1740:       .Items.Add(LANG_TICKETS_SLA_BREACH_DUE_DATE)
1750:       .Items.Add(LANG_TICKETS_SLA_BREACH_RESPONSE_DATE)
1760:       .Items.Add(LANG_TICKETS_WITH_NO_DUE_DATE)
1770:       .Items.Add(LANG_TICKETS_WITH_NO_RESPONSE_DATE)
1780:       .Items.Add(LANG_TICKETS_WITH_NO_SLA)
1790:       .Items.Add(LANG_TICKETS_WITH_NO_CALLER)
1800:   End With

1810:   With Me.cboTimePeriod
1820:       .Items.Add(LANG_ANY)
1830:       .Items.Add(LANG_TODAY)
1840:       .Items.Add(LANG_YESTERDAY)
1850:       .Items.Add(LANG_THIS_WEEK)
1860:       .Items.Add(LANG_LAST_WEEK)
1870:       .Items.Add(LANG_THIS_MONTH)
1880:       .Items.Add(LANG_LAST_MONTH)
1890:       .Items.Add(LANG_THIS_YEAR)
1900:       .Items.Add(LANG_LAST_YEAR)
1910:       .Items.Add(LANG_DATE_RANGE)
1920:       .Items.Add(LANG_ON)
1930:   End With

1940:   With Me.cmbSearchFields
1950:       .Items.Add(LANG_NONE)
1960:       .Items.Add(LANG_KEYWORDS)
1970:       .Items.Add(LANG_PROBLEM)
1980:       .Items.Add(LANG_TECHNICIAN)
1990:       .Items.Add(LANG_STATUS)
2000:       .Items.Add(LANG_SERVICE_LEVEL)
2010:       .Items.Add(LANG_COMPANY)
2020:       .Items.Add(LANG_IMPORTANCE)
2030:       .Items.Add(LANG_TIME_SPENT)
2040:       .Items.Add(LANG_CUSTOM_LISTS)
2060:   End With

2070:   With Me.cmbGroupBy
2080:       .Items.Add(LANG_NONE)
2100:       .Items.Add(LANG_ASSIGN_TO)
2110:       .Items.Add(LANG_STATUS)
2120:       .Items.Add(LANG_PROBLEM_CATEGORY)
2130:       .Items.Add(LANG_PROBLEM_TYPE)
2140:       .Items.Add(LANG_SERVICE_LEVEL)
2150:       .Items.Add(LANG_CALLER)
2160:       .Items.Add(LANG_COMPANY)
2170:   End With

2180:   Me.subsetupListViewColumns()

2190:   With Me.cboOperators
2200:       .Items.Add("=")
2210:       .Items.Add(">")
2220:       .Items.Add("<")
2230:       .Items.Add(">=")
2240:       .Items.Add("<=")
2250:       .SelectedIndex = 0
2260:   End With

2270:   objTeamSettings.dicTechnicians.PopulateComboList(Me.cmbTechnicians, True)
2280:   subAddToComboOrList(Me.cmbCategory, objTeamSettings.dicProblemCategories.dicList, True)

2290:   If Me.cmbCategory.Items.Count > 0 Then
2300:       Me.cmbCategory.Text = CType(Me.cmbCategory.Items(0), String)
2310:       If objTeamSettings.problemCategoryTypes.ContainsKey(Trim(Me.cmbCategory.Text)) Then
2320:           subAddToComboOrList(Me.cmbType, objTeamSettings.problemCategoryTypes.Item(Trim(Me.cmbCategory.Text)).dicList, True)
2330:       End If
2340:   End If

2350:   subAddToComboOrList(Me.cmbStatus, objTeamSettings.dicProblemStatuses.dicList, True)
2360:   subAddToComboOrList(Me.cmbSLA, objTeamSettings.SLAs.dicList, True)
2370:   objTeamSettings.dicCompanies.ToComboBox(Me.cmbCompany, True)

2380:   Me.cmbImportance.Items.Clear()
2390:   With Me.cmbImportance.Items
2400:       .Add("Low")
2410:       .Add("Normal")
2420:       .Add("High")
2430:   End With

2440:   objTeamSettings.objCustomLists.ToComboBox(Me.cboCustomFieldNames, False)
2450:   If Me.cboCustomFieldNames.Items.Count > 0 Then
2460:       On Error Resume Next
2470:       Me.cboCustomFieldNames.Text = CType(Me.cboCustomFieldNames.Items(0), String)
2480:       Err.Clear()
2490:   End If

        'Move controls

2720:   On Error GoTo L0

2730:   Call MoveControl(Me.FrameProblem, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2740:   Call MoveControl(Me.FrameCustomFields, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2760:   Call MoveControl(Me.FrameStatus, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2770:   Call MoveControl(Me.frameTechnicians, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2780:   Call MoveControl(Me.frameTimeSpent, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2790:   Call MoveControl(Me.panelFilterDateOn, Me.panelFilterDateBetween.Left, Me.panelFilterDateBetween.Top, 0, 0)
2800:   Call MoveControl(Me.FrameServiceLevel, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2810:   Call MoveControl(Me.FrameCompany, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)
2820:   Call MoveControl(Me.FrameImportance, Me.FrameKeyword.Left, Me.FrameKeyword.Top, 0, 0)

2830:   Me.FrameKeyword.Visible = False
2840:   Me.FrameProblem.Visible = False
2850:   Me.FrameServiceLevel.Visible = False
2860:   Me.FrameCompany.Visible = False
2870:   Me.FrameImportance.Visible = False
2880:   Me.FrameCustomFields.Visible = False
2900:   Me.FrameStatus.Visible = False
2910:   Me.frameTimeSpent.Visible = False
2920:   Me.frameTechnicians.Visible = False

2930:   On Error Resume Next
2940:   Me.cmbSearchFields.SelectedIndex = objUISettings.Search_SearchByIndex
2950:   Me.cboOperators.SelectedIndex = objUISettings.Search_TimeSpentOperatorIndex
2960:   Me.cboTimePeriod.SelectedIndex = objUISettings.Search_TimePeriodIndex
2970:   Me.cmbReportType.SelectedIndex = objUISettings.Search_TicketsTypeIndex
2980:   Me.cmbGroupBy.SelectedIndex = objUISettings.Search_GroupByIndex

2990:   If objUISettings.Search_Scope = 0 Then
3000:       Me.optScopeAllTickets.Checked = True
3010:   Else
3020:       Me.optScopeMyTickets.Checked = True
3030:   End If

3040:   Me.WindowState = objUISettings.Search_WindowState
3050:   If Me.WindowState = FormWindowState.Minimized Then
3060:       Me.WindowState = FormWindowState.Normal
3070:   Else
3080:       Me.Width = objUISettings.Search_Width
3090:       Me.Height = objUISettings.Search_Height
3100:   End If

3110:   Me.dtStart.Value = DateAdd(DateInterval.Day, -7, Now)
3120:   Me.dtEnd.Value = Now
3130:   Me.dtOn.Value = Now

3140:   If Me.SearchMode = enSearchMode.AddToTicket Then
3150:       Me.tSearchLayout.Controls.Remove(Me.tb)
3160:       Me.tb.Visible = False
3170:       Me.tSearchLayout.Controls.Add(Me.tlpAddToTicket, 0, 1)
3180:       Me.tlpAddToTicket.Visible = True
3190:       Me.tlpAddToTicket.Dock = DockStyle.Fill
3200:       Me.lvResult.MultiSelect = False

3210:       Me.Text = LANG_ADD_EMAILS_TO_TICKET

3220:   ElseIf Me.SearchMode = enSearchMode.SummaryReport Then

3230:       Me.tSearchLayout.Controls.Remove(Me.tb)
3240:       Me.tb.Visible = False

3250:       Me.tSearchLayout.Controls.Add(Me.tlpSummaryReportToolbar, 0, 1)
3260:       Me.tlpSummaryReportToolbar.Visible = True
3270:       Me.tlpSummaryReportToolbar.Dock = DockStyle.Fill

3280:       Me.lvResult.Visible = False
3290:       Me.tSearchLayout.Controls.Remove(Me.lvResult)

3300:       Me.tabMain.TabPages("tbList").Controls.Add(Me.lvResult)
3310:       Me.lvResult.Visible = True
3320:       Me.lvResult.Dock = DockStyle.Fill

3330:       Me.tSearchLayout.Controls.Add(Me.tabMain, 0, 2)
3340:       Me.tabMain.Dock = DockStyle.Fill
3350:       Me.tabMain.Visible = True

3360:       Me.Text = LANG_SUMMARY_REPORTS

3370:   ElseIf Me.SearchMode = enSearchMode.Dashboard Then

3380:       'reset timer according to the configured refresh duration
3390:       Dim intDuration As Integer = GetRefreshDashboardDuration()

3400:       If intDuration > 0 Then
3410:           Me.timerRefresh.Interval = intDuration
3420:           Me.timerRefresh.Enabled = True
3430:       Else
3440:           Me.timerRefresh.Enabled = False
3450:       End If
3460:   End If

3470:   Me.TopMost = False

3480:   Err.Clear()
3490:   Me.blnFullyLoaded = True

3500:   Exit Sub
' Common error exit, reached only while On Error GoTo L0 is active, meaning errors before the
' custom-field step or during the frame moves. Erl() reports the last numbered line executed,
' which is why the statements carry line numbers, and "Search.SetCaptions" tags where the error
' came from. Because the jump skips the end of the routine, blnFullyLoaded stays False after such
' an error.
L0:
3510:   modErrorHandling.subGlobalErrorHandler(Err, Erl(), "Search.SetCaptions", "")
    End Sub

#End Region

#End Region

End Class
