Imports System.Data.OleDb
Imports Microsoft.Win32
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.Common

''' <summary>
''' The statistics window's task cube, its date hierarchies, the grid/chart options read back from
''' the registry, the two-dimension reports and the view buttons (predefined views, saved views),
''' as in the database line's viewer (076).
''' </summary>
Partial Public Class frmMain

    ''' <summary>
    ''' Builds the cube over the local copy of the published tasks (tblTable): items, cost, work
    ''' (total or actual work as the command line says) and billable hours per project, activity,
    ''' member, subject and status, with start, due, completion and report dates.
    ''' </summary>
    Public Sub subLoadTaskCube(strConn As String, Optional UserName As String = "")
        Dim m_Adapter As OleDbDataAdapter
        Dim MyDs As New DataSet
        Dim MyConnection As New OleDbConnection
        Dim m_Measure As TCubeMeasure
        Dim m_HierProjects, m_HierActivities As TCubeHierarchy
        Dim strWork As String

10:     On Error GoTo subError

20:     ResetGrid()
30:     ResetChart()
40:     TolapCube1.Active = False
50:     TolapCube1.Measures.Clear()
60:     TolapCube1.Dimensions.Clear()
70:     MyConnection.ConnectionString = strConn
80:     m_Adapter = New OleDbDataAdapter("Select * FROM tblTable", MyConnection)
90:     Call m_Adapter.Fill(MyDs)
100:    If MyDs.Tables.Count = 0 Then Exit Sub
110:    Mytable = MyDs.Tables(0)
120:    If Mytable.Rows.Count = 0 Then
130:        subSendMessage("There are no records in the particular SharePoint list to analzye!", False)
140:        SubEnd()
150:    End If

160:    strWork = IIf(blnUseTotalTask, "TotalWork", "ActualWork")
170:    TolapCube1.DataSource = Mytable
180:    With TolapCube1
190:        m_Measure = .AddMeasure(Mytable, "ID", "Items")
200:        m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Count
210:        If Mytable.Columns.Contains("TotalCost") Then
220:            m_Measure = .AddMeasure(Mytable, "TotalCost", "Total Cost")
230:            m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum
240:            m_Measure = .AddMeasure(Mytable, "TotalCost", "Cost (Average)")
250:            m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Average
260:        End If
270:        If Mytable.Columns.Contains(strWork) Then
280:            m_Measure = .AddMeasure(Mytable, strWork, IIf(blnUseTotalTask, "Total Work", "Actual Work"))
290:            m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum
300:        End If
310:        If Mytable.Columns.Contains("BillableHours") Then
320:            m_Measure = .AddMeasure(Mytable, "BillableHours", "Billable Hours")
330:            m_Measure.AggregateFunction = Global.RadarSoft.Common.TFunction.Sum
340:        End If
350:        .AddDimension("Projects")
360:        m_HierActivities = .AddHierarchy("Projects", Mytable, "ActivityValue", "", "Activity")
370:        m_HierProjects = .AddHierarchy("Projects", Mytable, "ProjectValue", "", "Project")
380:        .MakeUpCompositeHierarchy("Projects", "Activities per Project", {m_HierProjects, m_HierActivities})
390:        .AddDimension("Reported By")
400:        .AddHierarchy("Reported By", Mytable, "ReportedBy", "", "Reported By")
410:        .AddDimension("Subject")
420:        .AddHierarchy("Subject", Mytable, "Subject", "", "Subject")
430:        If Mytable.Columns.Contains("Status") Then
440:            .AddDimension("Status")
450:            .AddHierarchy("Status", Mytable, "Status", "", "Status")
460:        End If
470:        AddDateHierarchy("ReportedDate", "Reported Date", Mytable)
480:        AddDateHierarchy("StartDate", "Start Date", Mytable)
490:        If Mytable.Columns.Contains("DueDate") Then AddDateHierarchy("DueDate", "Due Date", Mytable)
500:        If Mytable.Columns.Contains("DateCompleted") Then AddDateHierarchy("DateCompleted", "Date Completed", Mytable)
510:        .Active = True
520:    End With

530:    TolapChart1.Cube = TolapCube1
540:    TolapGrid1.Cube = TolapCube1
550:    TolapGrid1.ShowToolbox = True
560:    TolapChart1.ShowToolbox = True
570:    MyConnection.Close()
        Exit Sub

subError:
        If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
            mErrorKBDialog.ShowErrorPeldeNorKBSite("https://support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err, Erl, "OLAP.fMain.subLoadTaskCube")
            Err.Clear()
        Else
580:        subGlobalErrorHandler(Err, Erl, "OLAP.fMain.subLoadTaskCube", "")
        End If
    End Sub

    Private Sub AddDateHierarchy(ByVal strFieldName As String, ByVal strFieldCaption As String, ByRef Mytable As DataTable)
        With TolapCube1
            .AddBIHierarchy(strFieldCaption, Mytable, "Year - " & strFieldCaption, strFieldName, TBIMembersType.byYear)
            .AddBIHierarchy(strFieldCaption, Mytable, "Quarter - " & strFieldCaption, strFieldName, TBIMembersType.byQuarter)
            .AddBIHierarchy(strFieldCaption, Mytable, "Month - " & strFieldCaption, strFieldName, TBIMembersType.byMonth)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Week - " & strFieldCaption, strFieldName, TBIMembersType.byWeekDay)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Month - " & strFieldCaption, strFieldName, TBIMembersType.byMonthDay)
            .AddBIHierarchy(strFieldCaption, Mytable, "Day of the Year - " & strFieldCaption, strFieldName, TBIMembersType.byYearDay)
            .AddBIHierarchy(strFieldCaption, Mytable, "Week Of the year - " & strFieldCaption, strFieldName, TBIMembersType.byWeek)
            .AddBIHierarchy(strFieldCaption, Mytable, "Month Number - " & strFieldCaption, strFieldName, TBIMembersType.byMonthNum)
            .AddBIHierarchy(strFieldCaption, Mytable, "Hour - " & strFieldCaption, strFieldName, TBIMembersType.byHour)
            .MakeUpCompositeHierarchy(strFieldCaption, strFieldCaption, New String() {"Year - " & strFieldCaption, "Quarter - " & strFieldCaption, "Month - " & strFieldCaption, "Day of the Month - " & strFieldCaption, "Hour - " & strFieldCaption})
        End With
    End Sub

    Private Sub ReadSettingsFromRegistry()

10:     On Error Resume Next

        'if no settings then save settings with default values
20:     If mRegistry.KeyExists(RegistryHive.CurrentUser, "Software\PeldeNor\TTS\GridSettings") = False Then
30:         SaveSettingsToRegistry()
40:     End If


50:     With TolapGrid1

            'read grid settings
60:         .OLAPExport.Skin = CInt(ReadGridSettings("Skin"))
70:         .OLAPExport.Options.Author = CStr(ReadGridSettings("Author"))
80:         .OLAPExport.Options.Title = CStr(ReadGridSettings("Title"))
90:         .OLAPExport.Options.PageOrientation = CInt(ReadGridSettings("PageOrientation"))
100:        .OLAPExport.Options.PageBreakeMode = CInt(ReadGridSettings("PageBreakeMode"))
110:        .OLAPExport.Options.PrintColCaptions = CBool(ReadGridSettings("PrintColCaptions"))
120:        .OLAPExport.Options.PrintRowCaptions = CBool(ReadGridSettings("PrintRowCaptions"))
130:        .OLAPExport.Options.Unit = CInt(ReadGridSettings("Unit"))

140:        .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadGridSettings("CellCaptionView.AlignLine"))
150:        .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadGridSettings("CellCaptionView.AlignText"))
160:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.Background")))
170:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.BorderColor")))
180:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadGridSettings("CellCaptionView.font")))
190:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.ForeColor")))
200:        .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadGridSettings("CellDataTotalView.AlignLine"))
210:        .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadGridSettings("CellDataTotalView.AlignText"))
220:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.Background")))
230:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.BorderColor")))
240:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataTotalView.Font")))
250:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.ForeColor")))
260:        .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadGridSettings("CellDataView.AlignLine"))
270:        .OLAPExport.Options.CellDataView.AlignText = CInt(ReadGridSettings("CellDataView.AlignText"))
280:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataView.Background")))
290:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.BorderColor")))
300:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataView.Font")))
310:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.ForeColor")))
320:        .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadGridSettings("CellGroupView.AlignLine"))
330:        .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadGridSettings("CellGroupView.AlignText"))
340:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.Background")))
350:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.BorderColor")))
360:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadGridSettings("CellGroupView.Font")))
370:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.ForeColor")))
380:        .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadGridSettings("CellMemberTotalView.AlignLine"))
390:        .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadGridSettings("CellMemberTotalView.AlignText"))
400:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.Background")))
410:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.BorderColor")))
420:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberTotalView.Font")))
430:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.ForeColor")))
440:        .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadGridSettings("CellMemberView.AlignLine"))
450:        .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadGridSettings("CellMemberView.AlignText"))
460:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.Background")))
470:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.BorderColor")))
480:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberView.Font")))
490:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.ForeColor")))
500:    End With

510:    With TolapChart1

            'read chart settings
520:        .OLAPExport.Skin = CInt(ReadChartSettings("Skin"))
530:        .OLAPExport.Options.Author = CStr(ReadChartSettings("Author"))
540:        .OLAPExport.Options.Title = CStr(ReadChartSettings("Title"))
550:        .OLAPExport.Options.PageOrientation = CInt(ReadChartSettings("PageOrientation"))
560:        .OLAPExport.Options.PageBreakeMode = CInt(ReadChartSettings("PageBreakeMode"))
570:        .OLAPExport.Options.PrintColCaptions = CBool(ReadChartSettings("PrintColCaptions"))
580:        .OLAPExport.Options.PrintRowCaptions = CBool(ReadChartSettings("PrintRowCaptions"))
590:        .OLAPExport.Options.Unit = CInt(ReadChartSettings("Unit"))
600:        .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadChartSettings("CellCaptionView.AlignLine"))
610:        .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadChartSettings("CellCaptionView.AlignText"))
620:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.Background")))
630:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.BorderColor")))
640:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadChartSettings("CellCaptionView.font")))
650:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.ForeColor")))
660:        .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadChartSettings("CellDataTotalView.AlignLine"))
670:        .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadChartSettings("CellDataTotalView.AlignText"))
680:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.Background")))
690:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.BorderColor")))
700:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataTotalView.Font")))
710:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.ForeColor")))
720:        .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadChartSettings("CellDataView.AlignLine"))
730:        .OLAPExport.Options.CellDataView.AlignText = CInt(ReadChartSettings("CellDataView.AlignText"))
740:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataView.Background")))
750:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.BorderColor")))
760:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataView.Font")))
770:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.ForeColor")))
780:        .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadChartSettings("CellGroupView.AlignLine"))
790:        .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadChartSettings("CellGroupView.AlignText"))
800:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.Background")))
810:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.BorderColor")))
820:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadChartSettings("CellGroupView.Font")))
830:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.ForeColor")))
840:        .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadChartSettings("CellMemberTotalView.AlignLine"))
850:        .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadChartSettings("CellMemberTotalView.AlignText"))
860:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.Background")))
870:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.BorderColor")))
880:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberTotalView.Font")))
890:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.ForeColor")))
900:        .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadChartSettings("CellMemberView.AlignLine"))
910:        .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadChartSettings("CellMemberView.AlignText"))
920:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.Background")))
930:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.BorderColor")))
940:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberView.Font")))
950:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.ForeColor")))
960:    End With

970:    Err.Clear()

    End Sub

    Public Sub OpenPredefinedViews()
10:     On Error GoTo L0
        Dim strKey As String
        Dim strMeasure As String = ""
        Dim strCol As String = ""
        Dim strRow As String = ""
        Dim strTime As String

20:     If Mytable Is Nothing Then Exit Sub
30:     Dim fViews As New frmPredefinedViews
40:     fViews.ShowDialog()
50:     strKey = fViews.SelectedViewKey
60:     fViews.Dispose()
70:     If strKey = "" Then Exit Sub

80:     strTime = If(blnAppointmentMode, "Duration", If(blnUseTotalTask, "Total Work", "Actual Work"))
90:     If strKey.StartsWith("Average Cost") Then
100:        strMeasure = "Cost (Average)"
110:    ElseIf strKey.StartsWith("Maximum Cost") Then
120:        strMeasure = "Cost (Max)"
130:    ElseIf strKey.StartsWith("Minimum Cost") Then
140:        strMeasure = "Cost (Min)"
150:    ElseIf strKey.StartsWith("Total Cost") Then
160:        strMeasure = "Total Cost"
170:    ElseIf strKey.StartsWith("Items Count") Then
180:        strMeasure = "Items"
190:    ElseIf strKey.StartsWith("Average Time") Then
200:        strMeasure = If(blnAppointmentMode, "Duration (Average)", strTime)
210:    ElseIf strKey.StartsWith("Maximum Time") Then
220:        strMeasure = If(blnAppointmentMode, "Duration (Max)", strTime)
230:    ElseIf strKey.StartsWith("Minimum Time") Then
240:        strMeasure = If(blnAppointmentMode, "Duration (Min)", strTime)
250:    Else
260:        strMeasure = strTime
        End If

270:    If strKey.EndsWith("per Project and Member") Then
280:        strCol = "Project" : strRow = "Reported By"
290:    ElseIf strKey.EndsWith("per Project") Or strKey.EndsWith("by Project") Then
300:        strRow = "Project"
310:    ElseIf strKey.EndsWith("by Reported Date") Then
320:        strRow = "Reported Date"
330:    ElseIf strKey.EndsWith("by Start Date") Then
340:        strRow = "Start Date"
350:    Else
360:        strRow = "Reported By"
        End If

370:    ShowReportGrid2Dimensions1Measure(strCol, strRow, strMeasure)
380:    ShowReportChart2Dimensions1Measure(strCol, strRow, strMeasure)
390:    Me.Text = Replace(Me.Text, " - " & strLastPredefinedView, "") & " - " & strKey
400:    strLastPredefinedView = strKey
410:    Exit Sub
L0:
420:    subGlobalErrorHandler(Err, Erl, "fMain.OpenPredefinedViews", "")
    End Sub

    ' the predefined report shown last (kept in the window title)
    Private strLastPredefinedView As String = ""

    Private Sub tsPredefinedViews_Click(sender As Object, e As EventArgs) Handles tsPredefinedViews.Click
        OpenPredefinedViews()
    End Sub

    ''' <summary>Opens one of the report views saved in the views folder (frmViews).</summary>
    Private Sub tsOpenView_Click(sender As Object, e As EventArgs) Handles tsOpenView.Click
10:     On Error GoTo L0
20:     Dim fViews As New frmViews
30:     fViews.ShowDialog()
40:     If fViews.ViewFieldPath <> "" Then
50:         OpenCustomReport(fViews.ViewFieldPath)
        End If
60:     fViews.Dispose()
70:     Exit Sub
L0:
80:     subGlobalErrorHandler(Err, Erl, "fMain.tsOpenView_Click", "")
    End Sub


    ''' <summary>
    ''' Builds a grid report with one dimension on rows and one on columns against one measure.
    ''' ResetGrid runs before the handler is set, so an error there goes to the caller and not to
    ''' L0. A dimension or measure whose display name is not found is skipped without an error, and
    ''' the report is built from whatever was found.
    ''' </summary>
    Public Sub ShowReportGrid2Dimensions1Measure(ByVal ColDimension As String, ByVal RowDimension As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)

10:     ResetGrid()

20:     On Error GoTo L0

30:     Me.TolapGrid1.BeginUpdate()


40:     Dim hDimension As RadarSoft.WinForms.THierarchy = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(RowDimension)
50:     If hDimension IsNot Nothing Then
60:         Me.TolapGrid1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laRow)
70:     End If


80:     hDimension = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(ColDimension)
90:     If hDimension IsNot Nothing Then
100:        Me.TolapGrid1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laColumn)
110:    End If

120:    Dim sm As RadarSoft.WinForms.TMeasure = Me.TolapGrid1.Measures.FindByDisplayName(sMeasure)
130:    If sm IsNot Nothing Then
140:        sm.Visible = True
150:    End If

160:    Me.TolapGrid1.EndUpdate()
170:    Exit Sub

' Erl returns the numeric label of the last line run, so the reported line points to the failing
' step. Keep the labels when editing.
L0:
180:    subGlobalErrorHandler(Err, Erl, "fMain.ShowReportGrid2Dimensions1Measure", "")
    End Sub

    ''' <summary>
    ''' Same layout as the grid report, but the measure is also pivoted. It goes to the row area
    ''' when blnRow is True, otherwise to the column area, and is pivoted before it is made visible.
    ''' ResetChart runs before the handler is set, so its errors go to the caller.
    ''' </summary>
    Public Sub ShowReportChart2Dimensions1Measure(ByVal colDimension As String, ByVal rowDimension As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)

10:     ResetChart()

20:     On Error GoTo L0

30:     Me.TolapChart1.BeginUpdate()


40:     Dim hDimension As RadarSoft.WinForms.THierarchy = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(rowDimension)

50:     If hDimension IsNot Nothing Then
60:         Me.TolapChart1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laRow)
70:     End If


80:     hDimension = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(colDimension)
90:     If hDimension IsNot Nothing Then
100:        Me.TolapChart1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laColumn)
110:    End If

120:    Dim sm As RadarSoft.WinForms.TMeasure = Me.TolapChart1.Measures.FindByDisplayName(sMeasure)

130:    If sm IsNot Nothing Then

140:        If blnRow = True Then
150:            Me.TolapChart1.Pivoting(sm, RadarSoft.Common.TLayoutArea.laRow)
160:        Else
170:            Me.TolapChart1.Pivoting(sm, RadarSoft.Common.TLayoutArea.laColumn)
180:        End If

190:        sm.Visible = True
200:    End If

210:    Me.TolapChart1.EndUpdate()
220:    Exit Sub

' Reports the failing label through Erl(), in the same way as the grid report.
L0:
230:    subGlobalErrorHandler(Err, Erl(), "frmMain.ShowReportChart2Dimensions1Measure", "")
    End Sub

    Private Sub PredefinedViewsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PredefinedViewsToolStripMenuItem.Click
        OpenPredefinedViews()
    End Sub

End Class
