' Loads and saves report views as XML, computes a calculated cube field, and handles the main
' form's lifecycle and menu events. Saving reads the pivot layout of the Chart or Grid tab into
' two cViewFields lists, one of hierarchies and one of measures, and SaveCustomReport writes them
' as DIMENSION and MEASURE text elements. Opening reads those elements back into the same kind of
' lists and replays them on both the grid and the chart. Each replay first calls ResetGrid or
' ResetChart, so the saved layout is applied to an empty view, and wraps the pivoting in
' BeginUpdate/EndUpdate. Most routines pass errors to subGlobalErrorHandler with the routine name
' and the line label from Erl.
Imports RadarSoft.WinForms
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region
    ''' <summary>
    ''' Runs for each row the cube calculates and fills the calculated column by dividing TimeSpent
    ''' by ID, so a row with TimeSpent 120 and ID 4 gets 30. Because of On Error Resume Next, any
    ''' error raised by the assignment, such as a missing column or a failed conversion, is ignored
    ''' and that row is simply left without the value.
    ''' </summary>
    Private Sub TolapCube1_OnCalculateField(ByVal Sender As Object, _
                                      ByVal e As TCalculateFieldArgs) Handles TolapCube1.OnCalculateField
10:     On Error Resume Next
        'Datasource from a view 
20:     e.Row.Item("Average Time Spent") = e.Row.Item("TimeSpent") / e.Row.Item("ID")
30:     Err.Clear()
40:     Exit Sub
        'Error Handling
handle_error:
50:     Call subGlobalErrorHandler(Err, Erl(), "fMain.TolapCube1_OnCalculateField", "")
    End Sub

    ''' <summary>
    ''' Empties the grid before a layout is replayed by pivoting every hierarchy of every dimension
    ''' out of both the column and the row axes. Pivoting out of an axis the hierarchy is not on may
    ''' raise an error, which Resume Next skips so the loops go on.
    ''' </summary>
    Private Sub ResetGrid()
10:     On Error Resume Next
        Dim lofsdim As TDimension
        Dim lofshier As THierarchy

20:     For Each lofsdim In TolapGrid1.Dimensions
30:         For Each lofshier In lofsdim.Hierarchies
                'UnPivot from column axis
40:             TolapGrid1.PivotingOut(lofshier, TLayoutArea.laColumn)
                'UnPivot from row axis
50:             TolapGrid1.PivotingOut(lofshier, TLayoutArea.laRow)
60:         Next
70:     Next

        ' Grid measures are only hidden, not pivoted out, so ShowReportGridDynamic can bring a
        ' saved measure back just by making it visible again.
        Dim lofsmeas As TMeasure

80:     For Each lofsmeas In TolapGrid1.Measures

90:         lofsmeas.Visible = False

100:    Next

110:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Empties the chart the same way ResetGrid empties the grid, but it also pivots every measure
    ''' out of both axes. That matches ShowReportChartDynamic, which places chart measures on an
    ''' axis explicitly instead of only showing them.
    ''' </summary>
    Private Sub ResetChart()
10:     On Error Resume Next
        Dim lofsdim As TDimension
        Dim lofshier As THierarchy

20:     For Each lofsdim In TolapChart1.Dimensions
30:         For Each lofshier In lofsdim.Hierarchies
                'UnPivot from column axis
40:             TolapChart1.PivotingOut(lofshier, TLayoutArea.laColumn)
                'UnPivot from row axis
50:             TolapChart1.PivotingOut(lofshier, TLayoutArea.laRow)
60:         Next
70:     Next

        ' Measures are pivoted out of both axes here because ShowReportChartDynamic later pivots
        ' each saved measure back onto the row or column axis.
        Dim lofsmeas As TMeasure

80:     For Each lofsmeas In TolapChart1.Measures
            'UnPivot from column axis
90:         TolapChart1.PivotingOut(lofsmeas, TLayoutArea.laColumn)
            'UnPivot from row axis
100:        TolapChart1.PivotingOut(lofsmeas, TLayoutArea.laRow)
110:    Next
120:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Replays a saved list of hierarchies and measures on the chart after clearing it with
    ''' ResetChart. Each entry is matched by display name, and names the chart's cube does not know
    ''' are skipped. When blnChartMode is True, a field saved as a non-column field goes to the
    ''' rows; when it is False the placement is swapped. Rows take PivotingLast, so they keep their
    ''' saved order, while columns take PivotingFirst, so each new one is put in front. Any error
    ''' jumps to the handler before EndUpdate runs.
    ''' </summary>
    Public Sub ShowReportChartDynamic(ByVal colHierarchy As cViewFields, _
                                                  ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)
10:     On Error GoTo handle_error
20:     ResetChart()
30:     TolapChart1.BeginUpdate()
        'Dimensions pivoting
40:     Dim aItem As Object
50:     Dim aHMIt As cViewField
        ' Stays Nothing when the display name is not found in the chart's dimensions, and the
        ' entry is then ignored.
        Dim lofs As THierarchy
        'Loop through the dictionary
60:     For Each aItem In colHierarchy.dicList
            'Convert variant object to view field object
70:         aHMIt = aItem

80:         If Not aHMIt Is Nothing Then
                'Find the hierarchy by its name
90:             lofs = TolapChart1.Dimensions.FindHierarchyByDisplayName(aHMIt.DisplayName)
100:            If Not lofs Is Nothing Then
110:                If blnChartMode Then
120:                    If Not aHMIt.IsColumnField Then
                            'Pivot the hierarchy to "Rows" axis
                            'Pivot last determines that the hierarchy will be inserted into the end of the ditems collection if
                            'it's inactive
130:                        TolapChart1.PivotingLast(lofs, TLayoutArea.laRow)
140:                    Else
                            'Pivot the hierarchy in the column axis
150:                        TolapChart1.PivotingFirst(lofs, TLayoutArea.laColumn)
160:                    End If
170:                Else
180:                    If aHMIt.IsColumnField Then
190:                        TolapChart1.PivotingLast(lofs, TLayoutArea.laRow)
200:                    Else
210:                        TolapChart1.PivotingFirst(lofs, TLayoutArea.laColumn)
220:                    End If
230:                End If
240:            End If
250:        End If
260:    Next
        'Measures pivoting
270:    For Each aItem In colMeasure.dicList
            'Convert variant object to view field object
280:        aHMIt = aItem
            'Find the measure by its name
            Dim lofsmeas As TMeasure
290:        lofsmeas = TolapChart1.Measures.FindByDisplayName(aHMIt.DisplayName)
300:        If Not lofsmeas Is Nothing Then
310:            If blnChartMode Then
320:                If Not aHMIt.IsColumnField Then
                        'The first position of measures tree items collection
330:                    TolapChart1.Pivoting(lofsmeas, TLayoutArea.laColumn)
340:                Else
                        'The first position of measures tree items collection
350:                    TolapChart1.Pivoting(lofsmeas, TLayoutArea.laRow)
360:                End If
370:            Else
380:                TolapChart1.Pivoting(lofsmeas, TLayoutArea.laRow)
390:            End If
                'Set measure position  in the grid
400:            lofsmeas.Grid.AxesLayout.MeasurePosition = aHMIt.MeasurePosition
                'Make the measure visible in the chart
410:            lofsmeas.Visible = True
420:        End If
430:    Next
440:    TolapChart1.EndUpdate()
450:    Exit Sub
        'Error Handling
handle_error:
460:    Call subGlobalErrorHandler(Err, Erl(), "frmMain.ShowReportChartDynamic", "")
    End Sub

    ''' <summary>
    ''' Replays the saved layout on the grid after ResetGrid, using each field's IndexNumber as its
    ''' position on the axis. If blnChartMode is False, a field with IsColumnField True goes to the
    ''' column axis, for example at index 1 when it was saved as the second column; if True the axes
    ''' are swapped. Measures are only made visible and given their saved MeasurePosition; their
    ''' IsColumnField value is not used here. An entry whose item is Nothing would fail on
    ''' DisplayName and jump to the handler, because this loop has no Nothing check.
    ''' </summary>
    Public Sub ShowReportGridDynamic(ByVal colHierarchy As cViewFields, _
                                                  ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)
10:     On Error GoTo handle_error
20:     ResetGrid()
30:     TolapGrid1.BeginUpdate()
        'Dimensions pivoting
40:     Dim aItem As Object
50:     Dim aHMIt As cViewField
        Dim lofs As THierarchy

        'Loop through the dictionary
60:     For Each aItem In colHierarchy.dicList
            'Convert variant object to view field object
70:         aHMIt = aItem
            'Find the hierarchy by its name
80:         lofs = TolapGrid1.Dimensions.FindHierarchyByDisplayName(aHMIt.DisplayName)

90:         If Not lofs Is Nothing Then
100:            If Not blnChartMode Then
110:                If Not aHMIt.IsColumnField Then
                        'Pivot the hierarchy to "Rows" axis
120:                    TolapGrid1.Pivoting(lofs, TLayoutArea.laRow, aHMIt.IndexNumber)
130:                Else
                        'Pivot the hierarchy in the column axis
140:                    TolapGrid1.Pivoting(lofs, TLayoutArea.laColumn, aHMIt.IndexNumber)
150:                End If
160:            Else
170:                If aHMIt.IsColumnField Then
180:                    TolapGrid1.Pivoting(lofs, TLayoutArea.laRow, aHMIt.IndexNumber)
190:                Else
200:                    TolapGrid1.Pivoting(lofs, TLayoutArea.laColumn, aHMIt.IndexNumber)
210:                End If
220:            End If
230:        End If
240:    Next
        'Measures pivoting
250:    For Each aItem In colMeasure.dicList
            'Convert variant object to view field object
260:        aHMIt = aItem
            'Find the measure by its name
            Dim lofsmeas As TMeasure
270:        lofsmeas = TolapGrid1.Measures.FindByDisplayName(aHMIt.DisplayName)
280:        If Not lofsmeas Is Nothing Then
                'Set measure position  in the grid
290:            lofsmeas.Grid.AxesLayout.MeasurePosition = aHMIt.MeasurePosition
                'Make the measure visible in the grid, it is pivoted to Measures axis by default
300:            lofsmeas.Visible = True
310:        End If
320:    Next
330:    TolapGrid1.EndUpdate()
340:    Exit Sub
        'Error Handling
handle_error:
350:    Call subGlobalErrorHandler(Err, Erl(), "frmMain.ShowReportGridDynamic", "")
    End Sub

    ''' <summary>
    ''' Opens a report file and rebuilds its view on both the grid and the chart. It reads the
    ''' children of the first DIMENSIONS element and of the first MEASURES element, and each child's
    ''' text is turned into a cViewField by FromText and keyed by its DisplayName. A missing file
    ''' does nothing at all. Both views are redrawn only when at least one hierarchy and one measure
    ''' were loaded. blnChartMode is never changed from False, so both replays always use their
    ''' False placement rules.
    ''' </summary>
    Public Sub OpenCustomReport(ByVal strFullReportPath As String)

10:     Dim colHierarchy = New cViewFields
20:     Dim colMeasure = New cViewFields
30:     Dim xmlDoc As New Xml.XmlDocument
40:     Dim lothl As Xml.XmlNodeList, lothln As Xml.XmlNode
60:     Dim blnChartMode As Boolean = False
70:     Dim lngItemCnt As Integer
80:     Dim strDim As String = "", astrDimProp() As String, strMea As String = "", lngCnt As Integer, astrMeases() As String

100:    On Error GoTo handle_error
        'Check if report exists
110:    If My.Computer.FileSystem.FileExists(strFullReportPath) Then
120:        xmlDoc.Load(strFullReportPath)
            'Load the document
            'First ajust the datawarehouse object 
            'Load the report columns
140:        lothl = xmlDoc.GetElementsByTagName("DIMENSIONS")
150:        If Not lothl Is Nothing Then
160:            If lothl.Count > 0 Then
170:                lngItemCnt = lothl.Item(0).ChildNodes.Count
180:                For llngCount = 0 To lngItemCnt - 1
190:                    lothln = lothl.Item(0).ChildNodes.Item(llngCount)
200:                    Dim aHMIt As New cViewField
210:                    aHMIt.FromText(lothln.InnerText)
220:                    If Trim(colHierarchy.dicList.Contains(aHMIt.DisplayName)) <> "" Then
230:                        colHierarchy.dicList.Add(aHMIt, aHMIt.DisplayName)
240:                    End If
250:                Next
260:            End If
270:        End If
            'Load the report metrics
280:        lothl = xmlDoc.GetElementsByTagName("MEASURES")
290:        If Not lothl Is Nothing Then
300:            If lothl.Count > 0 Then
310:                lngItemCnt = lothl.Item(0).ChildNodes.Count
320:                For llngCount = 0 To lngItemCnt - 1
330:                    lothln = lothl.Item(0).ChildNodes.Item(llngCount)
340:                    Dim aHMIt As New cViewField
350:                    aHMIt.FromText(lothln.InnerText)
360:                    If Trim(colMeasure.dicList.Contains(aHMIt.DisplayName)) <> "" Then
370:                        colMeasure.dicList.Add(aHMIt, aHMIt.DisplayName)
380:                    End If
390:                Next
400:            End If
410:        End If
            'Release Resources
420:        xmlDoc = Nothing

430:        If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
440:            ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
450:            ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)


460:        End If
470:    End If
480:    colHierarchy = Nothing
490:    colMeasure = Nothing
500:    Exit Sub
        'Error Handling
handle_error:
510:    Call subGlobalErrorHandler(Err, Erl(), "frmMain.OpenCustomReport", "")
    End Sub


    ''' <summary>
    ''' Captures the current layout of the selected tab and saves it, either to a file the user
    ''' picks (blnSaveAsInFile True) or as a named report in the views folder. Hierarchies in state
    ''' hsNone or hsInitialized are skipped, and each kept one records which axis it is on and its
    ''' IndexOf position there. Each active measure records its MeasurePosition; a hidden measure is
    ''' stored with IsColumnField True and a visible one with False. A name already in a list is not
    ''' added twice, and nothing is saved unless both lists have entries.
    ''' </summary>
    Private Sub SaveOLAPViewFile(ByVal blnSaveAsInFile As Boolean)
10:     Dim colHierarchy As New cViewFields, colMeasure As New cViewFields, strPattern As String = "", _
        aTDims As TDimensions = Nothing, aTMeases As TMeasures = Nothing, blnChartMode As Boolean = False, strFullReportPath As String = ""

80:     On Error GoTo handle_error
        'Chart,GRid and GridChart Report Modes
90:     If tcOLAP.SelectedTab.Text = "Chart" Then
100:        aTDims = TolapChart1.Dimensions
110:        aTMeases = TolapChart1.Measures
120:        blnChartMode = True

130:    ElseIf tcOLAP.SelectedTab.Text = "Grid" Then
140:        aTDims = TolapGrid1.Dimensions
150:        aTMeases = TolapGrid1.Measures
160:        blnChartMode = False
170:    End If

180:    Dim aTDim As TDimension, aTHier As THierarchy, objCustomRepFld As cViewField
190:    For Each aTDim In aTDims
200:        For Each aTHier In aTDim.Hierarchies
210:            If aTHier.State <> THierarchyState.hsNone And aTHier.State <> THierarchyState.hsInitialized Then
220:                objCustomRepFld = New cViewField
230:                With objCustomRepFld
                        'Set object properties 
240:                    .DisplayName = aTHier.DisplayName
250:                    If aTDim.Grid.AxesLayout.ColumnAxis.Contains(aTHier) Then
260:                        .IsColumnField = True
270:                        .IndexNumber = aTDim.Grid.AxesLayout.ColumnAxis.IndexOf(aTHier)
280:                    ElseIf aTDim.Grid.AxesLayout.RowAxis.Contains(aTHier) Then
290:                        .IsColumnField = False
300:                        .IndexNumber = aTDim.Grid.AxesLayout.RowAxis.IndexOf(aTHier)
310:                    End If
320:                End With
                    'Append to list 
330:                If Not colHierarchy.dicList.Contains(objCustomRepFld.DisplayName) Then colHierarchy.dicList.Add(objCustomRepFld, objCustomRepFld.DisplayName)
350:            End If
360:        Next
370:    Next

        ' Only active measures are recorded, and IndexNumber holds the measure's position in the
        ' measures collection of whichever control the tab selected.
        Dim atMeas As TMeasure
380:    For Each atMeas In aTMeases
390:        If atMeas.IsActive Then
                ' Read once per measure from the measure's grid layout, so every saved measure
                ' carries the same shared measure position value.
                Dim lngMeasPosn As Integer
400:            lngMeasPosn = atMeas.Grid.AxesLayout.MeasurePosition
410:            objCustomRepFld = New cViewField
420:            With objCustomRepFld
                    'Set object properties 
430:                .DisplayName = atMeas.DisplayName
440:                .MeasurePosition = lngMeasPosn
450:                If atMeas.Visible = False Then .IsColumnField = True Else .IsColumnField = False
500:                If blnChartMode Then
510:                    .IndexNumber = TolapChart1.Measures.IndexOf(atMeas)
520:                Else
530:                    .IndexNumber = TolapGrid1.Measures.IndexOf(atMeas)
540:                End If
550:            End With
                'Append to list 
560:            If Not colMeasure.dicList.Contains(objCustomRepFld.DisplayName) Then colMeasure.dicList.Add(objCustomRepFld, objCustomRepFld.DisplayName)
580:        End If

590:    Next
600:    If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then


            'Show Save Dialog and get the report path to save it to
610:        If blnSaveAsInFile Then
620:            strFullReportPath = ShowSaveReportViewToFile()
630:        Else
                'Show the report name dialog
640:            frmReportName.ShowDialog()

650:            strPattern = frmReportName.strReportName
                'Release Resources 
660:            frmReportName.Dispose()
670:            strFullReportPath = GetViewsFolder() & strPattern & ".olapreport"
680:            If My.Computer.FileSystem.FileExists(strFullReportPath) Then
690:                My.Computer.FileSystem.DeleteFile(strFullReportPath)
700:            End If
710:        End If

720:        If strFullReportPath <> "" Then
                'Call the save custom report procedure
730:            SaveCustomReport(strFullReportPath, colHierarchy, colMeasure, blnChartMode)

740:        End If

750:    End If
760:    colHierarchy = Nothing
770:    colMeasure = Nothing
780:    Exit Sub
        'Error Handling
handle_error:
790:    Call subGlobalErrorHandler(Err, Erl(), "fMain.SaveOLAPViewFile", "")

    End Sub


    ''' <summary>
    ''' Writes the two lists as XML: an OSAVIEW root, then a DIMENSIONS element with one DIMENSION
    ''' per hierarchy and a MEASURES element with one MEASURE per measure, each holding that field's
    ''' ToText string. OpenCustomReport reads exactly these tag names back through FromText, so
    ''' renaming a tag here breaks loading. Each section is built on a detached element and appended
    ''' to the root as a deep clone. An empty path returns before anything is written, and an empty
    ''' list leaves its section out entirely.
    ''' </summary>
    Public Sub SaveCustomReport(ByVal strFullReportPath As String, ByRef colHierarchy As cViewFields, ByRef colMeasure As cViewFields, ByVal blnChartMode As Boolean)
10:     Dim xmlDoc As New Xml.XmlDocument
20:     Dim xmlParent As Xml.XmlElement, xmlChild As Xml.XmlNode, xAttribute As Xml.XmlAttribute, xAttribute2 As Xml.XmlAttribute, xAttribute3 As Xml.XmlAttribute

70:     Dim strItName As String = ""
80:     If strFullReportPath = "" Then Exit Sub

90:     On Error GoTo handle_error


100:    xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version=""1.0"""))
        'Create the root element
110:    xmlParent = xmlDoc.CreateElement("OSAVIEW")
120:    xAttribute = xmlDoc.CreateAttribute("xmlns")
130:    xAttribute2 = xmlDoc.CreateAttribute("xmlns:xsi")
140:    xAttribute3 = xmlDoc.CreateAttribute("xsi:schemaLocation")
150:    xmlParent.SetAttribute("xmlns", "http://www.peldenor.example/xml")
160:    xmlParent.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
170:    xmlParent.SetAttribute("xsi:schemaLocation", "http://www.peldenor.example/xml/SCOREPORTS.xsd")
        'add the root element into XML
180:    xmlDoc.AppendChild(xmlParent)
        'Save the dimension metadata to the xml file
        'Save Customer Report Hierarchies
190:    Dim aItem As Object
200:    Dim aHMIt As cViewField
210:    If colHierarchy.dicList.Count > 0 Then
220:        xmlParent = xmlDoc.CreateElement("DIMENSIONS")
            'Loop through the dictionary
230:        For Each aItem In colHierarchy.dicList
                'Convert variant object to view field object
240:            aHMIt = aItem
                'Save root element
250:            If Not aHMIt Is Nothing Then
260:                xmlChild = xmlParent.AppendChild(xmlDoc.CreateElement("DIMENSION"))
270:                xmlChild.InnerText = aHMIt.ToText
280:            End If
290:        Next
300:        xmlDoc.DocumentElement.AppendChild(xmlParent.CloneNode(True))
310:    End If
        'Save the measure metadata to the xml file
320:    If colMeasure.dicList.Count > 0 Then
330:        xmlParent = xmlDoc.CreateElement("MEASURES")
340:        For Each aItem In colMeasure.dicList
                'Convert variant object to view field object
350:            aHMIt = aItem
                'Save root element
360:            If Not aHMIt Is Nothing Then
370:                xmlChild = xmlParent.AppendChild(xmlDoc.CreateElement("MEASURE"))
380:                xmlChild.InnerText = aHMIt.ToText
390:            End If
400:        Next
410:        xmlDoc.DocumentElement.AppendChild(xmlParent.CloneNode(True))
420:    End If
        'Save the report
430:    xmlDoc.Save(strFullReportPath)
440:    Exit Sub
        'Error Handling
handle_error:
490:    Call subGlobalErrorHandler(Err, Erl(), "fMain.SaveCustomReport", "")

    End Sub

    ''' <summary>
    ''' The Exit menu item runs the full teardown in SubEnd rather than a plain close.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        SubEnd()
    End Sub

    ''' <summary>
    ''' Tears the form down in a set order. It clears the default-instance variables of the dialogs,
    ''' unpivots both views and clears their structure trees while the controls still exist,
    ''' detaches the cube's data source, and then disposes the grid, the chart, the cube and the
    ''' form itself. With On Error Resume Next, a failure in any step does not stop the steps after
    ''' it.
    ''' </summary>
    Private Sub SubEnd()
10:     On Error Resume Next
        'Release the form variable
20:     If Not My.Forms.m_frmErrorReport Is Nothing Then
            frmErrorReport = Nothing
        End If
30:     If Not My.Forms.m_frmReportName Is Nothing Then
            frmReportName = Nothing
        End If
40:     If Not My.Forms.m_frmViews Is Nothing Then
            frmViews = Nothing
        End If
50:     ResetGrid()
60:     ResetChart()
        'Clear Trees
70:     TolapChart1.CubeStructureTree.Nodes.Clear()
80:     TolapGrid1.CubeStructureTree.Nodes.Clear()
        'Close the Data Source 
90:     TolapCube1.DataSource = Nothing
100:    TolapGrid1.Dispose()
110:    TolapChart1.Dispose()
120:    TolapCube1.Dispose()
        'Destroy And Control Reference
130:    Me.Dispose()
140:    Me.Finalize()
150:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Keeps the tab control filling the form below the tool strip. For example, with a form Height
    ''' of 600, tsOLAP.Top of 24 and tsOLAP.Height of 25, the tab control is placed at Top 49 with
    ''' Height 519. Nothing is resized while the form is minimized.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
10:     If Me.WindowState <> FormWindowState.Minimized Then
20:         On Error Resume Next
            'Reposition the control
30:         tcOLAP.Top = tsOLAP.Top + tsOLAP.Height
40:         tcOLAP.Left = 0
50:         tcOLAP.Width = Me.Width - 6
            'Resize the control
60:         tcOLAP.Height = Me.Height - tsOLAP.Top - tsOLAP.Height - 32
70:         Err.Clear()
80:     End If

    End Sub

    ''' <summary>
    ''' Lets the user pick a saved view and replays it on the grid and the chart.
    ''' </summary>
    Private Sub tsOpenView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsOpenView.Click
        OpenOLAPViewFile()


    End Sub

    ''' <summary>
    ''' Saves the current view to a file chosen through the save dialog.
    ''' </summary>
    Private Sub SaveOLAPViewAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveOLAPViewAsToolStripMenuItem.Click
        SaveOLAPViewFile(True)
    End Sub

    ''' <summary>
    ''' Clears both the chart and the grid through EmptyGridChartReset.
    ''' </summary>
    Private Sub EmptyChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmptyChartGridToolStripMenuItem.Click
        EmptyGridChartReset()

    End Sub

    ''' <summary>
    ''' Saves the current view as a named report in the views folder, replacing any file with the
    ''' same name.
    ''' </summary>
    Private Sub tsSaveView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSaveView.Click
        SaveOLAPViewFile(False)
    End Sub

    ''' <summary>
    ''' The menu item and the tool strip button both run the same SynchronizeView routine.
    ''' </summary>
    Private Sub SynchronizeChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizeChartGridToolStripMenuItem.Click
        SynchronizeView()
    End Sub


    Private Sub tsSyncChartGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSyncChartGrid.Click
        SynchronizeView()

    End Sub

    ''' <summary>
    ''' Unpivots both views first, then detaches the data source and deactivates the cube. Under
    ''' Resume Next, each step is still attempted when an earlier one fails.
    ''' </summary>
    Private Sub CloseCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseCubeToolStripMenuItem.Click
1:      On Error Resume Next

2:      ResetGrid()
3:      ResetChart()

        'Close the Data Source 
4:      TolapCube1.DataSource = Nothing
5:      TolapCube1.Active = False
6:      Err.Clear()

    End Sub

    ''' <summary>
    ''' Shows the views dialog modally and opens the path it returns. Setting frmViews to Nothing
    ''' releases the default instance, so the next open gets a fresh dialog. An empty ViewFieldPath
    ''' opens nothing.
    ''' </summary>
    Private Sub OpenOLAPViewFile()
10:     On Error GoTo handle_error
20:     Dim strPattern As String = ""
        'Show the view dialog
30:     frmViews.ShowDialog()

40:     strPattern = frmViews.ViewFieldPath
        'Release the views form
50:     frmViews = Nothing
60:     If strPattern <> "" Then
70:         OpenCustomReport(strPattern)
80:     End If

90:     Exit Sub
        'Error Handling
handle_error:
100:    Call subGlobalErrorHandler(Err, Erl(), "fMain.OpenOLAPViewFile", "")

    End Sub


End Class 'frmMain
