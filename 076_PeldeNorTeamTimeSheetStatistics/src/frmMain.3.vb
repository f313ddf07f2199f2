' Builds and restores saved pivot layouts for an OLAP grid and chart, and computes derived fields
' for the cube. TolapCube1_OnCalculateField fills per-row computed columns (hours from minutes,
' day gaps, a percentage of intTotalMonthHours). SaveOLAPViewFile reads the layout of whichever
' tab is selected into two cViewFields lists, one for hierarchies and one for measures, and passes
' them to SaveCustomReport. OpenCustomReport parses the DIMENSIONS and MEASURES children of a
' report file back into such lists and hands them to ShowReportGridDynamic and
' ShowReportChartDynamic. Those two first clear their control through ResetGrid or ResetChart,
' then pivot each item they can find by display name. Handled errors go to subGlobalErrorHandler
' with the line label taken from Erl.
Imports System.Xml
Imports RadarSoft.WinForms
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart
Imports PeldeNor.TeamTimeSheetCommon
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Form Events ------------------------------------------------------------------------------------------------------------------"

    ''' <summary>
    ''' Runs for each cube row and writes every derived column from the row's raw minute counts and
    ''' dates, so the derived columns can be pivoted like stored fields.
    ''' </summary>
    Private Sub TolapCube1_OnCalculateField(Sender As Object, e As RadarSoft.WinForms.Desktop.TCalculateFieldArgs) Handles TolapCube1.OnCalculateField

10:
        ' A row with a missing or unconvertible value raises an error on that statement only,
        ' which is skipped, so the remaining derived columns are still filled.
        On Error Resume Next


20:


30:


40:
        e.Row("Total Work (hrs)") = Convert.ToDouble(e.Row("TotalWork") / 60)

50:
        e.Row("Actual Work (hrs)") = Convert.ToDouble(e.Row("ActualWork") / 60)

60:
        ' The later date is the second argument, so forward gaps are positive; a start on the 3rd
        ' and a due date on the 10th give 7.
        e.Row("Days between Start Date and Due Date") = DateDiff(DateInterval.Day, CDate(e.Row("StartDate")), CDate(e.Row("DueDate")))

70:
        e.Row("Days between Start Date and Reported Date") = DateDiff(DateInterval.Day, CDate(e.Row("StartDate")), CDate(e.Row("ReportedDate")))

80:
        e.Row("Days between Start Date and Completed Date") = DateDiff(DateInterval.Day, CDate(e.Row("StartDate")), CDate(e.Row("DateCompleted")))

90:
        ' Lateness past the due date is floored at zero below, so early completion counts as on
        ' time: due on the 10th and completed on the 8th gives -2, stored as 0; completed on the
        ' 13th stores 3.
        Dim lngResult As Long = DateDiff(DateInterval.Day, CDate(e.Row("DueDate")), CDate(e.Row("DateCompleted")))

100:
        If lngResult < 0 Then
            lngResult = 0
        End If

110:
        e.Row("Days between Due Date and Completed Date") = lngResult

120:
        lngResult = DateDiff(DateInterval.Day, CDate(e.Row("DueDate")), CDate(e.Row("ReportedDate")))

130:
        If lngResult < 0 Then
            lngResult = 0
        End If

140:
        e.Row("Days between Due Date and Reported Date") = lngResult

150:
        ' Same zero floor: a report dated before completion stores 0 instead of a negative gap.
        lngResult = DateDiff(DateInterval.Day, CDate(e.Row("DateCompleted")), CDate(e.Row("ReportedDate")))

160:
        If lngResult < 0 Then
            lngResult = 0
        End If

170:
        e.Row("Days between Completed Date and Reported Date") = lngResult

180:
        e.Row("Duration (hrs)") = Convert.ToDouble(e.Row("Duration") / 60)
        e.Row("Billable Hours (hrs)") = Convert.ToDouble(e.Row("BillableHours") / 60)

190:
        ' Minutes are divided by 60 to keep fractions: 09:00 to 17:30 is 510 minutes, or 8.5
        ' hours. No Math.Abs is applied here, so an end before the start gives negative hours.
        lngResult = DateDiff(DateInterval.Minute, CDate(e.Row("StartDate")), CDate(e.Row("EndDate")))

200:
        Dim dblResult As Double = lngResult / 60

210:
        e.Row("Hours between Start time and End time") = dblResult

220:
        ' Math.Abs makes the order irrelevant: a report made two hours before the start still
        ' stores 2.
        lngResult = Math.Abs(DateDiff(DateInterval.Minute, CDate(e.Row("StartDate")), CDate(e.Row("ReportedDate"))))

230:
        dblResult = lngResult / 60

240:
        e.Row("Hours between Start time and Reported time") = dblResult

250:
        lngResult = Math.Abs(DateDiff(DateInterval.Minute, CDate(e.Row("EndDate")), CDate(e.Row("ReportedDate"))))

260:
        dblResult = lngResult / 60

270:
        e.Row("Hours between End time and Reported time") = dblResult

280:
        Err.Clear()
290:
        On Error Resume Next

300:
        ' Share of the month's hours, for example 600 minutes is 10 hours, and with
        ' intTotalMonthHours of 160 that is 6.25.
        e.Row("Reported Duration %") = ((Convert.ToDouble(e.Row("Duration") / 60) / intTotalMonthHours) * 100)


310:
        Err.Clear()

320:
        Err.Clear()

330:
        Exit Sub

340:
        subGlobalErrorHandler(Err, Erl, "fMain.TolapCube1_OnCalculateField", "")

    End Sub


#End Region


#Region "Private Methods ---------------------------------------------------------------------------------------------------------"

    ''' <summary>
    ''' Empties the grid layout by pulling every hierarchy off both axes and hiding every measure,
    ''' so ShowReportGridDynamic starts from a blank layout.
    ''' </summary>
    Private Sub ResetGrid()

10:
        On Error Resume Next


20:
        For Each tdmData As TDimension In TolapGrid1.Dimensions

30:
            For Each hieData As THierarchy In tdmData.Hierarchies

40:
                ' Each hierarchy is pulled from both areas because it may sit on either; errors
                ' from these calls are ignored and the loop goes on.
                TolapGrid1.PivotingOut(hieData, TLayoutArea.LayoutAreaColumns)

50:
                TolapGrid1.PivotingOut(hieData, TLayoutArea.LayoutAreaRows)

60:
            Next

70:
        Next

80:
        For Each tmeData As TMeasure In TolapGrid1.Measures

90:
            tmeData.Visible = False

100:
        Next

110:
        Err.Clear()

    End Sub


    ''' <summary>
    ''' Same clearing for the chart, except that measures are pivoted out of both areas instead of
    ''' only hidden.
    ''' </summary>
    Private Sub ResetChart()

10:
        On Error Resume Next


20:
        For Each tdmData As TDimension In TolapChart1.Dimensions

30:
            For Each hieData As THierarchy In tdmData.Hierarchies

40:
                TolapChart1.PivotingOut(hieData, TLayoutArea.LayoutAreaColumns)

50:
                TolapChart1.PivotingOut(hieData, TLayoutArea.LayoutAreaRows)

60:
            Next

70:
        Next

80:
        For Each tmeData As TMeasure In TolapChart1.Measures

90:
            TolapChart1.PivotingOut(tmeData, TLayoutArea.LayoutAreaColumns)

100:
            TolapChart1.PivotingOut(tmeData, TLayoutArea.LayoutAreaRows)

110:
        Next

120:
        Err.Clear()

    End Sub


    ''' <summary>
    ''' Lays out the chart from saved field lists, looking up each hierarchy and measure by
    ''' DisplayName; names the chart does not have are skipped. IndexNumber is not used here, unlike
    ''' the grid version.
    ''' </summary>
    Public Sub ShowReportChartDynamic(ByVal colHierarchy As cViewFields, ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)

10:
        On Error GoTo ErrorHandler

        Dim cField As cViewField

20:
        ' Clearing first makes the result depend only on the lists passed in, not on what was
        ' shown before.
        ResetChart()

30:
        TolapChart1.BeginUpdate()

50:
        If colHierarchy Is Nothing = True Then
            Exit Sub
        End If

60:
        For Each cField In colHierarchy.dicList

            If cField Is Nothing = False Then

                'Check if field is for pivot
80:
                If cField Is Nothing = False Then

90:
                    Dim hieFound As THierarchy
                    hieFound = TolapChart1.Dimensions.FindHierarchyByDisplayName(cField.DisplayName)

100:
                    If hieFound Is Nothing = False Then

110:
                        ' In chart mode a field flagged IsColumnField goes to the columns and any
                        ' other field is appended to the rows; outside chart mode that mapping is
                        ' swapped.
                        If blnChartMode = True Then

120:
                            If cField.IsColumnField = False Then
130:
                                TolapChart1.PivotingLast(hieFound, TLayoutArea.LayoutAreaRows)
140:
                            Else
150:
                                TolapChart1.PivotingFirst(hieFound, TLayoutArea.LayoutAreaColumns)
160:
                            End If
170:
                        Else

180:
                            If cField.IsColumnField = True Then
190:
                                TolapChart1.PivotingLast(hieFound, TLayoutArea.LayoutAreaRows)
200:
                            Else
210:
                                TolapChart1.PivotingFirst(hieFound, TLayoutArea.LayoutAreaColumns)
220:
                            End If
230:
                        End If

240:
                    End If

250:
                End If

            End If

260:
        Next

        If colMeasure Is Nothing = True Then
            Exit Sub
        End If

270:
        For Each cField In colMeasure.dicList

            'Check if field is for pivot
            If cField Is Nothing = False Then

290:
                Dim meaFound As TMeasure
                meaFound = TolapChart1.Measures.FindByDisplayName(cField.DisplayName)

300:
                If meaFound Is Nothing = False Then

310:
                    ' In chart mode measures follow the inverse of IsColumnField; otherwise every
                    ' measure goes to the row area.
                    If blnChartMode = True Then

320:
                        If cField.IsColumnField = False Then
330:
                            TolapChart1.Pivoting(meaFound, TLayoutArea.LayoutAreaColumns)
340:
                        Else
350:
                            TolapChart1.Pivoting(meaFound, TLayoutArea.LayoutAreaRows)
360:
                        End If
370:
                    Else
380:
                        TolapChart1.Pivoting(meaFound, TLayoutArea.LayoutAreaRows)
390:
                    End If

400:
                    ' MeasurePosition is a setting of the whole axes layout, so with several
                    ' measures the last one processed decides it.
                    meaFound.Grid.AxesLayout.MeasurePosition = cField.MeasurePosition

410:
                    meaFound.Visible = True

420:
                End If

            End If

430:
        Next

440:
        TolapChart1.EndUpdate()

450:
        Exit Sub

ErrorHandler:
460:
        subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportChartDynamic", "")

    End Sub


    ''' <summary>
    ''' Lays out the grid from saved field lists. Each hierarchy is pivoted at its saved
    ''' IndexNumber, the axis index that SaveOLAPViewFile recorded, so the saved order is restored.
    ''' </summary>
    Public Sub ShowReportGridDynamic(ByVal colHierarchy As cViewFields, ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)

10:
        On Error GoTo ErrorHandler

        Dim cField As cViewField

20:
        ResetGrid()

30:
        TolapGrid1.BeginUpdate()

50:
        If colHierarchy Is Nothing = True Then
            Exit Sub
        End If

60:
        For Each cField In colHierarchy.dicList

            If cField Is Nothing = False Then

80:
                Dim hieFound As THierarchy
                hieFound = TolapGrid1.Dimensions.FindHierarchyByDisplayName(cField.DisplayName)

90:
                If hieFound Is Nothing = False Then

100:
                    ' Outside chart mode IsColumnField maps straight to the column area; a list
                    ' captured in chart mode is applied with rows and columns swapped.
                    If blnChartMode = False Then

110:
                        If cField.IsColumnField = False Then

120:
                            TolapGrid1.Pivoting(hieFound, TLayoutArea.LayoutAreaRows, cField.IndexNumber)
130:
                        Else
140:
                            TolapGrid1.Pivoting(hieFound, TLayoutArea.LayoutAreaColumns, cField.IndexNumber)
150:
                        End If
160:
                    Else

170:
                        If cField.IsColumnField = True Then

180:
                            TolapGrid1.Pivoting(hieFound, TLayoutArea.LayoutAreaRows, cField.IndexNumber)
190:
                        Else
200:
                            TolapGrid1.Pivoting(hieFound, TLayoutArea.LayoutAreaColumns, cField.IndexNumber)
210:
                        End If

220:
                    End If
230:
                End If

            End If

240:
        Next

        If colMeasure Is Nothing = True Then
            Exit Sub
        End If

250:
        For Each cField In colMeasure.dicList

            If cField Is Nothing = False Then

270:
                Dim meaFound As TMeasure
                meaFound = TolapGrid1.Measures.FindByDisplayName(cField.DisplayName)

280:
                ' As in the chart version, the last measure found sets MeasurePosition for the
                ' whole grid.
                If meaFound Is Nothing = False Then meaFound.Grid.AxesLayout.MeasurePosition = cField.MeasurePosition

290:
                If meaFound Is Nothing = False Then

300:
                    meaFound.Visible = True

310:
                End If

            End If

320:
        Next

330:
        TolapGrid1.EndUpdate()

340:
        Exit Sub

ErrorHandler:
350:
        subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportGridDynamic", "")

    End Sub


    ''' <summary>
    ''' Loads a report file and rebuilds both views from it. A missing path does nothing, and
    ''' nothing is redrawn unless both lists end up non-empty. blnChartMode stays False, so both
    ''' views use their non-chart mapping.
    ''' </summary>
    Public Sub OpenCustomReport(ByVal strFullReportPath As String)

10:
        Dim colHierarchy As New cViewFields
20:
        Dim colMeasure As New cViewFields
30:
        Dim xmlDcoument As New XmlDocument
40:
50:
60:
        Dim nodeSec As XmlNodeList
        Dim node As XmlNode
        Dim blnChartMode As Boolean = False
70:
80:
90:

100:
        On Error GoTo ErrorHandler

110:
        If My.Computer.FileSystem.FileExists(strFullReportPath) = True Then

120:
            ' With no resolver, Load does not fetch external DTDs or entities the file refers to.
            xmlDcoument.XmlResolver = Nothing
            xmlDcoument.Load(strFullReportPath)
130:

140:
            ' Only the first DIMENSIONS element is read; each of its child nodes holds one field
            ' as text.
            nodeSec = xmlDcoument.GetElementsByTagName("DIMENSIONS")
150:
            Dim i As Integer
            If nodeSec Is Nothing = False Then
160:
                If nodeSec.Count > 0 Then
170:
                    i = nodeSec.Item(0).ChildNodes.Count
180:
                    For n As Integer = 0 To (i - 1)
190:
                        node = nodeSec.Item(0).ChildNodes.Item(n)

200:
                        Dim strText As cViewField = New cViewField

210:
                        ' cViewField.FromText rebuilds the display name, axis flag, index and
                        ' measure position from the node's text, and the display name then serves
                        ' as the list key.
                        strText.FromText(node.InnerText)
220:
                        If Trim(colHierarchy.dicList.Contains(strText.DisplayName)) <> "" Then

230:
                            colHierarchy.dicList.Add(strText, strText.DisplayName, Nothing, Nothing)

240:
                        End If

250:
                    Next
260:
                End If
270:
            End If
280:
            ' Same parsing for the first MEASURES element into the measure list.
            nodeSec = xmlDcoument.GetElementsByTagName("MEASURES")
290:
            If nodeSec Is Nothing = False Then
300:
                If nodeSec.Count > 0 Then
310:
                    i = nodeSec.Item(0).ChildNodes.Count
320:
                    For n As Integer = 0 To (i - 1)
330:
                        node = nodeSec.Item(0).ChildNodes.Item(n)

340:
                        Dim strText As cViewField = New cViewField

350:
                        strText.FromText(node.InnerText)

360:
                        If Trim(colMeasure.dicList.Contains(strText.DisplayName)) <> "" Then

370:
                            colMeasure.dicList.Add(strText, strText.DisplayName, Nothing, Nothing)

380:
                        End If

390:
                    Next
400:
                End If
410:
            End If

420:
            xmlDcoument = Nothing

430:
            ' The grid is laid out before the chart, and both get the same lists.
            If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
440:
                ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
450:
                ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)

460:
            End If

470:
        End If

480:
        colHierarchy = Nothing
490:
        colMeasure = Nothing

500:
        Exit Sub

ErrorHandler:
510:
        subGlobalErrorHandler(Err, Erl, "frmMain.OpenCustomReport", "")

    End Sub


    ''' <summary>
    ''' Captures the visible hierarchies and active measures of the selected tab and saves them
    ''' either to a path the user picks or, by report name, to the views folder.
    ''' </summary>
    Private Sub SaveOLAPViewFile(ByVal blnSaveAsInFile As Boolean)

10:
        Dim colHierarchy As New cViewFields
20:
        Dim colMeasure As New cViewFields
30:
        Dim strReportName As String = ""
40:
        Dim tdmList As TDimensions = Nothing
50:
        Dim tmeList As TMeasures = Nothing
60:
        Dim blnChartMode As Boolean = False
70:
        Dim strReportFileFullPath As String = ""

80:
        On Error GoTo ErrorHandler

90:
        ' The source is chosen by the tab caption; any other caption leaves both lists Nothing,
        ' the For Each below raises an error, and control passes to ErrorHandler.
        If tcOLAP.SelectedTab.Text = "Chart" Then
100:
            tdmList = TolapChart1.Dimensions
110:
            tmeList = TolapChart1.Measures
120:
            blnChartMode = True
130:
        ElseIf tcOLAP.SelectedTab.Text = "Grid" Then
140:
            tdmList = TolapGrid1.Dimensions
150:
            tmeList = TolapGrid1.Measures
160:
            blnChartMode = False
170:
        End If

180:

190:
        For Each dimData As TDimension In tdmList

200:
            For Each hieData As THierarchy In dimData.Hierarchies
210:
                ' Hidden and unused hierarchies are left out, so only those in play are saved.
                If hieData.State <> THierarchyState.HierarchyStateHidden And hieData.State <> THierarchyState.HierarchyStateUnused Then

220:
                    Dim strData As New cViewField
230:
                    With strData
240:
                        .DisplayName = hieData.DisplayName
250:
                        ' The axis that contains the hierarchy sets IsColumnField, and its
                        ' position on that axis becomes IndexNumber, later used by
                        ' ShowReportGridDynamic. A hierarchy on neither axis keeps the cViewField
                        ' defaults.
                        If dimData.Grid.AxesLayout.ColumnAxis.Contains(hieData) Then
260:
                            .IsColumnField = True
270:
                            .IndexNumber = dimData.Grid.AxesLayout.ColumnAxis.IndexOf(hieData)
280:

                        ElseIf dimData.Grid.AxesLayout.RowAxis.Contains(hieData) Then
290:
                            .IsColumnField = False
300:
                            .IndexNumber = dimData.Grid.AxesLayout.RowAxis.IndexOf(hieData)

310:
                        End If

320:
                    End With

                    ' The display name is the key, so if two hierarchies share a name only the
                    ' first one is kept.
                    If colHierarchy.dicList.Contains(strData.DisplayName) = False Then

330:
                        colHierarchy.dicList.Add(strData, strData.DisplayName, Nothing, Nothing)

340:
                    End If

350:
                End If
360:
            Next
370:
        Next

380:
        For Each meaData As TMeasure In tmeList

390:
            ' Only active measures are saved; inactive ones are left for the reset to hide on
            ' load.
            If meaData.IsActive = True Then

400:
                Dim intMeaPos As Integer = meaData.Grid.AxesLayout.MeasurePosition

410:
                Dim strData As New cViewField
420:
                With strData

430:
                    .DisplayName = meaData.DisplayName
440:
                    .MeasurePosition = intMeaPos

450:
                    ' IsColumnField here stores the opposite of Visible: a hidden measure is saved
                    ' as True.
                    If meaData.Visible = False Then
460:
                        .IsColumnField = True

470:
                    Else
480:
                        .IsColumnField = False

490:
                    End If

500:
                    ' The index is taken from the Measures collection of the control that was
                    ' read, so it matches that control's order.
                    If blnChartMode = True Then

510:
                        .IndexNumber = TolapChart1.Measures.IndexOf(meaData)

520:
                    Else
530:
                        .IndexNumber = TolapGrid1.Measures.IndexOf(meaData)

540:
                    End If

550:

                End With

                If colMeasure.dicList.Contains(strData.DisplayName) = False Then
560:
                    colMeasure.dicList.Add(strData, strData.DisplayName, Nothing, Nothing)
570:
                End If

580:
            End If

590:
        Next

600:
        ' Nothing is saved unless at least one hierarchy and one measure were captured.
        If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then

610:
            If blnSaveAsInFile = True Then
620:
                ' An empty path returned here skips the save at the check below.
                strReportFileFullPath = ShowSaveReportViewToFile()
630:
            Else
640:
                frmReportName.ShowDialog()

650:
                strReportName = frmReportName.strReportName

660:
                frmReportName.Dispose()

670:
                ' The name is joined straight onto the folder, so the folder must end with a
                ' separator: a folder ending in one plus "Weekly" gives that folder's
                ' Weekly.olapreport.
                strReportFileFullPath = GetViewsFolder()

680:
                If strReportFileFullPath <> "" Then
690:
                    strReportFileFullPath = strReportFileFullPath + strReportName + ".olapreport"

700:
                    ' Any existing report of the same name is deleted first, so saving under that
                    ' name replaces it.
                    If My.Computer.FileSystem.FileExists(strReportFileFullPath) = True Then
710:
                        My.Computer.FileSystem.DeleteFile(strReportFileFullPath)
720:
                    End If

730:
                End If
740:
            End If

750:
            ' An empty path, from a cancelled dialog or an empty views folder, skips
            ' SaveCustomReport.
            If strReportFileFullPath <> "" Then

760:
                SaveCustomReport(strReportFileFullPath, colHierarchy, colMeasure, blnChartMode)
770:
            End If

780:
        End If

790:
        colHierarchy = Nothing
800:
        colMeasure = Nothing

810:
        Exit Sub

ErrorHandler:
820:
        subGlobalErrorHandler(Err, Erl, "fMain.SaveOLAPViewFile", "")

    End Sub


#End Region

End Class
