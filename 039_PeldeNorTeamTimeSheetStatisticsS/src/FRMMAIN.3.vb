' Saves and restores OLAP pivot layouts for the grid and the chart, and handles the main form's
' menu, toolbar, resize and shutdown events. A save reads whichever control's tab is selected into
' two cViewFields collections, one of hierarchies and one of measures. Each item records its axis,
' index and measure position, and SaveCustomReport writes the collections as XML. OpenCustomReport
' reads that XML back into the same two collections. It then applies them to the grid and then the
' chart, and each of those first clears its control with ResetGrid or ResetChart before rebuilding
' inside BeginUpdate/EndUpdate.
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling
Imports PeldeNor.TeamTimeSheetCommonSP.modTeamTimeSheetCommon
Imports System.Xml
Imports RadarSoft.Common
Imports RadarSoft.CommonChart
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Functions/Subs"

    ''' <summary>
    ''' Pivots every hierarchy of every dimension out of both the column and row areas and hides
    ''' every measure, leaving the grid empty for a rebuild. On Error Resume Next lets one failing
    ''' hierarchy not stop the rest, and Err.Clear leaves no pending error for the caller.
    ''' </summary>
    Private Sub ResetGrid()
10:     On Error Resume Next

        Dim objDimension As TDimension
        Dim objHierarchy As THierarchy
20:     For Each objDimension In TolapGrid1.Dimensions
30:         For Each objHierarchy In objDimension.Hierarchies
40:             TolapGrid1.PivotingOut(objHierarchy, TLayoutArea.gaColumns)
50:             TolapGrid1.PivotingOut(objHierarchy, TLayoutArea.gaRows)
60:         Next
70:     Next

        Dim objMeasure As TMeasure
80:     For Each objMeasure In TolapGrid1.Measures
90:         objMeasure.Visible = False
100:    Next

110:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Works like ResetGrid, except that measures are pivoted out of both areas of the chart
    ''' instead of only being hidden.
    ''' </summary>
    Private Sub ResetChart()
10:     On Error Resume Next

        Dim objDimension As TDimension
        Dim objHierarchy As THierarchy
20:     For Each objDimension In TolapChart1.Dimensions
30:         For Each objHierarchy In objDimension.Hierarchies
40:             TolapChart1.PivotingOut(objHierarchy, TLayoutArea.gaColumns)
50:             TolapChart1.PivotingOut(objHierarchy, TLayoutArea.gaRows)
60:         Next
70:     Next

        Dim objMeasure As TMeasure
80:     For Each objMeasure In TolapChart1.Measures
90:         TolapChart1.PivotingOut(objMeasure, TLayoutArea.gaColumns)
100:        TolapChart1.PivotingOut(objMeasure, TLayoutArea.gaRows)
110:    Next

120:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds the chart from saved fields and ignores IndexNumber, so placement follows the
    ''' iteration order of dicList. With blnChartMode False, fields with IsColumnField True go to
    ''' rows and the others to columns; True reverses this. Fields whose display name matches no
    ''' hierarchy or measure in the chart are skipped.
    ''' </summary>
    Public Sub ShowReportChartDynamic(colHierarchy As cViewFields, colMeasure As cViewFields, blnChartMode As Boolean)
10:     On Error GoTo ErrorTrap

20:     ResetChart()
30:     TolapChart1.BeginUpdate()

        'show Dimensions 
        Dim objOb As Object
        ' Entries of dicList come back as Object and are cast to cViewField here; Nothing entries
        ' are skipped for dimensions.
        Dim objField As cViewField

60:     For Each objOb In colHierarchy.dicList
70:         objField = objOb
80:         If Not objField Is Nothing Then
90:             Dim objHierarchy As THierarchy = TolapChart1.Dimensions.FindHierarchyByDisplayName(objField.DisplayName)
100:            If Not objHierarchy Is Nothing Then
110:                If blnChartMode Then
120:                    If objField.IsColumnField = False Then
130:                        TolapChart1.PivotingLast(objHierarchy, TLayoutArea.gaRows)
140:                    Else
150:                        TolapChart1.PivotingFirst(objHierarchy, TLayoutArea.gaColumns)
160:                    End If
170:                Else
180:                    If objField.IsColumnField = True Then
190:                        TolapChart1.PivotingLast(objHierarchy, TLayoutArea.gaRows)
200:                    Else
210:                        TolapChart1.PivotingFirst(objHierarchy, TLayoutArea.gaColumns)
220:                    End If
230:                End If
240:            End If
250:        End If
260:    Next

270:    For Each objOb In colMeasure.dicList
280:        objField = objOb
290:        Dim objMeasure As TMeasure = TolapChart1.Measures.FindByDisplayName(objField.DisplayName)
300:        If Not objMeasure Is Nothing Then
310:            If blnChartMode Then
320:                If objField.IsColumnField = False Then
330:                    TolapChart1.Pivoting(objMeasure, TLayoutArea.gaColumns)
340:                Else
350:                    TolapChart1.Pivoting(objMeasure, TLayoutArea.gaRows)
360:                End If
370:            Else
380:                TolapChart1.Pivoting(objMeasure, TLayoutArea.gaRows)
390:            End If
400:            objMeasure.Grid.AxesLayout.MeasurePosition = objField.MeasurePosition

410:            objMeasure.Visible = True
420:        End If
430:    Next


440:    TolapChart1.EndUpdate()
450:    Exit Sub
' The handler receives Err, the numeric statement label from Erl and the routine name, which is
' why the statements carry numeric labels.
ErrorTrap:
460:    subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportChartDynamic", "")
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from saved fields, placing each hierarchy at its saved IndexNumber. For
    ''' example, with blnChartMode False, a field with IsColumnField True and IndexNumber 1 goes to
    ''' columns at position 1; with True the same field goes to rows. Measures are not pivoted, only
    ''' positioned and made visible, and ResetGrid has already hidden all of them, so only listed
    ''' measures show afterwards.
    ''' </summary>
    Public Sub ShowReportGridDynamic(colHierarchy As cViewFields, colMeasure As cViewFields, blnChartMode As Boolean)
10:     On Error GoTo ErrorTrap

20:     ResetGrid()
30:     TolapGrid1.BeginUpdate()

        'show Dimensions 
        Dim objOb As Object
        ' Each dicList entry is assigned to objField, and its DisplayName is what links it to a
        ' hierarchy or measure in the grid.
        Dim objField As cViewField

60:     For Each objOb In colHierarchy.dicList
70:         objField = objOb
80:         Dim objHierarchy As THierarchy = TolapGrid1.Dimensions.FindHierarchyByDisplayName(objField.DisplayName)
90:         If Not objHierarchy Is Nothing Then
100:            If Not blnChartMode Then
110:                If objField.IsColumnField = False Then
120:                    TolapGrid1.Pivoting(objHierarchy, TLayoutArea.gaRows, objField.IndexNumber)
130:                Else
140:                    TolapGrid1.Pivoting(objHierarchy, TLayoutArea.gaColumns, objField.IndexNumber)
150:                End If
160:            Else
170:                If objField.IsColumnField = True Then
180:                    TolapGrid1.Pivoting(objHierarchy, TLayoutArea.gaRows, objField.IndexNumber)
190:                Else
200:                    TolapGrid1.Pivoting(objHierarchy, TLayoutArea.gaColumns, objField.IndexNumber)
210:                End If
220:            End If
230:        End If
240:    Next

250:    For Each objOb In colMeasure.dicList
260:        objField = objOb
270:        Dim objMeasure As TMeasure = TolapGrid1.Measures.FindByDisplayName(objField.DisplayName)

280:        If Not objMeasure Is Nothing Then
290:            objMeasure.Grid.AxesLayout.MeasurePosition = objField.MeasurePosition
300:            objMeasure.Visible = True
310:        End If
320:    Next


330:    TolapGrid1.EndUpdate()
340:    Exit Sub
' Errors from any step, including lookups by display name, are reported to the global handler
' under this routine's name.
ErrorTrap:
350:    subGlobalErrorHandler(Err, Erl, "frmMain.ShowReportGridDynamic", "")
    End Sub

    ''' <summary>
    ''' Loads an .olapreport XML file and applies it to both controls, but only when the file exists
    ''' and both sections yield at least one field. A missing file or an empty section changes
    ''' nothing. blnChartMode stays False, so the grid uses each field's IsColumnField directly.
    ''' </summary>
    Public Sub OpenCustomReport(strFullReportPath As String)

10:     Dim colHierarchy As New cViewFields
20:     Dim colMeasure As New cViewFields
30:     Dim xmlD As New XmlDocument

        ' These are reused for the DIMENSIONS pass and then the MEASURES pass.
        Dim xmlNodeList As XmlNodeList
        ' Holds the current child node, whose InnerText is parsed by cViewField.FromText.
        Dim xmlNode As XmlNode
60:     Dim blnChartMode As Boolean = False

100:    On Error GoTo ErrorTrap

110:    If My.Computer.FileSystem.FileExists(strFullReportPath) = True Then
120:        xmlD.Load(strFullReportPath)

            '* Get DIMENSIONS *******************************
140:        xmlNodeList = xmlD.GetElementsByTagName("DIMENSIONS")
150:        If Not xmlNodeList Is Nothing Then
160:            If xmlNodeList.Count > 0 Then
                    ' Only the first DIMENSIONS element is read; the child count is taken once
                    ' before the loop.
                    Dim intCount As Integer
170:                intCount = xmlNodeList.Item(0).ChildNodes.Count
180:                For intI As Integer = 0 To intCount - 1
190:                    xmlNode = xmlNodeList.Item(0).ChildNodes.Item(intI)
200:                    Dim objViewField As New cViewField
210:                    objViewField.FromText(xmlNode.InnerText)

220:                    If Trim(colHierarchy.dicList.Contains(objViewField.DisplayName)) <> "" Then
230:                        colHierarchy.dicList.Add(objViewField, objViewField.DisplayName, Nothing, Nothing)
240:                    End If

250:                Next
260:            End If
270:        End If

            '* Get MEASURES *******************************
280:        xmlNodeList = xmlD.GetElementsByTagName("MEASURES")
290:        If Not xmlNodeList Is Nothing Then
300:            If xmlNodeList.Count > 0 Then
                    ' Same pattern as dimensions: only the first MEASURES element's children are
                    ' parsed into colMeasure, keyed by display name.
                    Dim intCount As Integer
310:                intCount = xmlNodeList.Item(0).ChildNodes.Count
320:                For intI As Integer = 0 To intCount - 1
330:                    xmlNode = xmlNodeList.Item(0).ChildNodes.Item(intI)
340:                    Dim objViewField As New cViewField

350:                    objViewField.FromText(xmlNode.InnerText)

360:                    If Trim(colMeasure.dicList.Contains(objViewField.DisplayName)) <> "" Then
370:                        colMeasure.dicList.Add(objViewField, objViewField.DisplayName, Nothing, Nothing)
380:                    End If

390:                Next
400:            End If
410:        End If

420:        xmlD = Nothing

430:        If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
440:            ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
450:            ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)
460:        End If
470:    End If

480:    colHierarchy = Nothing
490:    colMeasure = Nothing

500:    Exit Sub
' Load or parse failures, such as malformed XML, go to the global handler, and no layout is
' applied.
ErrorTrap:
510:    subGlobalErrorHandler(Err, Erl, "frmMain.OpenCustomReport", "")

    End Sub


    ''' <summary>
    ''' The source control is chosen by the selected tab's text, so the tab captions "Chart" and
    ''' "Grid" must stay exactly as written. Hierarchies whose State is neither gsNone nor
    ''' gsUndefined are saved with their axis and index. Active measures are saved with their
    ''' measure position, with IsColumnField True when hidden, and with their index in the chosen
    ''' control's Measures. Nothing is saved unless both collections are non-empty. A True argument
    ''' asks ShowSaveReportViewToFile for the path. Otherwise the user names the report and the path
    ''' becomes the views folder plus name plus ".olapreport", for example "Views\" and "Weekly"
    ''' giving "Views\Weekly.olapreport". Any existing file there is deleted first, and an empty
    ''' path ends the save.
    ''' </summary>
    Private Sub SaveOLAPViewFile(blnSaveAsInFile As Boolean)
10:     Dim colHierarchy As New cViewFields
20:     Dim colMeasure As New cViewFields

30:     Dim strReportName As String = ""
40:     Dim objTDimensions As TDimensions = Nothing
50:     Dim objTMeasures As TMeasures = Nothing
60:     Dim blnChartMode As Boolean = False

70:     Dim strFullReportPath As String = ""

80:     On Error GoTo ErrorTrap

90:     If tcOLAP.SelectedTab.Text = "Chart" Then
100:        objTDimensions = TolapChart1.Dimensions
110:        objTMeasures = TolapChart1.Measures
120:        blnChartMode = True
130:    ElseIf tcOLAP.SelectedTab.Text = "Grid" Then
140:        objTDimensions = TolapGrid1.Dimensions
150:        objTMeasures = TolapGrid1.Measures
160:        blnChartMode = False
170:    End If


        '*** DIMENSIONS ***************
180:    For Each objTDimension As TDimension In objTDimensions
190:        For Each objTHierarchy As THierarchy In objTDimension.Hierarchies
200:            If objTHierarchy.State <> THierarchyState.gsNone And objTHierarchy.State <> THierarchyState.gsUndefined Then

210:                Dim objViewField As New cViewField
220:                With objViewField
230:                    .DisplayName = objTHierarchy.DisplayName
240:                    If objTDimension.Grid.AxesLayout.ColumnAxis.Contains(objTHierarchy) Then
250:                        .IsColumnField = True
260:                        .IndexNumber = objTDimension.Grid.AxesLayout.ColumnAxis.IndexOf(objTHierarchy)
270:                    ElseIf objTDimension.Grid.AxesLayout.RowAxis.Contains(objTHierarchy) Then
280:                        .IsColumnField = False
290:                        .IndexNumber = objTDimension.Grid.AxesLayout.RowAxis.IndexOf(objTHierarchy)
300:                    End If
310:                End With
                    ' dicList is keyed by display name, so the first hierarchy with a given name
                    ' is kept and later ones with the same name are skipped.
                    If Not colHierarchy.dicList.Contains(objViewField.DisplayName) Then
320:                    colHierarchy.dicList.Add(objViewField, objViewField.DisplayName, Nothing, Nothing)
330:                End If
340:            End If
350:        Next
360:    Next

        '*** MEASURES ***************
370:    For Each objMeasure As TMeasure In objTMeasures
380:        If objMeasure.IsActive Then
390:            Dim intMeasurePosition As Integer = CInt(objMeasure.Grid.AxesLayout.MeasurePosition)
400:            Dim objViewField As New cViewField
410:            With objViewField
420:                .DisplayName = objMeasure.DisplayName
430:                .MeasurePosition = intMeasurePosition
440:                If objMeasure.Visible = False Then
450:                    .IsColumnField = True
460:                Else
470:                    .IsColumnField = False
480:                End If

490:                If blnChartMode Then
500:                    .IndexNumber = TolapChart1.Measures.IndexOf(objMeasure)
510:                Else
520:                    .IndexNumber = TolapGrid1.Measures.IndexOf(objMeasure)
530:                End If
540:            End With
                ' As with hierarchies, the first active measure with a given display name wins.
                If Not colMeasure.dicList.Contains(objViewField.DisplayName) Then
550:                colMeasure.dicList.Add(objViewField, objViewField.DisplayName, Nothing, Nothing)
560:            End If
570:        End If
580:    Next

590:    If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
            'Return the report name and path from the user
600:        If blnSaveAsInFile Then
610:            strFullReportPath = ShowSaveReportViewToFile()
620:        Else
630:            frmReportName.ShowDialog()
640:            strReportName = frmReportName.strReportName
650:            frmReportName.Dispose()

660:            strFullReportPath = GetViewsFolder()
670:            If strFullReportPath <> "" Then
680:                strFullReportPath = strFullReportPath & strReportName & ".olapreport"

690:                If My.Computer.FileSystem.FileExists(strFullReportPath) Then
                        '*** Delete existing file ***
700:                    My.Computer.FileSystem.DeleteFile(strFullReportPath)
710:                End If
720:            End If
730:        End If

740:        If strFullReportPath <> "" Then
750:            SaveCustomReport(strFullReportPath, colHierarchy, colMeasure, blnChartMode)
760:        End If
770:    End If

780:    colHierarchy = Nothing
790:    colMeasure = Nothing

800:    Exit Sub
' The handler is given the routine name as "fMain.SaveOLAPViewFile", which differs from the form's
' class name.
ErrorTrap:
810:    subGlobalErrorHandler(Err, Erl, "fMain.SaveOLAPViewFile", "")
    End Sub


    ''' <summary>
    ''' Writes an OSAVIEW root with namespace attributes, then a DIMENSIONS element of DIMENSION
    ''' children and a MEASURES element of MEASURE children. Each child's text comes from
    ''' cViewField.ToText, which is what OpenCustomReport parses with FromText. An empty collection
    ''' omits its section, an empty path writes nothing, and Save overwrites an existing file.
    ''' </summary>
    Public Sub SaveCustomReport(strFullReportPath As String, ByRef colHierarchy As cViewFields, ByRef colMeasure As cViewFields, blnChartMode As Boolean)
10:     Dim xmlD As New XmlDocument

80:     If strFullReportPath <> "" Then
90:         On Error GoTo ErrorTrap

100:        xmlD.AppendChild(xmlD.CreateProcessingInstruction("xml", "version=" & Chr(34) & "1.0" & Chr(34)))
110:        Dim xmlRoot As XmlElement = xmlD.CreateElement("OSAVIEW")

120:        xmlD.CreateAttribute("xmlns")
130:        xmlD.CreateAttribute("xmlns:xsi")
140:        xmlD.CreateAttribute("xsi:schemaLocation")

            ' Receives each appended child so its InnerText can be set from the field.
            Dim xmlNode As XmlNode
150:        xmlRoot.SetAttribute("xmlns", "http://www.peldenor.com/xml")

160:        xmlRoot.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")

170:        xmlRoot.SetAttribute("xsi:schemaLocation", "http://www.peldenor.com/xml/SCOREPORTS.xsd")

180:        xmlD.AppendChild(xmlRoot)

            '* Create Branches to DIMENSIONS and MEASURES ********
            Dim xmlElement As XmlElement

210:        If colHierarchy.dicList.Count > 0 Then
220:            xmlElement = xmlD.CreateElement("DIMENSIONS")

                ' Entries are untyped and cast to cViewField; Nothing entries produce no element.
                Dim objOb As Object
230:            For Each objOb In colHierarchy.dicList
240:                Dim objField As cViewField = objOb
250:                If Not objField Is Nothing Then
260:                    xmlNode = xmlElement.AppendChild(xmlD.CreateElement("DIMENSION"))
270:                    xmlNode.InnerText = objField.ToText
280:                End If
290:            Next
300:            xmlD.DocumentElement.AppendChild(xmlElement.CloneNode(True))

310:        End If

320:        If colMeasure.dicList.Count > 0 Then
330:            xmlElement = xmlD.CreateElement("MEASURES")

                ' Each section is built under a detached element and then attached to the root as
                ' a deep clone.
                Dim objOb As Object
340:            For Each objOb In colMeasure.dicList
350:                Dim objField As cViewField = objOb
360:                If Not objField Is Nothing Then
370:                    xmlNode = xmlElement.AppendChild(xmlD.CreateElement("MEASURE"))
380:                    xmlNode.InnerText = objField.ToText
390:                End If
400:            Next
410:            xmlD.DocumentElement.AppendChild(xmlElement.CloneNode(True))

420:        End If


430:        xmlD.Save(strFullReportPath)
440:        Exit Sub

' A failure before xmlD.Save means no file is written; the error goes to the global handler.
ErrorTrap:
490:        subGlobalErrorHandler(Err, Erl, "fMain.SaveCustomReport", "")
        End If

    End Sub

#End Region
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        ' Shuts the application down through SubEnd.
        SubEnd()
    End Sub

    ''' <summary>
    ''' Drops the dialog form references, empties both controls and their cube structure trees, and
    ''' detaches the cube's data source. It then disposes the grid, chart, cube and form, and ends
    ''' the process with End, so nothing after this runs. On Error Resume Next lets each step
    ''' proceed even if an earlier one fails.
    ''' </summary>
    Private Sub SubEnd()
10:     On Error Resume Next
20:     If Not frmReportName Is Nothing Then
            frmReportName = Nothing
        End If
30:     If Not frmViews Is Nothing Then
            frmViews = Nothing
        End If

40:     ResetGrid()
50:     ResetChart()
60:     TolapChart1.CubeStructureTree.Nodes.Clear()
70:     TolapGrid1.CubeStructureTree.Nodes.Clear()
80:     TolapCube1.DataSource = Nothing
90:     TolapGrid1.Dispose()
100:    TolapChart1.Dispose()
110:    TolapCube1.Dispose()

120:    Me.Dispose()
130:    MyBase.Finalize()
140:    Err.Clear()

150:    End
    End Sub

    ''' <summary>
    ''' Fills the area below the toolstrip with the tab control; minimized is skipped because the
    ''' sizes would be meaningless. For example, with a form 600 high and tsOLAP at Top 24 and
    ''' Height 25, tcOLAP gets Top 49 and Height 600 - 24 - 25 - 32 = 519.
    ''' </summary>
    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
10:     If Me.WindowState <> FormWindowState.Minimized Then
20:         On Error Resume Next
30:         tcOLAP.Top = tsOLAP.Top + tsOLAP.Height
40:         tcOLAP.Left = 0
50:         tcOLAP.Width = Me.Width - 6
60:         tcOLAP.Height = Me.Height - tsOLAP.Top - tsOLAP.Height - 32
70:         Err.Clear()
80:     End If
    End Sub

    Private Sub SaveOLAPViewAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveOLAPViewAsToolStripMenuItem.Click
        ' Passes True, so the path comes from ShowSaveReportViewToFile rather than the report name
        ' dialog.
        SaveOLAPViewFile(True)
    End Sub

    Private Sub EmptyChartGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmptyChartGridToolStripMenuItem.Click
        ' Delegates to EmptyGridChartReset.
        EmptyGridChartReset()
    End Sub

    Private Sub tsSaveView_Click(sender As Object, e As EventArgs) Handles tsSaveView.Click
        ' Same as the menu's Save As: saves through ShowSaveReportViewToFile.
        SaveOLAPViewFile(True)
    End Sub

    Private Sub SynchronizeChartGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SynchronizeChartGridToolStripMenuItem.Click
        ' Delegates to SynchronizeView; the toolbar button does the same.
        SynchronizeView()
    End Sub

    Private Sub tsSyncChartGrid_Click(sender As Object, e As EventArgs) Handles tsSyncChartGrid.Click
        ' Same action as the synchronize menu item.
        SynchronizeView()
    End Sub

    ''' <summary>
    ''' Empties both controls, detaches the cube's data source and deactivates it, ignoring any
    ''' errors along the way.
    ''' </summary>
    Private Sub CloseCubeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseCubeToolStripMenuItem.Click
10:     On Error Resume Next
20:     ResetGrid()
30:     ResetChart()
40:     TolapCube1.DataSource = Nothing
50:     TolapCube1.Active = False
60:     Err.Clear()
    End Sub

End Class
