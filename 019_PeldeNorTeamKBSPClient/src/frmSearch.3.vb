' Part of the search window's form: on load it sets localized captions, tooltips and toolbar
' icons, fills the list selector and the filter and grouping combos, and restores saved layout
' values. On closing it writes the current layout back. The load handler calls subSetCaptions, and
' the closing handler calls SaveUISettings, which uses GetCheckedSites. Both paths share
' mVariables.objUISettings and the blnWin7 flag. blnWin7 decides whether the checked multi-select
' combo or the plain single-select combo is used, and whether checked lists are saved at all.
#Region "Option Statements"
Option Strict Off
Option Explicit On
#End Region
#Region "Imports Statements"
Imports System.Drawing.Printing
Imports PeldeNor.TeamKBSPHelper
Imports PeldeNor.TeamKBSPHelper.mCommonCodes
Imports PeldeNor.TeamKBSPHelper.mFileHandling
Imports PeldeNor.TeamKBSPHelper.mLanguages
Imports PeldeNor.TeamKBSPHelper.mMain
Imports PeldeNor.TeamKBSPHelper.mVariables
Imports PeldeNor.TeamKBSPHelper.modErrorHandling
Imports ELREVANWebEditNET
#End Region

Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Methods"

	''' <summary>
	''' Builds the whole search UI in one pass. It sets captions, fills the list selector from the
	''' configured mail lists, fills the time-period, search-by and group-by combos, then stacks the
	''' filter frames at one spot and hides them. Saved combo indexes and window state are restored
	''' under On Error Resume Next, so an index that no longer fits its combo does not stop the
	''' remaining restores. A saved Minimized state is opened as Normal, and the saved size is
	''' applied only for other states.
	''' </summary>
	Private Sub subSetCaptions()
		' Passed to subGlobalErrorHandler so a logged failure names this routine.
		Const conSourceName As String = "Search.SetCaptions"
		' True when a configured list's key is in the saved Search_SharePointLists, so that entry
		' is added already checked.
		Dim blnFound As Boolean
        Dim objConfiguredList As cConfiguredList
		' Running value given to each CCBoxItem, counting 0, 1, 2… in the dictionary's enumeration
		' order.
		Dim lngCount As Integer
        Dim strTemp As String
        Dim strConfiguredListName As String
        ' Local alias of cmbSharePointLists, used only on the non-Windows-7 path and set to
        ' Nothing when that path ends.
        Dim localcmbSharePointLists As CheckComboBoxTest.CheckedComboBox
		' Plain single-select combo used when blnWin7 is True; it shows names only and restores no
		' checked state.
		Dim localcmbSharePointListsWIN7 As ComboBox

10:		On Error GoTo ErrorHandler

20:     objUISettings = New cUISettings
30:     objUISettings.ReadSearchUIValues()

40:     blnWin7 = IsWindows7OrEarlierOS()

60:		On Error GoTo ErrorHandler

70:     tSearchLayout.Dock = DockStyle.Fill

80:     Me.Text = LANG_SEARCH
90:     lblCaseType.Text = LANG_SHAREPOINT_LIST
100:    lblSearchBy.Text = LANG_SEARCH_BY

110:	cmdSearch.Text = LANG_SHOW
120:    cmdReset.Text = LANG_RESET
130:	FrameKeyword.Text = LANG_FILTER_BY

160:	cmdForward.Text = LANG_FORWARD
170:    cmdEdit.Text = LANG_EDIT

200:	cmdDelete.Text = LANG_DELETE
210:	cmdDelete.ToolTipText = LANG_DELETE_SELECTED_ITEMS
220:	cmdOpenInBrowser.Text = LANG_OPEN_IN_BROWSER
230:	cmdOpenInBrowser.ToolTipText = LANG_OPEN_IN_BROWSER
240:	cmdPrint.ToolTipText = LANG_PRINT_SELECTED_ITEMS

270:	cmdForwardM.Text = LANG_FORWARD
280:    cmdEditM.Text = LANG_EDIT

290:	cmdReadyM.Text = LANG_READY
300:	cmdNotReadyM.Text = LANG_NOT_READY

310:	cmdDeleteM.Text = LANG_DELETE
320:	cmdDeleteM.ToolTipText = LANG_DELETE_SELECTED_ITEMS
330:	cmdOpenInBrowserM.Text = LANG_OPEN_IN_BROWSER
340:	cmdOpenInBrowserM.ToolTipText = LANG_OPEN_IN_BROWSER
350:	cmdPrintM.ToolTipText = LANG_PRINT_SELECTED_ITEMS
360:	cmdPrintM.Text = LANG_PRINT
370:	cmdExportM.Text = LANG_EXPORT_TO

380:	lblSelectTimePeriod.Text = LANG_TIME_PERIOD
400:	lblSearchBy.Text = LANG_SEARCH_BY
410:	lblGroupBy.Text = LANG_GROUP_BY
420:    lblOn.Text = LANG_ON

530:    tsNotReady.Text = LANG_NOT_READY_TO_USE
570:	tsWarning.Text = ""
580:    tsReady.Text = LANG_READY_FOR_USE

		' Status strip labels act as a colour legend for items that are ready or not ready for
		' use.
		tsNotReady.BackColor = NotReadyForUseColor
		tsReady.BackColor = ReadyForUseColor

700:	cmdExport.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " PDF"
710:    ExportAsWebPageHTMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Webpage (HTML)"
720:	ExportAsPlainTextTXTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Plain Text (TXT)"
730:	ExportAsXMLToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " XML"
740:	ExportAsExcelSheetXLSToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Excel 97-2003 (XLS)"
750:	ExportAsExcel20072013XLSXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Excel 2007-2013 (XLSX)"
760:	ExportAsXPSDocumentToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " XPS"
770:	ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Archived Webpage (MHT)"
780:	ExportAsWordDocument972003DOCToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Word 97-2003 (DOC)"
790:	ExportAsWordDocument20072010DOCXToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " Word 2007-2013 (DOCX)"

800:	ExportAsRichTextRTFToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " RTF"
810:	ExportAsOpenOfficeDocumentODTToolStripMenuItem.Text = Replace(LANG_EXPORT_TO, "…", vbNullString) & " OpenOffice ODT"

820:	cmsEdit.ImageList = ilSearch

850:	cmdForwardM.ImageKey = "forward"
860:	cmdEditM.ImageKey = "edit"
870:	cmdReadyM.ImageKey = "ready"
880:	cmdNotReadyM.ImageKey = "notready"
900:	cmdDeleteM.ImageKey = "delete"
910:    cmdOpenInBrowserM.ImageKey = "openweb"
920:    cmdPrintM.ImageKey = "print"
930:	cmdExportM.ImageKey = "export"

		' Keys name images in ilSearch, which is also set as the toolbar's ImageList further down.
		cmdReady.ImageKey = "ready"
		cmdNotReady.ImageKey = "notready"

940:	tb.ImageList = ilSearch
970:	cmdForward.ImageKey = "forward"
980:	cmdEdit.ImageKey = "edit"
1020:	cmdDelete.ImageKey = "delete"
1030:   cmdOpenInBrowser.ImageKey = "openweb"
1040:   cmdPrint.ImageKey = "print"
1050:	cmdExport.ImageKey = "pdf"

1060:	FrameCustomFields.Text = LANG_FILTER_BY
1070:	lblField.Text = LANG_FIELD_NAME
1080:	lblValue.Text = LANG_VALUE

1110:	FrameProblem.Text = LANG_FILTER_BY
1150:	lblCategory.Text = LANG_CATEGORY
1160:	lblType.Text = LANG_TYPE

1200:	lblFrom.Text = LANG_FROM
1210:	lblTo.Text = LANG_TO

1220:	cmdColumns.Text = LANG_FIELDS

1230:	lngCount = 0
1240:	strTemp = vbNullString
1250:	ResetToolbar()
1260:	blnFound = False
1270:	If blnWin7 = False Then
1280:       localcmbSharePointLists = cmbSharePointLists

1290:       If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1300:           For Each objConfiguredList In mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values
1310:               blnFound = False
1320:               strConfiguredListName = GetKeyFromConfiguredListObject(objConfiguredList)
1330:               If mVariables.objUISettings.Search_SharePointLists.dicList.ContainsKey(strConfiguredListName) Then
1340:                   blnFound = True
1350:               End If
1360:               localcmbSharePointLists.Items.Add(New CheckComboBoxTest.CCBoxItem(strConfiguredListName, lngCount), blnFound)
1370:               lngCount = lngCount + 1
1380:           Next
1390:       End If

1400:		localcmbSharePointLists.MaxDropDownItems = 20

1410:       localcmbSharePointLists.DisplayMember = "Name"

1420:       localcmbSharePointLists.ValueSeparator = ", "

1430:       DisplayChosenSitesCaption()

1440:       If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1450:       Else
1460:			localcmbSharePointLists.Enabled = False
1470:			cmdSearch.Enabled = False
1480:			cmdReset.Enabled = False
1490:			tsWarning.Text = LANG_NO_CONFIGURED_LISTS
1500:		End If

			' Only one of the two list selectors is left visible, so the user sees the checked
			' combo here.
			localcmbSharePointLists.Visible = True

			cmbSharePointListsWIN7.Visible = False

1510:       localcmbSharePointLists = Nothing
1520:	Else
1530:		localcmbSharePointListsWIN7 = cmbSharePointListsWIN7

1540:       If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
1550:           For Each objConfiguredList In mVariables.objTeamSettings.objConfiguredListsMail.DicList.Values
1560:               blnFound = False
1570:               strConfiguredListName = GetKeyFromConfiguredListObject(objConfiguredList)
1580:               localcmbSharePointListsWIN7.Items.Add(strConfiguredListName)
1590:           Next
1600:       End If

1610:       localcmbSharePointListsWIN7.MaxDropDownItems = 20

1620:       If mVariables.objTeamSettings.objConfiguredListsMail.DicList.Count > 0 Then
                ' With at least one configured list, the first one is preselected. Nothing saved
                ' is restored on this path, because SaveUISettings stores checked lists only when
                ' blnWin7 is False.
                localcmbSharePointListsWIN7.SelectedIndex = 0
1630:		Else
1640:           localcmbSharePointListsWIN7.Enabled = False
1650:           cmdSearch.Enabled = False
1660:           cmdReset.Enabled = False
1670:           tsWarning.Text = LANG_NO_CONFIGURED_LISTS
1680:       End If

            ' Mirrors the other branch: the checked combo is hidden and the plain combo is shown.
            cmbSharePointLists.Visible = False
            localcmbSharePointListsWIN7.Visible = True

1690:       localcmbSharePointListsWIN7 = Nothing
1700:   End If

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

2030:   With cmbSearchFields
2040:       .Items.Add(LANG_NONE)
2050:       .Items.Add(LANG_KEYWORDS)
2060:       .Items.Add(LANG_PROBLEM)
2130:       .Items.Add(LANG_CUSTOM_LISTS)
2150:   End With

2160:   With cmbGroupBy
2170:       .Items.Add(LANG_NONE)
2180:       .Items.Add(LANG_SHAREPOINT_SITE & " - " & LANG_SHAREPOINT_LIST)
2210:       .Items.Add(LANG_PROBLEM_CATEGORY)
2220:       .Items.Add(LANG_PROBLEM_TYPE)
2230:       .Items.Add(LANG_AUTHOR)
2260:   End With

2270:	subsetupListViewColumns()

2370:	subAddToComboOrList(cmbCategory, objTeamSettings.dicProblemCategories.dicList, True)
2380:	If cmbCategory.Items.Count > 0 Then
2390:		cmbCategory.Text = cmbCategory.Items(0)
2400:		If objTeamSettings.problemCategoryTypes.ContainsKey(Trim(cmbCategory.Text)) Then
2410:			subAddToComboOrList(cmbType, objTeamSettings.problemCategoryTypes.Item(Trim(cmbCategory.Text)).dicList, True)
2420:		End If
2430:	End If

2530:	objTeamSettings.objCustomLists.ToComboBox(cboCustomFieldNames, False)
2540:	If cboCustomFieldNames.Items.Count > 0 Then
2550:		On Error Resume Next
2560:		cboCustomFieldNames.Text = cboCustomFieldNames.Items(0)
2570:		Err.Clear()
2580:	End If

2810:	On Error GoTo ErrorHandler

2820:	MoveControl(FrameProblem, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2830:	MoveControl(FrameCustomFields, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
2880:	MoveControl(panelFilterDateOn, panelFilterDateBetween.Left, panelFilterDateBetween.Top, 0, 0)
2920:	FrameKeyword.Visible = False
2930:	FrameProblem.Visible = False
2970:	FrameCustomFields.Visible = False

3020:	On Error Resume Next

3030:	cmbSearchFields.SelectedIndex = objUISettings.Search_SearchByIndex
3050:	cboTimePeriod.SelectedIndex = objUISettings.Search_TimePeriodIndex
3070:	cmbGroupBy.SelectedIndex = objUISettings.Search_GroupByIndex
3130:	Me.WindowState = objUISettings.Search_WindowState
3140:	If Me.WindowState = FormWindowState.Minimized Then
3150:		Me.WindowState = FormWindowState.Normal
3160:	Else
3170:       Me.Width = objUISettings.Search_Width
3180:       Me.Height = objUISettings.Search_Height
3190:   End If
3200:   dtStart.Value = DateAdd(DateInterval.Day, -7, Now())
3210:   dtEnd.Value = Now
3220:   dtOn.Value = Now

3470:	TopMost = False
3480:	Err.Clear()

3490:	Exit Sub
' Reached from any failure while On Error GoTo is active. The error and Erl go to the global
' handler, and the rest of the setup is skipped.
ErrorHandler:
3500:	subGlobalErrorHandler(Err, Erl(), conSourceName, "")
	End Sub

	''' <summary>
	''' Collects the names of the checked items in cmbSharePointLists into a new cSingleList, using
	''' each name as both key and value. For example, if "A" and "B" are checked, the result is
	''' {A:A, B:B}. A repeated name is added once, and no checked items gives an empty list.
	''' subSetCaptions later checks these keys to restore check marks.
	''' </summary>
	Private Function GetCheckedSites() As cSingleList
		Const conSourceName As String = "Search.GetCheckedSites"
10:     On Error GoTo ErrorHandler

        ' Each checked entry is a CCBoxItem whose Name is the configured-list key given to it in
        ' subSetCaptions.
        Dim objCCBoxItem As CheckComboBoxTest.CCBoxItem
20:     Dim objSpList As New cSingleList

30:     If cmbSharePointLists.CheckedItems.Count > 0 Then
40:         For Each objCCBoxItem In cmbSharePointLists.CheckedItems
50:             If Not objSpList.DicList.ContainsKey(objCCBoxItem.Name) Then
60:                 objSpList.DicList.Add(objCCBoxItem.Name, objCCBoxItem.Name)
70:             End If
80:         Next
90:     End If

100:    Return objSpList
' On failure the handler logs the error. No Return has run, so the function yields Nothing.
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl(), conSourceName, "")
    End Function

	''' <summary>
	''' Copies the current layout into the shared settings object and persists it with
	''' SaveSearchUIValues. Each lvResult column with a non-empty Tag is stored under that Tag, and
	''' for a repeated Tag the first column wins. Sort order comes from a "&gt; " or "&lt; " prefix
	''' on the sorting column's header text; with neither prefix the stored order is left as it was.
	''' A minimized state is never stored. Width and height are stored only in Normal state, so
	''' closing while maximized keeps the earlier restore size.
	''' </summary>
	Private Sub SaveUISettings()
		Const conSourceName As String = "Search.SaveUISettings"
        ' Alias of mVariables.objUISettings. Clearing it later only drops the alias; the shared
        ' object keeps the values.
        Dim objUISettings As cUISettings
		' Column entries keyed by column Tag, then serialized with ToText into
		' Search_ColumnsWidths.
		Dim objWidthsCollection As cColumnsWidths
        Dim objColumnWidth As cColumnWidth
        Dim objColumn As ColumnHeader

10:     On Error GoTo ErrorHandler

20:     objUISettings = mVariables.objUISettings
30:		objWidthsCollection = New cColumnsWidths

60:		For Each objColumn In lvResult.Columns
70:			objColumnWidth = New cColumnWidth
80:			objColumnWidth.ColumnName = objColumn.Tag
90:			objColumnWidth.ColumnWidth = objColumn.Width
100:		objColumnWidth.DisplayIndex = objColumn.DisplayIndex
110:		If Not objColumnWidth.ColumnName = vbNullString Then
120:			If Not objWidthsCollection.DicList.ContainsKey(objColumnWidth.ColumnName) Then
130:				objWidthsCollection.DicList.Add(objColumnWidth.ColumnName, objColumnWidth)
140:			End If
150:		End If
160:	Next

170:	objUISettings.Search_ColumnsWidths = objWidthsCollection.ToText
180:	objUISettings.Search_TimePeriodIndex = cboTimePeriod.SelectedIndex
190:	objUISettings.Search_SearchByIndex = cmbSearchFields.SelectedIndex

200:    If blnWin7 = False Then
210:        objUISettings.Search_SharePointLists = GetCheckedSites()
220:    End If

230:    If m_SortingColumn IsNot Nothing Then
240:        objUISettings.Search_SortingColumnName = m_SortingColumn.Name
250:        If m_SortingColumn.Text.StartsWith("> ") Then
260:            objUISettings.Search_SortingColumnOrder = "> "
270:        ElseIf (m_SortingColumn.Text.StartsWith("< ")) Then
280:            objUISettings.Search_SortingColumnOrder = "< "
290:        End If
300:    End If

310:    mVariables.objUISettings.Search_GroupByIndex = cmbGroupBy.SelectedIndex

320:    If Not Me.WindowState = FormWindowState.Minimized Then
330:        objUISettings.Search_WindowState = Me.WindowState
340:    End If

350:    If Me.WindowState = FormWindowState.Normal Then
360:        objUISettings.Search_Width = Me.Width
370:        objUISettings.Search_Height = Me.Height
380:    End If

390:	objUISettings = Nothing

        ' Runs after every field is set. It goes through the module reference because the local
        ' alias has already been cleared.
        mVariables.objUISettings.SaveSearchUIValues()

400:    Exit Sub
' A failure before the save skips writing to storage; values already assigned remain only in
' memory.
ErrorHandler:
410:    subGlobalErrorHandler(Err, Erl(), conSourceName, "")
    End Sub

#End Region


#Region "Form Events"

    ''' <summary>
    ''' Settings are saved while the form's controls still hold their values, before the form goes
    ''' away.
    ''' </summary>
    Private Sub frmSearch_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveUISettings()
    End Sub

    ''' <summary>
    ''' TopMost is cleared before the UI is built. subSetCaptions clears it again at the end.
    ''' </summary>
    Private Sub frmSearch_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        TopMost = False
        ' Must run during Load, before the form is shown, because it restores the window state and
        ' size along with the captions.
        subSetCaptions()

    End Sub

#End Region


End Class
