' Holds the search form's load and close logic, the report query's column list, the result status
' text and a days-in-month helper. On load, subSetCaptions creates objUISettings and reads the
' settings for the current SearchMode. It then fills every combo box in a fixed order and restores
' the saved selections by index. It also rebuilds the layout when SearchMode is the summary
' report. On closing, SaveUISettings writes the selections back into the same objUISettings
' object, so Load must run before FormClosing. SelectedFields and UpdateSearchResults both branch
' on blnAppointmentMode to pick between appointment and task data.
Partial Public Class frmSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each combo is cleared before it is filled, so calling this again does not duplicate items.
    ''' The saved settings restored further down are plain SelectedIndex positions into these lists.
    ''' Inserting or reordering an Add call therefore changes which entry an old saved index
    ''' selects. The activity list is filled only for the first project, and only if
    ''' AllTasksProjects has a matching key.
    ''' </summary>
    Private Sub subSetCaptions()
10:     On Error GoTo errHandler

20:     objUISettings = New cUISettings
30:     objUISettings.ReadReportUIValues(SearchMode)

40:     tSearchLayout.Dock = DockStyle.Fill

        '   cmsEdit
50:     cmsEdit.ImageList = Me.ilSearch

        '   cmsEdit.Items in order
60:     cmdInfo2.ImageKey = "info"
70:     cmdEdit2.ImageKey = "edit"
80:     cmdPrint2.ImageKey = "print"
90:     cmdDelete2.ImageKey = "delete"
120:    cmdExport2.ImageKey = "pdf"

        '   tb - listview toolbar
130:    tb.ImageList = Me.ilSearch

        '   tb
140:    cmdInfo.ImageKey = "info"
150:    cmdEdit.ImageKey = "edit"
160:    cmdDelete.ImageKey = "delete"

        '   report
190:    cmdPrint.ImageKey = "print"

        '   export
200:    cmdExport.ImageKey = "pdf"


        'Start setting the captions - Tab 1: Search
210:    Dim lngIndex As Integer = 0

220:    Dim TopCaption As String = ""

        '   Reset the toolbar buttons
230:    ResetToolbar()

        '   Clear items
240:    cmbReportType.Items.Clear()
250:    cboTimePeriod.Items.Clear()
260:    cmbSearchFields.Items.Clear()
270:    cmbGroupBy.Items.Clear()


        '   Project
290:    cmbProject.Items.Clear()

        '   Activity
300:    cmbActivity.Items.Clear()

310:    cboCustomFieldNames.Items.Clear()


320:    With cmbReportType
330:        .Items.Add(LANG_ANY)
340:        .Items.Add(LANG_TIMESHEETS_STARTING)
350:        .Items.Add(LANG_TIMESHEETS_ENDING)
360:        .Items.Add(LANG_TIMESHEETS_REPORTING)
370:        .Items.Add(LANG_TIMESHEETS_ONGOING)
380:
390:
400:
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

        '   this is the "Search by" field in the UI
610:    With cmbSearchFields
620:        .Items.Add(LANG_NONE)
630:        .Items.Add(LANG_KEYWORDS)
640:        .Items.Add(LANG_PROJECT_ACTIVITY)
660:        .Items.Add(LANG_DURATION)
670:        .Items.Add(LANG_BILLABLE_HOURS)
680:        .Items.Add(LANG_IMPORTANCE)
690:        .Items.Add(LANG_CUSTOM_LISTS)
700:
        End With

710:    With cmbGroupBy
720:        .Items.Add(LANG_NONE)
730:        .Items.Add(LANG_PROJECT)
740:        .Items.Add(LANG_ACTIVITY)
760:        .Items.Add(LANG_IMPORTANCE)
770:        .Items.Add(LANG_CATEGORIES)
780:
        End With

        '   List
790:    subsetupListViewColumns()

        '   Search by - duration - operators
810:    With cboOperators
820:        .Items.Add("=")
830:        .Items.Add(">")
840:        .Items.Add("<")
850:        .Items.Add(">=")
860:        .Items.Add("<=")

870:        .SelectedIndex = 0
880:
        End With

        '   project
890:    subAddToComboOrList(cmbProject, objGlobalSettings.Projects.dicList, True)
900:    If cmbProject.Items.Count > 0 Then
            '   pre-set caption
910:        cmbProject.Text = cmbProject.Items.Item(0)

920:        If objGlobalSettings.AllTasksProjects.ContainsKey(Trim(cmbProject.Text)) = True Then
                '   activity
930:            subAddToComboOrList(cmbActivity, objGlobalSettings.AllTasksProjects.Item(Trim(cmbProject.Text)).dicList, True)
940:
            End If
950:
        End If

        '   importance
960:    cmbImportance.Items.Clear()

970:    With cmbImportance.Items
980:        .Add("Low")
990:        .Add("Normal")
1000:       .Add("High")
1010:
        End With

        '   custom field
        '   --------------------------------------

1020:   objGlobalSettings.objCustomLists.ToComboBox(cboCustomFieldNames, False)

1030:   If cboCustomFieldNames.Items.Count > 0 Then
1040:       On Error Resume Next
            '   pre-set caption
1050:       cboCustomFieldNames.Text = cboCustomFieldNames.Items.Item(0)

1060:       Call Err.Clear()
1070:
        End If

1080:   On Error GoTo errHandler

1090:   Call MoveControl(FrameProblem, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1100:   Call MoveControl(FrameCustomFields, FrameKeyword.Left, FrameKeyword.Top, 0, 0)

1120:   Call MoveControl(FrameImportance, FrameKeyword.Left, FrameKeyword.Top, 0, 0)
1130:   Call MoveControl(frameDuration, FrameKeyword.Left, FrameKeyword.Top, 0, 0)

        '   "Search by" group-boxes
1140:   FrameKeyword.Visible = False
1150:   FrameProblem.Visible = False
1160:   FrameImportance.Visible = False
1170:   FrameCustomFields.Visible = False

1190:   frameDuration.Visible = False


        '   previously saved values for controls
        '   note that listview already updated: 'subsetupListViewColumns'

1200:   On Error Resume Next

        '   00. - "Search by"
1210:   cmbSearchFields.SelectedIndex = objUISettings.Report_SearchByIndex


        '   01. - Period
1220:   cboTimePeriod.SelectedIndex = objUISettings.Report_TimePeriodIndex


        '   03.
        '   report type  - "Date"
1230:   cmbReportType.SelectedIndex = objUISettings.Report_DateTypeIndex


        '   05. - "Group By"
1240:   cmbGroupBy.SelectedIndex = objUISettings.Report_GroupByIndex

        ' Ends the On Error Resume Next block used for restoring the saved indexes, where an
        ' out-of-range value such as 99 just leaves the combo unchanged. A saved Minimized state
        ' is turned into Normal and the saved size is then skipped. A Maximized state still gets
        ' the saved width and height, which take effect when restored. The start date defaults to
        ' seven days before now. In summary-report mode, tb leaves the layout,
        ' tlpSummaryReportToolbar takes row 1, lvResult moves into the tbList tab, and tabMain
        ' takes row 2. Otherwise the edit and delete commands are shown.
        On Error GoTo errHandler


        '   06. - Extra
1460:   If (objUISettings.Report_TimeSheetType = 0) Then
            '   Appointment
1470:       optAppointments.Checked = True
1480:
        Else
            '   Task
1490:       optTasks.Checked = True
1500:
        End If


        '   07. - Window - maximize / width / height
1510:   Me.WindowState = objUISettings.Report_WindowState

1520:   If Me.WindowState = FormWindowState.Minimized Then
1530:       Me.WindowState = FormWindowState.Normal
1540:
        Else
1550:       Me.Width = objUISettings.Report_Width
1560:       Me.Height = objUISettings.Report_Height
1570:
        End If

        '   08. - dates(s)
1580:   dtStart.Value = DateAdd(DateInterval.Day, -7, Now())
1590:   dtEnd.Value = Now()
1600:   dtOn.Value = Now()

1610:   If SearchMode = enSearchMode.SummaryReport Then
            '   Add to the table
1620:       Me.tSearchLayout.Controls.Remove(Me.tb)
1630:       Me.tb.Visible = False

1640:       Me.tSearchLayout.Controls.Add(Me.tlpSummaryReportToolbar, 0, 1)
1650:       Me.tlpSummaryReportToolbar.Visible = True
1660:       Me.tlpSummaryReportToolbar.Dock = DockStyle.Fill

            '   Add to the table
1670:       Me.lvResult.Visible = False
1680:       Me.tSearchLayout.Controls.Remove(Me.lvResult)
1690:       Me.tabMain.TabPages("tbList").Controls.Add(Me.lvResult)
1700:       Me.lvResult.Visible = True
1710:       Me.lvResult.Dock = DockStyle.Fill

1720:       Me.tSearchLayout.Controls.Add(Me.tabMain, 0, 2)
1730:       Me.tabMain.Dock = DockStyle.Fill
1740:       Me.tabMain.Visible = True
1820:
        Else
1880:       cmdEdit.Visible = True
1890:       cmdDelete.Visible = True

            '   right panel - context menu 'Edit & Delete'
1930:       sepEdit.Visible = True

            '   context menu - 'Info edit delete'
1950:       cmdEdit2.Visible = True
1960:       cmdDelete2.Visible = True

1990:       sepDelete2.Visible = True

2000:
        End If

2010:   Me.TopMost = False

2020:   Call Err.Clear()

2030:   Exit Sub
' Reached from any line after the first On Error GoTo, outside the Resume Next ranges. Erl()
' passes the label of the failing line, for example 1510 if applying the window state fails.
errHandler:
2040:   Call subGlobalErrorHandler(Err, Erl(), "Search.SetCaptions", "")
    End Sub

    ''' <summary>
    ''' Mirrors subSetCaptions: the same index fields are written back, and TimeSheetType is stored
    ''' as 0 for appointments and 1 for tasks, matching the read. Column widths are keyed by each
    ''' header's Tag, and columns with an empty Tag are skipped. The sort order comes from the "&gt;
    ''' " or "&lt; " prefix of the sorting header's text. With neither prefix,
    ''' Report_SortingColumnOrder keeps its previous value. WindowState is saved unless minimized,
    ''' and the size only when Normal, so a maximized close keeps the last normal size.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error GoTo errHandler

        'save the value
20:     With objUISettings
            'Save the current settings
30:         Dim objColumnsWidths As New cColumnsWidths, objColumnWidth As cColumnWidth
40:
50:

            'Save columns widths of the referred listview
60:         For Each pCol As ColumnHeader In Me.lvResult.Columns
70:             objColumnWidth = New cColumnWidth

80:             objColumnWidth.ColumnName = pCol.Tag                '   tag    -   column name
90:             objColumnWidth.ColumnWidth = pCol.Width
100:            objColumnWidth.DisplayIndex = pCol.DisplayIndex


                '   only for columns that have any data
110:            If objColumnWidth.ColumnName <> "" Then

120:                objColumnsWidths.DicList.Add(objColumnWidth.ColumnName, objColumnWidth)

130:
                End If
140:
            Next pCol

150:        .Report_ColumnsWidths = objColumnsWidths.ToText()
160:        .Report_TimePeriodIndex = cboTimePeriod.SelectedIndex   '   "Period" (year, month)
170:        .Report_DateTypeIndex = cmbReportType.SelectedIndex     '   Date type (starting ..., ending ...)
180:        .Report_SearchByIndex = cmbSearchFields.SelectedIndex   '   Search by  (project / activity / keywords ...)


            'save the sorting order
190:        If m_SortingColumn IsNot Nothing Then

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

270:        objUISettings.Report_GroupByIndex = cmbGroupBy.SelectedIndex   'col - "Group By"

            '   6.
            '   ========================
            '   * type (tasks, appointments)

390:        If optAppointments.Checked = True Then
400:            objUISettings.Report_TimeSheetType = 0      '   appointment
410:
            Else
420:            objUISettings.Report_TimeSheetType = 1      '   task
430:
            End If

            '   7.
            '   ========================
            '   * width, height, maximized


440:        If Me.WindowState <> FormWindowState.Minimized Then
450:            .Report_WindowState = Me.WindowState
460:
            End If

470:        If Me.WindowState = FormWindowState.Normal Then
480:            .Report_Width = Me.Width
490:            .Report_Height = Me.Height
500:
            End If

510:
        End With
        ' Uses the same SearchMode key as ReadReportUIValues in subSetCaptions, so each mode keeps
        ' its own stored settings. It runs after the With block but is still covered by
        ' errHandler.
        objUISettings.SaveReportUIValues(SearchMode)

520:    Exit Sub
' The Exit Sub above keeps normal flow out of this handler. Errors are reported with the failing
' line label and the "Search.SaveUISettings" tag.
errHandler:
530:    Call subGlobalErrorHandler(Err, Erl(), "Search.SaveUISettings", "")
    End Sub

    Private Sub frmSearch_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Depends on objUISettings having been created by subSetCaptions during Load; the saved
        ' values are the ones the form shows at close time.
        Call SaveUISettings()
    End Sub

    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' subSetCaptions sets TopMost to False again at its end, so the form does not stay above
        ' other windows either way.
        Me.TopMost = False

        ' Builds all combo contents and restores saved selections before the form is first shown.
        Call subSetCaptions()

    End Sub


    '   Sort

    '   Total columns 


    '   Report actions


    Private Function SelectedFields() As String
10:     On Error GoTo errHandler

        '   ------------------------------------------
20:     Dim MandatoryList As List(Of String) = New List(Of String)

30:     Dim strSpecificFields As String = ""
40:     Dim strLimitSelectedFields As String = ""
50:     Dim strWhere As String = ""
60:

        '   Mandatory fields for all queries
        '   ----------------------------------------------------------
70:     MandatoryList.Add("ID")
80:     MandatoryList.Add("Subject")

110:    MandatoryList.Add("StartDate")
120:    MandatoryList.Add("ProjectValue")
130:    MandatoryList.Add("ActivityValue")
140:    MandatoryList.Add("TotalCost")

        ' The column list is built in order: six fixed columns, then two mode-specific columns,
        ' ReportedDate, an optional group-by column, then the user's chosen columns. A chosen
        ' column is skipped if it is already present or is Duration or EndDate, so in task mode
        ' those two never appear. Each name is bracketed and joined with ", ". For example,
        ' appointment mode with no grouping and no chosen columns gives "SELECT [ID], [Subject],
        ' [StartDate], [ProjectValue], [ActivityValue], [TotalCost], [EndDate], [Duration],
        ' [ReportedDate] from tReportedAppointments".
        Dim strTables As String

        '   Mode
150:    If (blnAppointmentMode = True) Then
160:        strTables = " from tReportedAppointments"

            '   ---------------------------------------------
170:        MandatoryList.Add("EndDate")
180:        MandatoryList.Add("Duration")
190:
        Else
200:        strTables = " from tReportedTasks"

            '   ---------------------------------------------
210:        MandatoryList.Add("DueDate")
220:        MandatoryList.Add("TotalWork")
230:
        End If '   (blnAppointmentMode = True)


        '   dates
240:    MandatoryList.Add("ReportedDate")

        '   importance / categories - add only when grouping by them
        '   --------------------------------------------
250:    Select Case cmbGroupBy.Text

            ' No extra column is needed because ProjectValue is already in the mandatory list.
            Case LANG_PROJECT
                '   do nothing
260:

            ' ActivityValue is already mandatory, so grouping by activity adds nothing.
            Case LANG_ACTIVITY
                '   do nothing
290:

            ' Added before the chosen columns are merged, so the Contains check stops a second
            ' [Importance] if the user also chose that column.
            Case LANG_IMPORTANCE
                '   Add in this case, if not all fields have been already selected beforehand
300:            MandatoryList.Add("Importance")
310:

            ' Categories is treated like Importance: added once here, and skipped later if it is
            ' also among the chosen columns.
            Case LANG_CATEGORIES
                '   Add in this case, if not all fields have been already selected beforehand
320:            MandatoryList.Add("Categories")
330:

        End Select

340:    If CurrentChosenColumns.DicList.Count > 0 Then
350:        For Each strField As String In CurrentChosenColumns.DicList.Values
360:            If MandatoryList.Contains(strField) = False Then
                    '   mandatory fields already added before
370:                If strField <> "Duration" And strField <> "EndDate" Then
380:                    MandatoryList.Add(strField)
390:
                    End If
400:
                End If
410:
            Next
420:
        End If


        '   2. For selected fields
        '   --------------------------------------------------------------------------

430:    For Each strField As String In MandatoryList
440:        If strSpecificFields = "" Then
450:            strSpecificFields = "[" & strField & "]"
460:
            Else
470:            strSpecificFields = strSpecificFields & ", [" & strField & "]"
480:
            End If
490:
        Next strField

500:    strSpecificFields = "SELECT " & strSpecificFields & strTables

510:    SelectedFields = strSpecificFields


        ' On success the function returns the assembled SELECT text. If an error jumps to
        ' errHandler before SelectedFields is assigned, the String result stays Nothing, so
        ' callers get no query text.
        Exit Function
' Errors here are reported with the failing line label under the "SelectedFields" tag.
errHandler:
530:    Call subGlobalErrorHandler(Err, Erl(), "SelectedFields", "")
    End Function

    '   Updates search results (completed, ongoing)
    Private Sub UpdateSearchResults()
10:     On Error GoTo errHandler

20:     intTotalTimeSheetsFound = Me.lvResult.Items.Count

        '   code has to be agnostic of mode
30:     Me.tsWarning.Text = ""

40:     Me.tsColorOngoing.Text = "Ongoing" & " (" & intOngoing & ")"

50:     Me.tsColorCompleted.Text = "Completed" & " (" & intCompleted & ")"

60:

70:     Me.tsTotalTimeSheets.Text = "Total: " & intTotalTimeSheetsFound

80:     If blnAppointmentMode = True Then
90:         Me.tsTotalTimeSheets.Image = Me.ilSearch.Images("appointment")
100:
        Else
110:        Me.tsTotalTimeSheets.Image = Me.ilSearch.Images("task")
120:
        End If

130:    If intTotalTimeSheetsFound = 0 Then
140:        Me.tsWarning.Text = "Search Result : No timesheets found!"
150:
        ElseIf intTotalTimeSheetsFound >= 1 Then
160:        Me.tsWarning.Text = "Search Result : " & intTotalTimeSheetsFound & " timesheets found!"
170:
        End If

180:    Me.tsWarning.Visible = True


190:    Exit Sub
' The total comes from the current lvResult item count. The ongoing and completed counters are
' shown as they stand, so they must already hold this search's values. The status icon follows
' blnAppointmentMode. For example, three items give "Search Result : 3 timesheets found!" and zero
' items give the "No timesheets found!" text.
errHandler:
200:    Call subGlobalErrorHandler(Err, Erl(), "UpdateSearchResults", "")
    End Sub

    ''' <summary>
    ''' Returns the number of days in the given month. February is judged by the current year from
    ''' Now, not by any year passed in. On Error Resume Next means no error reaches the caller.
    ''' </summary>
    Private Function TotalDays(ByVal intMonth As Integer) As Integer
10:     On Error Resume Next

20:     Select Case intMonth
            ' January, March, May, July, August, October and December have 31 days.
            Case 1, 3, 5, 7, 8, 10, 12
30:             TotalDays = 31
40:
            ' A current year divisible by 4 gives 29, any other year gives 28; no century rule is
            ' applied.
            Case 2
50:             If Year(Now) Mod 4 = 0 Then
60:                 TotalDays = 29
70:
                Else
80:                 TotalDays = 28
90:
                End If
100:
            ' April, June, September and November land here. So does any out-of-range value such
            ' as 0 or 13, which also returns 30.
            Case Else
110:            TotalDays = 30
120:
        End Select

        ' Clears the error state left by On Error Resume Next, so the caller does not see a stale
        ' Err.
        Call Err.Clear()
    End Function

End Class
