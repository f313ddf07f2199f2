Imports Microsoft.SharePoint.Client
Imports PeldeNor.IssueTrackerHelper
Imports PeldeNor.IssueTrackerHelper.mLanguages

''' <summary>
''' The members of frmSearch that its other files call but no file held: the search run by the
''' search timer and by the dashboard links, the period pieces of the query, grouping, columns,
''' the report output, print and export of the selected tickets, and the handlers of the controls
''' the designer creates without one.
''' </summary>
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

#Region "Search"

    Private Sub TimerSearch_Tick(sender As Object, e As EventArgs) Handles TimerSearch.Tick
        TimeSearchAction()
    End Sub

    ''' <summary>
    ''' Lists the tickets of the list chosen in the list box: with the filters of the window, or
    ''' with strQueryXML (a bare CAML condition, "*" for all) when a dashboard count was clicked,
    ''' whose caption strHeading then shows above the results. In report mode the HTML report and
    ''' the grid are built from the rows.
    ''' </summary>
    Private Sub TimeSearchAction(Optional ByVal strQueryXML As String = "", Optional ByVal strHeading As String = "")
10:     On Error GoTo ErrHandler
20:     TimerSearch.Enabled = False
30:     ResetToolbar()
40:     lvResult.Items.Clear()
50:     lvResult.Groups.Clear()
60:     dicGroups.Clear()
70:     intTotalTicketsFound = 0
80:     intOpen = 0
90:     tsWarning.Text = ""
100:    dicListsItemsCountFound = New Dictionary(Of String, cListUrlAndPrefixCode)

110:    Dim strKey As String = cmbSharePointListsWIN7.Text
120:    If strKey = "" OrElse Not objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(strKey) Then
130:        tsWarning.Text = LANG_CHOOSE_A_LIST
140:        pb.Visible = False
150:        Exit Sub
160:    End If
170:    objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList.Item(strKey)
180:    GroupBy = cmbGroupBy.Text
190:    Cursor = Cursors.WaitCursor

200:    lvResult.BeginUpdate()
210:    intTotalTicketsFound = SearchTicketsInList(strQueryXML)
220:    lvResult.EndUpdate()

230:    Dim objFound As New cListUrlAndPrefixCode
240:    objFound.ListUrl = fncClearEndSlash(objSelectedConfigureList.ListSiteURL) & "/Lists/" & objSelectedConfigureList.ListName
250:    objFound.PrefixCode = objSelectedConfigureList.PrefixCode
260:    objFound.Count = intTotalTicketsFound
270:    dicListsItemsCountFound.Add(strKey, objFound)

        ' A warning the search itself gave (a short keyword, an unmapped field) stays in the bar.
        Dim strSearchWarning As String = tsWarning.Text
280:    UpdateSearchResults()
        If strSearchWarning <> "" Then tsWarning.Text = strSearchWarning
290:    If strHeading <> "" Then lblActiveSummary.Text = strHeading
300:    If SearchMode = enSearchMode.SummaryReport Then ConvertListToHTML()

310:    Cursor = Cursors.Default
320:    pb.Visible = False
330:    blnSearchClicked = False
340:    Exit Sub
ErrHandler:
350:    Cursor = Cursors.Default
360:    pb.Visible = False
370:    subGlobalErrorHandler(Err, Erl, "Search.TimeSearchAction", "")
    End Sub

    ''' <summary>One period condition on the date column: "=" for a single day, else an And of "&gt;=" start and "&lt;=" end.</summary>
    Private Sub ApplyTimePeriodXML(ByVal strField As String, ByRef strQueryXML As String, ByVal blnBetween As Boolean, ByVal dteStartDate As Date, ByVal dteEndDate As Date)
10:     On Error GoTo ErrorHandler
20:     If strField <> "Created" And strField <> "Modified" Then strField = mSharePoint.GetSharePointFieldName(strField)
30:     If blnBetween = False Then
40:         strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(strField, dteStartDate, "=", False)
50:     Else
60:         strQueryXML &= "<And>"
70:         strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(strField, dteStartDate, ">=", False)
80:         strQueryXML &= mSharePoint.getQueryXMLLogicalOperatorDate(strField, dteEndDate, "<=", False)
90:         strQueryXML &= "</And>"
100:    End If
110:    Exit Sub
ErrorHandler:
120:    subGlobalErrorHandler(Err, Erl(), "Search.ApplyTimePeriodXML", strField)
    End Sub

    ''' <summary>
    ''' The period of "any" ticket: raised, resolved or due in the period (one Or of the three).
    ''' </summary>
    Private Sub LoadCommonTimePeriodXML(ByRef strQueryXML As String, ByVal blnBetween As Boolean, ByVal dteStartDate As DateTime, ByVal dteEndDate As DateTime)
10:     On Error GoTo ErrorHandler
20:     strQueryXML &= "<Or><Or>"
30:     ApplyTimePeriodXML("Created", strQueryXML, blnBetween, dteStartDate, dteEndDate)
40:     ApplyTimePeriodXML("ResolvedDate", strQueryXML, blnBetween, dteStartDate, dteEndDate)
50:     strQueryXML &= "</Or>"
60:     ApplyTimePeriodXML("DueDate", strQueryXML, blnBetween, dteStartDate, dteEndDate)
70:     strQueryXML &= "</Or>"
80:     Exit Sub
ErrorHandler:
90:     subGlobalErrorHandler(Err, Erl(), "Search.LoadCommonTimePeriodXML", "")
    End Sub

    ''' <summary>
    ''' Applied when the list reported items it could not filter itself: keeps those of the chosen
    ''' period (by their Created date). Nothing when none is left.
    ''' </summary>
    Private Function ApplyFiltersPostProcessing(ByVal varItems As IEnumerable(Of ListItem)) As List(Of ListItem)
        Dim dtStart As Date, dtEnd As Date, blnBetween As Boolean
        Dim lstKept As List(Of ListItem)
10:     If cboTimePeriod.SelectedIndex <= 0 Then Return varItems.ToList()
20:     GetTimePeriod(cboTimePeriod.Text, dtStart, dtEnd, blnBetween)
30:     If Not blnBetween Then dtEnd = dtStart
40:     lstKept = varItems.Where(Function(tt) tt.FieldValues.ContainsKey("Created") AndAlso CDate(tt.FieldValues("Created")).Date >= dtStart.Date AndAlso CDate(tt.FieldValues("Created")).Date <= dtEnd.Date).ToList()
50:     If lstKept.Count = 0 Then Return Nothing
60:     Return lstKept
    End Function

    ''' <summary>"Tickets raised : This Week [..]": the report type ("Tickets" for any) and the period text.</summary>
    Public Function GetReportHeader(ByVal strReportType As String, ByVal strPeriod As String) As String
10:     On Error GoTo ErrorHandler
        Dim dtStart As Date, dtEnd As Date, blnBetween As Boolean
20:     If strReportType = LANG_ANY Or strReportType = "" Then strReportType = LANG_TICKETS
30:     Return strReportType & " : " & GetTimePeriod(strPeriod, dtStart, dtEnd, blnBetween)
ErrorHandler:
40:     subGlobalErrorHandler(Err, Erl(), "Search.GetReportHeader", "")
        Return strReportType
    End Function

    ''' <summary>The value is the group's key and header; rows with equal values share one group.</summary>
    Private Sub AddToGroup(ByRef objTicketItem As ListViewItem, ByVal strValue As String)
        If strValue = "" Then Exit Sub
        If Not dicGroups.ContainsKey(strValue) Then
            dicGroups.Add(strValue, strValue)
            lvResult.Groups.Add(New ListViewGroup(strValue, strValue))
        End If
        objTicketItem.Group = lvResult.Groups(strValue)
    End Sub

    ''' <summary>Shows the period's date pickers: two for a range, one for "on".</summary>
    Private Sub cboTimePeriod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTimePeriod.SelectedIndexChanged
        On Error Resume Next
        panelFilterDateBetween.Visible = (cboTimePeriod.Text = LANG_DATE_RANGE)
        panelFilterDateOn.Visible = (cboTimePeriod.Text = LANG_ON)
        Err.Clear()
    End Sub

    ''' <summary>Clears the results and puts every filter back to its first choice.</summary>
    Private Sub cmdReset_Click(sender As Object, e As EventArgs) Handles cmdReset.Click
        On Error Resume Next
        ResetToolbar()
        lvResult.Items.Clear()
        lvResult.Groups.Clear()
        dicGroups.Clear()
        intTotalTicketsFound = 0
        intOpen = 0
        intResolved = 0
        intRejected = 0
        intDueDateLapseTotal = 0
        intResponseDateLapseTotal = 0
        intSLABreachDueTimeTotal = 0
        intSLABreachResponseTimeTotal = 0
        UpdateSearchResults()
        tsWarning.Text = ""
        txtKeyword.Text = ""
        lblActiveSummary.Text = ""
        cboTimePeriod.SelectedIndex = 0
        cmbReportType.SelectedIndex = 0
        cmbSearchFields.SelectedIndex = 0
        cmbGroupBy.SelectedIndex = 0
        Err.Clear()
    End Sub

#End Region

#Region "Columns"

    Private Sub cmdColumns_Click(sender As Object, e As EventArgs) Handles cmdColumns.Click
        ChooseFields()
    End Sub

    ''' <summary>
    ''' Lets the user pick the columns (frmColumns); on OK the choice is saved for this window mode
    ''' and the list is built again with them.
    ''' </summary>
    Private Sub ChooseFields()
10:     On Error GoTo PROC_ERR
20:     SaveUISettings()
30:     Dim objColumns As New frmColumns
40:     CurrentChosenColumns.FromText(objUISettings.Search_Columns)
50:     objColumns.LoadColumns(CurrentChosenColumns, SearchMode)
60:     If objColumns.ShowDialog = System.Windows.Forms.DialogResult.OK Then
70:         CurrentChosenColumns = objColumns.NewChosenColumns
80:         objUISettings.Search_Columns = CurrentChosenColumns.ToText
90:         objUISettings.SaveSearchUIValues(SearchMode)
100:        subsetupListViewColumns()
110:    End If
120:    objColumns.Dispose()
130:    Exit Sub
PROC_ERR:
140:    subGlobalErrorHandler(Err, Erl, "Search.ChooseFields", "")
    End Sub

    ''' <summary>
    ''' Builds the columns from the saved choice: Subject and ID first, then each chosen column with
    ''' its saved width (120 when none) and place. Rows already listed are searched again.
    ''' </summary>
    Private Sub subsetupListViewColumns()
10:     On Error GoTo PROC_ERR
20:     Dim strDisplayName As String
30:     Dim intWidth As Integer
40:     Dim intDisplayIndex As Integer
50:     Dim blnSearchAgain As Boolean = lvResult.Items.Count > 0
60:     CurrentChosenColumns.DicList.Clear()
70:     CurrentColumnsWidths.DicList.Clear()
80:     CurrentChosenColumns.FromText(objUISettings.Search_Columns)
90:     CurrentColumnsWidths.FromText(objUISettings.Search_ColumnsWidths)
100:    lvResult.SuspendLayout()
110:    lvResult.Items.Clear()
120:    lvResult.Columns.Clear()
130:    intWidth = CurrentColumnsWidths.GetWidth("Subject")
140:    If intWidth = 0 Then intWidth = 250
150:    lvResult.Columns.Add("Subject", LANG_SUBJECT, intWidth).Tag = "Subject"
160:    intWidth = CurrentColumnsWidths.GetWidth("ID")
170:    If intWidth = 0 Then intWidth = 150
180:    lvResult.Columns.Add("ID", "ID", intWidth).Tag = "ID"
190:    For Each strFieldName As String In CurrentChosenColumns.DicList.Values
200:        If strFieldName <> "" Then
210:            strDisplayName = Trim(GetDisplayNameForColumn(strFieldName))
220:            intWidth = CurrentColumnsWidths.GetWidth(strFieldName)
230:            If intWidth = 0 Then intWidth = 120
240:            If strDisplayName = "" Then strDisplayName = strFieldName
250:            lvResult.Columns.Add(strFieldName, strDisplayName, intWidth).Tag = strFieldName
260:        End If
270:    Next
280:    For Each objColumnHeader As ColumnHeader In lvResult.Columns
290:        intDisplayIndex = CurrentColumnsWidths.GetDisplayIndex(objColumnHeader.Tag)
300:        If intDisplayIndex <> -1 And intDisplayIndex < lvResult.Columns.Count Then objColumnHeader.DisplayIndex = intDisplayIndex
310:    Next
320:    lvResult.ResumeLayout()
330:    If blnSearchAgain Then Search()
340:    Exit Sub
PROC_ERR:
350:    subGlobalErrorHandler(Err, Erl, "Search.subsetupListViewColumns", "")
    End Sub

#End Region

#Region "Report"

    ''' <summary>The report goes to both the editor tab and the browser tab.</summary>
    Private Sub ToHTML(ByVal strNewHTML As String)
10:     On Error GoTo PROC_ERR
20:     wwwReportEditor.HTML = strNewHTML
30:     webBrowser.DocumentText = strNewHTML
40:     Exit Sub
PROC_ERR:
50:     subGlobalErrorHandler(Err, Erl, "Search.ToHTML", "")
    End Sub

#End Region

#Region "Print and export of the selected tickets"

    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        PrintTicket()
    End Sub

    ''' <summary>Loads the selected ticket from its list and prints it (cDataEmpty.PrintTicket).</summary>
    Private Sub PrintTicket()
10:     On Error GoTo ErrHandler
20:     If lvResult.SelectedItems.Count <> 1 Then Exit Sub
30:     Dim objTicket As cDataEmpty = LoadSelectedTicket(lvResult.SelectedItems(0))
40:     If objTicket IsNot Nothing Then objTicket.PrintTicket(wwwReportEditor)
50:     Exit Sub
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "Search.PrintTicket", "")
    End Sub

    ''' <summary>
    ''' The ticket of a result row (its Tag is the ID, its second column prefix-ID), read from the
    ''' list of its prefix; Nothing when the row names no configured list or the ticket is gone.
    ''' </summary>
    Private Function LoadSelectedTicket(ByVal lvItem As ListViewItem) As cDataEmpty
10:     On Error GoTo ErrHandler
20:     Dim intID As Integer = 0
30:     If IsNumeric(lvItem.Tag) Then intID = CInt(lvItem.Tag)
40:     Dim strPrefix As String = mCommonCodes.GetPrefixCodeFromPrefixCodeIDString(lvItem.SubItems(1).Text)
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
    ''' Writes the selected tickets in the format strExt (PDF, XPS, XLS, XLSX, DOC, DOCX, RTF, ODT,
    ''' XML, HTM, MHT, TXT): one ticket to strPath (or the file the save dialog gives), several to a
    ''' chosen folder as prefix-ID.ext.
    ''' </summary>
    Public Sub ExportToFile(ByVal strExt As String, Optional ByVal strPath As String = "")
10:     On Error GoTo ErrHandler
20:     Dim objTicket As cDataEmpty
30:     If lvResult.SelectedItems.Count = 1 Then
40:         objTicket = LoadSelectedTicket(lvResult.SelectedItems(0))
50:         If objTicket IsNot Nothing Then objTicket.ExportToFile(strExt, fps, SaveFileDialog1, strPath)
60:     ElseIf lvResult.SelectedItems.Count > 1 Then
70:         If strPath = "" Then
80:             FBD.ShowNewFolderButton = True
90:             FBD.Description = LANG_CHOOSE_FOLDER_TO_SAVE_TICKETS
100:            If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then strPath = FBD.SelectedPath
110:        End If
120:        If Not My.Computer.FileSystem.DirectoryExists(strPath) Then Exit Sub
130:        For Each lvItem As ListViewItem In lvResult.SelectedItems
140:            objTicket = LoadSelectedTicket(lvItem)
150:            If objTicket IsNot Nothing Then objTicket.ExportToFile(strExt, fps, SaveFileDialog1, IO.Path.Combine(strPath, lvItem.SubItems(1).Text & "." & LCase(strExt)))
160:        Next
170:    End If
180:    Exit Sub
ErrHandler:
190:    subGlobalErrorHandler(Err, Erl, "Search.ExportToFile", strExt)
    End Sub

    Private Sub cmdExport_ButtonClick(sender As Object, e As EventArgs) Handles cmdExport.ButtonClick
        ExportToFile("PDF")
    End Sub
    Private Sub ExportAsExcel20072013XLSXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcel20072013XLSXToolStripMenuItem.Click
        ExportToFile("XLSX")
    End Sub
    Private Sub ExportAsExcelSheetXLSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsExcelSheetXLSToolStripMenuItem.Click
        ExportToFile("XLS")
    End Sub
    Private Sub ExportAsOpenOfficeDocumentODTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsOpenOfficeDocumentODTToolStripMenuItem.Click
        ExportToFile("ODT")
    End Sub
    Private Sub ExportAsPlainTextTXTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsPlainTextTXTToolStripMenuItem.Click
        ExportToFile("TXT")
    End Sub
    Private Sub ExportAsRichTextRTFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsRichTextRTFToolStripMenuItem.Click
        ExportToFile("RTF")
    End Sub
    Private Sub ExportAsSingleArchivedWebpageMHTToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsSingleArchivedWebpageMHTToolStripMenuItem.Click
        ExportToFile("MHT")
    End Sub
    Private Sub ExportAsWebPageHTMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWebPageHTMLToolStripMenuItem.Click
        ExportToFile("HTM")
    End Sub
    Private Sub ExportAsWordDocument20072010DOCXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument20072010DOCXToolStripMenuItem.Click
        ExportToFile("DOCX")
    End Sub
    Private Sub ExportAsWordDocument972003DOCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsWordDocument972003DOCToolStripMenuItem.Click
        ExportToFile("DOC")
    End Sub
    Private Sub ExportAsXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXMLToolStripMenuItem.Click
        ExportToFile("XML")
    End Sub
    Private Sub ExportAsXPSDocumentToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportAsXPSDocumentToolStripMenuItem.Click
        ExportToFile("XPS")
    End Sub

#End Region

#Region "Reply"

    ''' <summary>
    ''' A reply to the caller of the selected ticket with the ticket's conversation below it (the
    ''' split button itself and its "include" items), without it, or from the reply template.
    ''' </summary>
    Private Sub cmdReply_ButtonClick(sender As Object, e As EventArgs) Handles cmdReply.ButtonClick
        Reply(True)
    End Sub
    Private Sub cmsReplyInclude_Click(sender As Object, e As EventArgs) Handles cmsReplyInclude.Click, IncludePastConversationsToolStripMenuItem.Click
        Reply(True)
    End Sub
    Private Sub cmsReplyDontInclude_Click(sender As Object, e As EventArgs) Handles cmsReplyDontInclude.Click, WithoutPastConversationsToolStripMenuItem.Click
        Reply(False)
    End Sub
    Private Sub cmsReplyTemplate_Click(sender As Object, e As EventArgs) Handles cmsReplyTemplate.Click, UsingTemplateToolStripMenuItem.Click
        ReplyToCallerUsingTemplate()
    End Sub

    ''' <summary>
    ''' The reply mail with the ticket's body (mReplyToTickets) and strReply, the reply header, at
    ''' its top. Returns what the helper returns: the moved item when images were embedded.
    ''' </summary>
    Private Function SetEmailWithTicketBodyFromID(ByRef objEmail As Object, ByVal TicketID As Integer, ByVal strReply As String) As Object
10:     On Error GoTo ErrHandler
20:     Dim objMoved As Object = mReplyToTickets.SetEmailWithTicketBodyFromID(objEmail, TicketID)
30:     Dim objTarget As Object = IIf(objMoved Is Nothing, objEmail, objMoved)
40:     If strReply <> "" Then
50:         Dim strBody As String = objTarget.HTMLBody & ""
60:         Dim intBody As Integer = InStr(1, strBody, "<BODY>", CompareMethod.Text)
70:         If intBody > 0 Then
80:             objTarget.HTMLBody = Strings.Left(strBody, intBody + 5) & strReply & Mid(strBody, intBody + 6)
90:         Else
100:            objTarget.HTMLBody = strReply & strBody
110:        End If
120:    End If
130:    Return objMoved
ErrHandler:
140:    subGlobalErrorHandler(Err, Erl, "Search.SetEmailWithTicketBodyFromID", CStr(TicketID))
        Return Nothing
    End Function

#End Region

#Region "Dashboard"

    ''' <summary>
    ''' A new ticket in the chosen list, through the list's own new-item form in the browser (as the
    ''' program opens a new KB article).
    ''' </summary>
    Private Sub cbNewIncident_Click(sender As Object, e As EventArgs) Handles cbNewIncident.Click
10:     On Error GoTo ErrHandler
20:     Dim strKey As String = cmbSharePointListsWIN7.Text
30:     If Not objTeamSettings.objConfiguredListsMail.DicList.ContainsKey(strKey) Then tsWarning.Text = LANG_CHOOSE_A_LIST : Exit Sub
40:     Dim objList As cConfiguredList = objTeamSettings.objConfiguredListsMail.DicList.Item(strKey)
50:     Dim strListAsURL As String = Trim(ReadSettingFromRegistry("", objList.ListSiteURL & "/" & objList.ListName, ""))
60:     If strListAsURL = "" Then strListAsURL = FilterOutSymbolsFromListName(objList.ListName)
70:     Dim strURL As String = fncClearEndSlash(mFileHandling.getURLwithHTTP(objList.ListSiteURL, False)) & "/Lists/" & strListAsURL & "/NewForm.aspx"
80:     Process.Start(Replace(strURL, " ", "%20"))
90:     Exit Sub
ErrHandler:
100:    subGlobalErrorHandler(Err, Erl, "Search.cbNewIncident_Click", "")
    End Sub

    ''' <summary>Minutes (format 0) or hours (1) of the team's dashboard refresh, in milliseconds; 0 when it is off.</summary>
    Private Function GetRefreshDashboardDuration() As Integer
        If objTeamSettings.intRefreshDashboard = 0 Or objTeamSettings.intRefreshDashboardDuration <= 0 Then Return 0
        If objTeamSettings.intRefreshDashboardTimeFormat = 1 Then Return objTeamSettings.intRefreshDashboardDuration * 3600000
        Return objTeamSettings.intRefreshDashboardDuration * 60000
    End Function

    ''' <summary>The dashboard's counts are loaded again at each refresh tick.</summary>
    Private Sub timerRefresh_Tick(sender As Object, e As EventArgs) Handles timerRefresh.Tick
        If blnFullyLoaded Then TimerSummary.Enabled = True
    End Sub

    ''' <summary>A box's caption does what its count does.</summary>
    Private Sub SummaryCaption_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblToday.LinkClicked, lblTotal.LinkClicked, lblOpen.LinkClicked, lblResolved.LinkClicked, lblUnassigned.LinkClicked, lblBreachedToday.LinkClicked, lblBreachWeek.LinkClicked, lblRejected.LinkClicked, lblDueLastWeek.LinkClicked, lblDueToday.LinkClicked, lblDueThisWeek.LinkClicked, lblDueNextWeek.LinkClicked
10:     On Error GoTo ErrorHandler
20:     If txtKeyword.Tag = "-1" Then Exit Sub
30:     Dim dicCounts As New Dictionary(Of LinkLabel, LinkLabel) From {
            {lblToday, lblCountToday}, {lblTotal, lblCountTotal}, {lblOpen, lblCountOpen}, {lblResolved, lblCountResolved},
            {lblUnassigned, lblCountUnassigned}, {lblBreachedToday, lblCountBreachedToday}, {lblBreachWeek, lblCountBreachWeek},
            {lblRejected, lblCountRejected}, {lblDueLastWeek, lblCountDueLastWeek}, {lblDueToday, lblCountDueToday},
            {lblDueThisWeek, lblCountDueThisWeek}, {lblDueNextWeek, lblCountDueNextWeek}}
40:     Dim lblCaption As LinkLabel = CType(sender, LinkLabel)
50:     blnSearchClicked = False
60:     TimeSearchAction(dicCounts(lblCaption).Tag, ActiveSummaryHeading(lblCaption, dicCounts(lblCaption)))
70:     Exit Sub
ErrorHandler:
80:     subGlobalErrorHandler(Err, Erl, "adxSummary.SummaryCaption_LinkClicked", "")
    End Sub

#End Region

End Class
