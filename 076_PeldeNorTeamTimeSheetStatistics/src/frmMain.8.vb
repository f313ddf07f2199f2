' frmMain (Team TimeSheet statistics): the members frmMain's other parts call that no part held —
' the cube's table, the task cube, the date hierarchies, the predefined and saved views and the
' two tool-bar buttons that open them.
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.Common

Partial Public Class frmMain

    ''' <summary>
    ''' Builds the cube over the reported tasks, as subLoadAppointmentCube does over the
    ''' appointments: all rows for the manager (blnAdminModeForStatistics), else the member's own.
    ''' Measures: items, cost, work; dimensions: project/activity, member, task fields, approval;
    ''' date hierarchies on the task dates; custom fields and lists as in the appointment cube.
    ''' </summary>
    Public Sub subLoadTaskCube(strConn As String, Optional UserName As String = "")
10:     On Error GoTo Err_Handler

        Dim adoConnection As Object = Nothing
        Dim DSMessage As New DataSet
        Dim da As Object = Nothing
        Dim strSQL As String
        Dim MyMeasure As TCubeMeasure
        Dim cFieldObject As cCustomField
        Dim cListObject As cCustomList
        Dim arrField() As String

20:     ResetGrid()
30:     ResetChart()
40:     TolapCube1.Active = False
50:     TolapCube1.Measures.Clear()
60:     TolapCube1.Dimensions.Clear()

70:     adoConnection = mDBFunctions.GetConnection
80:     adoConnection.ConnectionString = strConn
90:     If blnAdminModeForStatistics Then
100:        strSQL = "Select * FROM tReportedTasks"
        Else
110:        strSQL = "Select * FROM tReportedTasks where ReportedBy = '" & Replace(UserName, "'", "''") & "'"
        End If
120:    da = mDBFunctions.GetDataAdapter(strSQL, adoConnection)
130:    da.Fill(DSMessage)
140:    If DSMessage.Tables.Count = 0 Then Exit Sub

150:    Mytable = DSMessage.Tables(0)
160:    If Mytable.Rows.Count = 0 Then
170:        mCommonCodes.subSendMessage("There are no reported task data in the database yet!" & vbNewLine &
                "Publish a few task items from Outlook first and try again!", False)
180:        SubEnd()
        End If

190:    TolapCube1.DataSource = Mytable
200:    With TolapCube1
210:        MyMeasure = .AddMeasure(Mytable, "ID", "Items")
220:        MyMeasure.DefaultFormat = ""
230:        MyMeasure.AggregateFunction = TFunction.Count
            ' field|caption|function for the summed, averaged and extreme values
240:        For Each strMeasure As String In New String() {"TotalCost|Total Cost|Sum", "TotalCost|Cost (Average)|Avg", "TotalCost|Cost (Max)|Max", "TotalCost|Cost (Min)|Min",
                    "BillableHours|Billable Hours|Sum", "TotalWork|Total Work|Sum", "ActualWork|Actual Work|Sum", "PercentComplete|Percent Complete (Average)|Avg"}
250:            arrField = Split(strMeasure, "|")
260:            If Mytable.Columns.Contains(arrField(0)) Then
270:                MyMeasure = .AddMeasure(Mytable, arrField(0), arrField(1))
280:                MyMeasure.DefaultFormat = ""
290:                MyMeasure.AggregateFunction = [Enum].Parse(GetType(TFunction), arrField(2))
                End If
            Next
            ' worked out per row in TolapCube1_OnCalculateField
300:        For Each strCalculated As String In New String() {"Total Work (hrs)", "Actual Work (hrs)", "Days between Start Date and Due Date",
                    "Days between Start Date and Reported Date", "Days between Start Date and Completed Date", "Days between Due Date and Completed Date"}
310:            MyMeasure = .AddCalculatedMeasure(Mytable, GetType(Double), strCalculated)
320:            MyMeasure.DefaultFormat = ""
330:            MyMeasure.AggregateFunction = TFunction.Sum
            Next

340:        .AddDimension("Projects")
350:        Dim activityHierarchy As TCubeHierarchy = .AddHierarchy("Projects", Mytable, "ActivityValue", "", "Activity")
360:        Dim projectHierarchy As TCubeHierarchy = .AddHierarchy("Projects", Mytable, "ProjectValue", "", "Project")
370:        .MakeUpCompositeHierarchy("Projects", "Activities per Project", New TCubeHierarchy() {projectHierarchy, activityHierarchy})
            ' column|caption of the plain dimensions
380:        For Each strDimension As String In New String() {"ReportedBy|Reported By", "Subject|Subject", "Status|Status", "Owner|Owner", "Importance|Importance",
                    "BillingInformation|Billing Information", "Categories|Categories", "Companies|Companies", "IsRecurring|Is Recurring", "Mileage|Mileage",
                    "Sensitivity|Sensitivity", "Approved|Approved", "ApprovedBy|Approved By", "ProjectManager|Project Manager", "Rate|Rate"}
390:            arrField = Split(strDimension, "|")
400:            If Mytable.Columns.Contains(arrField(0)) Then
410:                .AddDimension(arrField(1))
420:                .AddHierarchy(arrField(1), Mytable, arrField(0), "", arrField(1))
                End If
            Next
430:        For Each strDate As String In New String() {"ReportedDate|Reported Date", "StartDate|Start Date", "DueDate|Due Date", "DateCompleted|Date Completed",
                    "CreationTime|Creation Time", "LastModificationTime|Last Modification Time"}
440:            arrField = Split(strDate, "|")
450:            If Mytable.Columns.Contains(arrField(0)) Then AddDateHierarchy(arrField(0), arrField(1), Mytable)
            Next

460:        For Each cFieldObject In mGlobalVariables.objMySettings.objCustomFields.dicList.Values
470:            If Mytable.Columns.Contains(cFieldObject.Name) Then
480:                If cFieldObject.Type = "Numeric" Or cFieldObject.Type = "Currency" Then
490:                    MyMeasure = .AddMeasure(Mytable, cFieldObject.Name, cFieldObject.Name)
500:                    MyMeasure.DefaultFormat = ""
510:                    MyMeasure.AggregateFunction = TFunction.Sum
520:                ElseIf cFieldObject.Type = "Date/Time" Then
530:                    AddDateHierarchy(cFieldObject.Name, cFieldObject.Name, Mytable)
540:                ElseIf cFieldObject.Type <> "Note" Then
550:                    .AddDimension(cFieldObject.Name)
560:                    .AddHierarchy(cFieldObject.Name, Mytable, cFieldObject.Name, "", cFieldObject.Name)
                    End If
                End If
            Next
570:        For Each cListObject In mGlobalVariables.objMySettings.objCustomLists.DicList.Values
580:            If Mytable.Columns.Contains(cListObject.Name) Then
590:                .AddDimension(cListObject.Name)
600:                .AddHierarchy(cListObject.Name, Mytable, cListObject.Name, "", cListObject.Name)
                End If
            Next
610:        .Active = True
        End With
620:    TolapChart1.Cube = TolapCube1
630:    TolapGrid1.Cube = TolapCube1
640:    TolapGrid1.ShowToolbox = True
650:    TolapChart1.ShowToolbox = True
660:    adoConnection.Close()
670:    Exit Sub
Err_Handler:
680:    modErrorHandling.subGlobalErrorHandler(Err, Erl, "OLAP.fMain.subLoadTaskCube", "")
    End Sub

    ''' <summary>
    ''' Nine date breakdowns of one date column under a dimension named by its caption; Year,
    ''' Quarter, Month, Day of the Month and Hour also make one drill-down hierarchy.
    ''' </summary>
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

    ''' <summary>
    ''' Lets the user pick one of the predefined reports (frmPredefinedViews) and lays it out on
    ''' the grid and the chart: "Total Cost per Project and Member" puts Project on the columns,
    ''' Reported By on the rows and the matching measure in the cells.
    ''' </summary>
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

End Class
