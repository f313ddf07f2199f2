' Prepares the search form before use: it reads the saved search UI settings for the current
' SearchMode, applies localized captions and toolbar icons, fills each filter drop-down from the
' team settings, and then restores the last-used selections, scope, window size and a default date
' range. The SharePoint list picker depends on the OS check, with a multi-select checkbox combo on
' newer Windows and a single-selection combo on Windows 7 or earlier; both disable searching when
' no lists are configured. All filter frames are stacked at the keyword frame's position and
' hidden. SearchMode then decides the layout: add-to-ticket mode swaps the main toolbar for its
' confirm/cancel panel and allows one selected result. Summary-report mode swaps in its own
' toolbar and moves the result list into the list tab of tabMain. Errors go to the global handler,
' except in the stretches running under On Error Resume Next.
Imports PeldeNor.TeamIssueTrackerHelper
Imports CheckComboBoxTest

Partial Public Class frmSearch
    Inherits Form

    ''' <summary>
    ''' Order matters: objUISettings is rebuilt first because the pre-checked SharePoint lists and
    ''' the restored indices read it, and objTeamSettings must be loaded since the lists are filled
    ''' from it. Most combos get Items.Add with no Clear, so a second call on the same form would
    ''' duplicate entries. Category and parent-child field combos start on their first item so the
    ''' dependent combos can be filled. A saved minimized state opens as Normal without the saved
    ''' size; other states also get the saved width and height. Dates start one week back, e.g.
    ''' opened Friday noon, dtStart is the previous Friday noon.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo L0

20:     objUISettings = New cUISettings()
30:     objUISettings.ReadSearchUIValues(SearchMode)

40:     blnWin7 = IsWindows7OrEarlierOS()

50:     Dim obj As cConfiguredList

60:     On Error GoTo L0
70:     tSearchLayout.Dock = DockStyle.Fill

80:     Me.Text = LANG_SEARCH & "/" & LANG_MY_TICKETS
90:     lblCaseType.Text = LANG_SHAREPOINT_LIST
100:    lblSearchBy.Text = LANG_SEARCH_BY
110:    cmdSearch.Text = LANG_SHOW
120:    cmdReset.Text = LANG_RESET
130:    FrameKeyword.Text = LANG_FILTER_BY
140:    cmdReply.Text = LANG_REPLY
150:    cmdReplyWithAKB.Text = LANG_REPLY_WITH_A_KB
160:    cmdForward.Text = LANG_FORWARD
170:    cmdEdit.Text = LANG_EDIT
180:    cmdResolved.Text = LANG_MARK_RESOLVED
190:    cmdReopen.Text = LANG_REOPEN
200:    cmdDelete.Text = LANG_DELETE
210:    cmdDelete.ToolTipText = LANG_DELETE_SELECTED_ITEMS
220:    cmdOpenInBrowser.Text = LANG_OPEN_IN_BROWSER
230:    cmdOpenInBrowser.ToolTipText = LANG_OPEN_IN_BROWSER
240:    cmdPrint.ToolTipText = LANG_PRINT_SELECTED_ITEMS
250:    cmdReplyM.Text = LANG_REPLY
260:    cmdReplyWithAKBM.Text = LANG_REPLY_WITH_A_KB
270:    cmdForwardM.Text = LANG_FORWARD
280:    cmdEditM.Text = LANG_EDIT
290:    cmdResolvedM.Text = LANG_MARK_RESOLVED
300:    cmdReopenM.Text = LANG_REOPEN
310:    cmdDeleteM.Text = LANG_DELETE
320:    cmdDeleteM.ToolTipText = LANG_DELETE_SELECTED_ITEMS
330:    cmdOpenInBrowserM.Text = LANG_OPEN_IN_BROWSER
340:    cmdOpenInBrowserM.ToolTipText = LANG_OPEN_IN_BROWSER
350:    cmdPrintM.ToolTipText = LANG_PRINT_SELECTED_ITEMS


360:    cmdPrintM.Text = LANG_PRINT

370:    cmdExportM.Text = LANG_EXPORT_TO

380:    lblSelectTimePeriod.Text = LANG_TIME_PERIOD
390:    lblSpecifyReportType.Text = LANG_TICKET_TYPE
400:    lblSearchBy.Text = LANG_SEARCH_BY
410:    lblGroupBy.Text = LANG_GROUP_BY
420:    lblOn.Text = LANG_ON
430:    lblScope.Text = LANG_SCOPE
440:    optScopeAllTickets.Text = LANG_ALL_TICKETS
450:    optScopeMyTickets.Text = LANG_MY_TICKETS
460:    lblImportance.Text = LANG_IMPORTANCE
470:    lblCompany.Text = LANG_COMPANY
480:    lblServiceLevel.Text = LANG_SERVICE_LEVEL
490:    lblName.Text = LANG_NAME
500:    lblStatus.Text = LANG_STATUS
510:    tsColorDueTimeLapse.Text = LANG_DUE_TIME_LAPSE
520:    tsColorRejected.Text = LANG_REJECTED
530:    tsColorResolved.Text = LANG_RESOLVED
540:    tsColorResponseTimeLapse.Text = LANG_RESPONSE_TIME_LAPSE
550:    tsColorSLABreachDueTime.Text = LANG_SLA_BREACH_DUE_TIME
560:    tsColorSLABreachResponseTime.Text = LANG_SLA_BREACH_RESPONSE_TIME
570:    tsWarning.Text = ""
580:    tsOngoing.Text = Replace(LANG_ONGOING, "...", "")

        'Summary Reports Toolbar

590:    cmdChooseFieldsReport.Text = LANG_FIELDS
600:    cmdExportToFileReport.Text = LANG_EXPORT_TO_FILE
610:    cmdPrintReport.Text = LANG_PRINT
620:    cmdExitReport.Text = LANG_EXIT

        'Add To Ticket Toolbar
630:    cmdChooseFieldsAddToTicket.Text = LANG_FIELDS
640:    cmdConfirm.Text = LANG_CONFIRM
650:    cmdCancel.Text = LANG_CANCEL

660:    tbList.Text = LANG_LIST
670:    tbHTML.Text = "HTML"
680:    tbHTMLEditable.Text = LANG_HTML_EDITABLE
690:    tbGrid.Text = LANG_GRID

700:    cmdExport.Text = Replace(LANG_EXPORT_TO, "…", "") & " PDF"
710:    ExportAsWebPageHTMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Webpage (HTML)"
720:    ExportAsPlainTextTXTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Plain Text (TXT)"
730:    ExportAsXMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " XML"
740:    ExportAsExcelSheetXLSToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Excel 97-2003 (XLS)"
750:    ExportAsExcel20072013XLSXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Excel 2007-2013 (XLSX)"
760:    ExportAsXPSDocumentToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " XPS"
770:    ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Archived Webpage (MHT)"
780:    ExportAsWordDocument972003DOCToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Word 97-2003 (DOC)"
790:    ExportAsWordDocument20072010DOCXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " Word 2007-2013 (DOCX)"
800:    ExportAsRichTextRTFToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " RTF"
810:    ExportAsOpenOfficeDocumentODTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", "") & " OpenOffice ODT"

820:    cmsEdit.ImageList = ilSearch
830:    cmdReplyM.ImageKey = "reply"
840:    cmdReplyWithAKBM.ImageKey = "replyWithKb"
850:    cmdForwardM.ImageKey = "forward"
860:    cmdEditM.ImageKey = "edit"
870:    cmdResolvedM.ImageKey = "resolved"
880:    cmdReopenM.ImageKey = "reopen"
890:    cmdRejectM.ImageKey = "rejected"
900:    cmdDeleteM.ImageKey = "delete"
910:    cmdOpenInBrowserM.ImageKey = "openweb"
920:    cmdPrintM.ImageKey = "print"
930:    cmdExportM.ImageKey = "export"
940:    tb.ImageList = ilSearch
950:    cmdReply.ImageKey = "reply"
960:    cmdReplyWithAKB.ImageKey = "replyWithKb"
970:    cmdForward.ImageKey = "forward"
980:    cmdEdit.ImageKey = "edit"
990:    cmdResolved.ImageKey = "resolved"
1000:   cmdReopen.ImageKey = "reopen"
1010:   cmdReject.ImageKey = "rejected"
1020:   cmdDelete.ImageKey = "delete"
1030:   cmdOpenInBrowser.ImageKey = "openweb"
1040:   cmdPrint.ImageKey = "print"
1050:   cmdExport.ImageKey = "pdf"

        'Custom Fields
1060:   FrameCustomFields.Text = LANG_FILTER_BY
1070:   lblField.Text = LANG_FIELD_NAME
1080:   lblValue.Text = LANG_VALUE

        'Technicians
1090:   frameTechnicians.Text = LANG_FILTER_BY
1100:   lblName.Text = LANG_NAME

        'Problem
1110:   FrameProblem.Text = LANG_FILTER_BY
1120:   FrameServiceLevel.Text = LANG_FILTER_BY
1130:   FrameCompany.Text = LANG_FILTER_BY
1140:   FrameImportance.Text = LANG_FILTER_BY

1150:   lblCategory.Text = LANG_CATEGORY
1160:   lblType.Text = LANG_TYPE

1170:   FrameStatus.Text = LANG_FILTER_BY
1180:   lblStatus.Text = LANG_STATUS

1190:   frameTimeSpent.Text = LANG_FILTER_BY
1200:   lblFrom.Text = LANG_FROM
1210:   lblTo.Text = LANG_TO

1220:   cmdColumns.Text = LANG_FIELDS

1230:   Dim i As Integer = 0
1240:   Dim strKey As String = ""
1250:   ResetToolbar()
1260:   Dim blnWINCheckboxList As Boolean = False

1270:   If blnWin7 = False Then
            'Load sharepoint listss
1280:       With cmbSharePointLists
1290:           If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1300:               For Each obj In objTeamSettings.objConfiguredListsMail.DicList.Values
1310:                   blnWINCheckboxList = False

1320:                   strKey = GetKeyFromConfiguredListObject(obj)

1330:                   If objUISettings.Search_SharePointLists.dicList.ContainsKey(strKey) = True Then
1340:                       blnWINCheckboxList = True
1350:                   End If

1360:                   .Items.Add(New CCBoxItem(strKey, i), blnWINCheckboxList)
1370:                   i = i + 1
1380:               Next
1390:           End If

1400:           .MaxDropDownItems = 20
1410:           .DisplayMember = "Name"
1420:           .ValueSeparator = ", "
1430:           DisplayChosenSitesCaption()

1440:           If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1450:           Else
1460:               .Enabled = False
1470:               cmdSearch.Enabled = False
1480:               cmdReset.Enabled = False
1490:               tsWarning.Text = LANG_NO_CONFIGURED_LISTS
1500:           End If

                ' Newer-Windows branch: each configured list key was added with its running
                ' position i and is pre-checked when it appears in the saved
                ' Search_SharePointLists. For example, lists A, B and C with only B saved give
                ' items 0, 1 and 2, with just item 1 checked. Showing this combo and hiding the
                ' other keeps exactly one picker on screen.
                cmbSharePointLists.Visible = True
                ' blnWin7 is assigned without a local declaration, so the picker choice made here
                ' outlives this method. The DisplayMember, ValueSeparator and
                ' DisplayChosenSitesCaption setup above belongs to this branch only, while the
                ' other branch stores the keys as plain strings.
                cmbSharePointListsWIN7.Visible = False
1510:       End With
1520:   Else
1530:       With cmbSharePointListsWIN7
1540:           If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1550:               For Each obj In objTeamSettings.objConfiguredListsMail.DicList.Values
1560:                   blnWINCheckboxList = False

1570:                   strKey = GetKeyFromConfiguredListObject(obj)

1580:                   .Items.Add(strKey)
1590:               Next
1600:           End If

1610:           .MaxDropDownItems = 20

1620:           If objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                    ' Windows 7 or earlier: the plain combo holds one list, defaulting to the
                    ' first configured one, and saved Search_SharePointLists choices are not
                    ' applied in this branch. With zero configured lists, the Else below disables
                    ' the combo, Show and Reset, and puts the no-lists warning in tsWarning.
                    .SelectedIndex = 0
1630:           Else
1640:               .Enabled = False

1650:               cmdSearch.Enabled = False
1660:               cmdReset.Enabled = False
1670:               tsWarning.Text = LANG_NO_CONFIGURED_LISTS

1680:           End If

                ' Mirror of the other branch: the checkbox combo is hidden and the
                ' single-selection combo shown, so again only one picker is visible.
                cmbSharePointLists.Visible = False
                ' With zero configured lists this combo is still made visible, only empty and
                ' disabled, so the layout matches the populated case.
                cmbSharePointListsWIN7.Visible = True
1690:       End With

1700:   End If

        'Report Type (summary)
1710:   With cmbReportType
1720:       .Items.Add(LANG_ANY)
1730:       .Items.Add(LANG_TICKETS_RAISED)
1740:       .Items.Add(LANG_TICKETS_RESOLVED)
1750:       .Items.Add(LANG_TICKETS_ONGOING)
1760:       .Items.Add(LANG_TICKETS_WORKED)
1770:       .Items.Add(LANG_TICKETS_DUE)
1780:       .Items.Add(LANG_TICKETS_RESPONSE)
1790:       .Items.Add(LANG_TICKETS_REJECTED)
1800:       .Items.Add(LANG_TICKETS_UNASSIGNED)
1810:       .Items.Add(LANG_TICKETS_LAPSED_DUE_TIME)
1820:       .Items.Add(LANG_TICKETS_LAPSED_RESPONSE_TIME)
1830:       .Items.Add(LANG_TICKETS_SLA_BREACH_DUE_DATE)
1840:       .Items.Add(LANG_TICKETS_SLA_BREACH_RESPONSE_DATE)
1850:       .Items.Add(LANG_TICKETS_WITH_NO_DUE_DATE)
1860:       .Items.Add(LANG_TICKETS_WITH_NO_RESPONSE_DATE)
1870:       .Items.Add(LANG_TICKETS_WITH_NO_SLA)
1880:       .Items.Add(LANG_TICKETS_WITH_NO_CALLER)
1890:   End With

        'Time Period
1900:   With cboTimePeriod
1910:       .Items.Add(LANG_ANY)
1920:       .Items.Add(LANG_TODAY)
1930:       .Items.Add(LANG_YESTERDAY)
1940:       .Items.Add(LANG_THIS_WEEK)
1950:       .Items.Add(LANG_LAST_WEEK)
1960:       .Items.Add(LANG_THIS_MONTH)
1970:       .Items.Add(LANG_LAST_MONTH)
1980:       .Items.Add(LANG_THIS_YEAR)
1990:       .Items.Add(LANG_LAST_YEAR)
2000:       .Items.Add(LANG_DATE_RANGE)
2010:       .Items.Add(LANG_ON)
2020:   End With

        'Search by
2030:   With cmbSearchFields
2040:       .Items.Add(LANG_NONE)
2050:       .Items.Add(LANG_KEYWORDS)
2060:       .Items.Add(LANG_PROBLEM)
2070:       .Items.Add(LANG_TECHNICIAN)
2080:       .Items.Add(LANG_STATUS)
2090:       .Items.Add(LANG_SERVICE_LEVEL)
2100:       .Items.Add(LANG_COMPANY)
2110:       .Items.Add(LANG_IMPORTANCE)
2120:       .Items.Add(LANG_TIME_SPENT)
2130:       .Items.Add(LANG_CUSTOM_LISTS)
2140:       .Items.Add(LANG_CUSTOM_LISTS_PARENT_CHILD)
2150:   End With

2160:   With cmbGroupBy
2170:       .Items.Add(LANG_NONE)
2180:       .Items.Add(LANG_SHAREPOINT_SITE & " - " & LANG_SHAREPOINT_LIST)
2190:       .Items.Add(LANG_ASSIGN_TO)
2200:       .Items.Add(LANG_STATUS)
2210:       .Items.Add(LANG_PROBLEM_CATEGORY)
2220:       .Items.Add(LANG_PROBLEM_TYPE)
2230:       .Items.Add(LANG_SERVICE_LEVEL)
2240:       .Items.Add(LANG_CALLER)
2250:       .Items.Add(LANG_COMPANY)
2260:   End With

        'Set up listview columns
2270:   subsetupListViewColumns()

        'Other filters
2280:   With cboOperators
2290:       .Items.Add("=")
2300:       .Items.Add(">")
2310:       .Items.Add("<")
2320:       .Items.Add(">=")
2330:       .Items.Add("<=")
2340:       .SelectedIndex = 0
2350:   End With

        'Technicians
2360:   objTeamSettings.dicTechnicians.PopulateComboList(cmbTechnicians, True)

        'Category
2370:   subAddToComboOrList(cmbCategory, objTeamSettings.dicProblemCategories.dicList, True)
2380:   If cmbCategory.Items.Count > 0 Then
2390:       cmbCategory.Text = cmbCategory.Items(0)

2400:       If objTeamSettings.problemCategoryTypes.ContainsKey(Trim(cmbCategory.Text)) = True Then
2410:           subAddToComboOrList(cmbType, objTeamSettings.problemCategoryTypes.Item(Trim(cmbCategory.Text)).dicList, True)
2420:       End If
2430:   End If

        'Status
2440:   subAddToComboOrList(cmbStatus, objTeamSettings.dicProblemStatuses.dicList, True)

        'SLAs
2450:   subAddToComboOrList(cmbSLA, objTeamSettings.SLAs.dicList, True)

        'Company
2460:   objTeamSettings.dicCompanies.ToComboBox(cmbCompany, True)

        'Importance
2470:   cmbImportance.Items.Clear()
2480:   With cmbImportance.Items
2490:       .Add("Low")
2500:       .Add("Normal")
2510:       .Add("High")
2520:   End With

        'Custom List
2530:   objTeamSettings.objCustomLists.ToComboBox(cboCustomFieldNames, False)
2540:   If cboCustomFieldNames.Items.Count > 0 Then
2550:       On Error Resume Next
2560:       cboCustomFieldNames.Text = cboCustomFieldNames.Items(0)
2570:       Err.Clear()
2580:   End If

        'Custom Lists - Parent Child
2590:   objTeamSettings.objParentLists.ToComboBox(cboCLField, False)
2600:   If cboCLField.Items.Count > 0 Then
2610:       On Error Resume Next
2620:       cboCLField.Text = cboCLField.Items(0)
2630:       Err.Clear()

2640:       'Populate child
2650:       Dim objList As cSingleList = objTeamSettings.objParentLists.DicList.Item(cboCLField.Text)
2660:       If objList Is Nothing = False Then

2670:           subAddToComboOrList(cboCLParent, objList.dicList, True)
2680:           On Error Resume Next
2690:           cboCLParent.Text = cboCLParent.Items(0)
2700:           Err.Clear()

2710:           If objTeamSettings.objParentChildLists.DicList.ContainsKey(Trim(objList.ChildName)) Then
2720:               Dim objParentChildList As cParentChildList

2730:               objParentChildList = objTeamSettings.objParentChildLists.DicList.Item(objList.ChildName)

2740:               If objParentChildList Is Nothing = False Then
2750:                   lblChild.Text = objList.ChildName
2760:                   objParentChildList.ToComboBox(cboCLChild, cboCLParent.Text, False)
2770:               End If
2780:           End If
2790:       End If
2800:   End If

2810:   On Error GoTo L0
        'Move controls
2820:   MoveControl(FrameProblem, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2830:   MoveControl(FrameCustomFields, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2840:   MoveControl(FrameCustomListsParentChild, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2850:   MoveControl(FrameStatus, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2860:   MoveControl(frameTechnicians, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2870:   MoveControl(frameTimeSpent, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2880:   MoveControl(panelFilterDateOn, panelFilterDateBetween.Left, panelFilterDateBetween.Top, 0, 0)
2890:   MoveControl(FrameServiceLevel, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2900:   MoveControl(FrameCompany, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2910:   MoveControl(FrameImportance, FrameKeyword.Left, FrameKeyword.Top, 0, 0)

2920:   FrameKeyword.Visible = False
2930:   FrameProblem.Visible = False
2940:   FrameServiceLevel.Visible = False
2950:   FrameCompany.Visible = False
2960:   FrameImportance.Visible = False
2970:   FrameCustomFields.Visible = False
2980:   FrameCustomListsParentChild.Visible = False
2990:   FrameStatus.Visible = False
3000:   frameTimeSpent.Visible = False
3010:   frameTechnicians.Visible = False

3020:   On Error Resume Next
3030:   cmbSearchFields.SelectedIndex = objUISettings.Search_SearchByIndex
3040:   cboOperators.SelectedIndex = objUISettings.Search_TimeSpentOperatorIndex
3050:   cboTimePeriod.SelectedIndex = objUISettings.Search_TimePeriodIndex
3060:   cmbReportType.SelectedIndex = objUISettings.Search_TicketsTypeIndex
3070:   cmbGroupBy.SelectedIndex = objUISettings.Search_GroupByIndex

3080:   If objUISettings.Search_Scope = 0 Then
3090:       optScopeAllTickets.Checked = True
3100:   Else
3110:       optScopeMyTickets.Checked = True
3120:   End If

3130:   Me.WindowState = objUISettings.Search_WindowState
3140:   If Me.WindowState = FormWindowState.Minimized Then
3150:       Me.WindowState = FormWindowState.Normal
3160:   Else
3170:       Me.Width = objUISettings.Search_Width
3180:       Me.Height = objUISettings.Search_Height
3190:   End If

3200:   dtStart.Value = DateAdd(DateInterval.Day, -7, Now)
3210:   dtEnd.Value = Now
3220:   dtOn.Value = Now

3230:   If SearchMode = enSearchMode.SearchAddEmailToTicket Then
            'Add to ticket mode
3240:       tSearchLayout.Controls.Remove(tb)
3250:       tb.Visible = False

3260:       tSearchLayout.Controls.Add(tlpAddToTicket, 0, 1)
3270:       tlpAddToTicket.Visible = True
3280:       tlpAddToTicket.Dock = DockStyle.Fill

3290:       lvResult.MultiSelect = False


3300:       Me.Text = LANG_ADD_EMAILS_TO_TICKET

3310:   ElseIf SearchMode = enSearchMode.SearchSummaryReports Then
3320:       tSearchLayout.Controls.Remove(tb)
3330:       tb.Visible = False

3340:       tSearchLayout.Controls.Add(tlpSummaryReportToolbar, 0, 1)
3350:       tlpSummaryReportToolbar.Visible = True
3360:       tlpSummaryReportToolbar.Dock = DockStyle.Fill
3370:       lvResult.Visible = False
3380:       tSearchLayout.Controls.Remove(lvResult)
3390:       tabMain.TabPages("tbList").Controls.Add(lvResult)
3400:       lvResult.Visible = True
3410:       lvResult.Dock = DockStyle.Fill

3420:       tSearchLayout.Controls.Add(tabMain, 0, 2)
3430:       tabMain.Dock = DockStyle.Fill
3440:       tabMain.Visible = True

3450:       Me.Text = LANG_SUMMARY_REPORTS

3460:   End If

3470:   Me.TopMost = False
3480:   Err.Clear()
3490:   Exit Sub
' Target of On Error GoTo L0, which covers the method from its start up to the custom-list
' section, and again the frame moves and hiding. Erl reports the most recent numeric label
' reached, so a failure on an unlabeled line is logged under the label before it. From the switch
' to On Error Resume Next before the saved indices, every later error is skipped instead. An
' out-of-range saved index leaves that combo as it was, with the operator combo staying on =. The
' Err.Clear before Exit Sub discards whatever error was left.
L0:
3500:   Call subGlobalErrorHandler(Err, Erl, "Search.SetCaptions", "")
    End Sub

End Class
