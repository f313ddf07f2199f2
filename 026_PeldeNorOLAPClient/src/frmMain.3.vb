' Handles the form's file and view commands for an OLAP grid and chart that share one cube
' component. It loads and saves offline cube files, saves a pivot layout as an XML report view and
' reapplies it, copies a layout between the grid and chart tabs, and clears or closes the cube. A
' layout travels as two keyed lists of cViewField items, one for hierarchies and one for measures.
' SaveOLAPViewFile and SynchronizeView build those lists from the control on the selected tab,
' SaveCustomReport writes them, OpenCustomReport reads them back, and ShowReportGridDynamic pivots
' the grid from them. The path of the view in use is kept in strCurrentActiveViewPath and shown in
' the sbBar2 status panel.
Imports PeldeNor.OLAP.Helper
Imports RadarSoft.Common
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft
Imports RadarSoft.WinForms.Desktop
Imports System.Xml


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets the grid, then pivots each hierarchy found by display name onto rows or columns at
    ''' its saved index, and makes each matching measure visible. In chart mode the axis choice is
    ''' inverted, so a field flagged as a column goes to the rows. SynchronizeView relies on this
    ''' when it copies a chart layout into the grid. BeginUpdate and EndUpdate bracket the changes
    ''' so the grid redraws once.
    ''' </summary>
    Public Sub ShowReportGridDynamic(ByVal colHierarchy As cViewFields, ByVal colMeasure As cViewFields, ByVal blnChartMode As Boolean)
        On Error GoTo Err_Handler_Renamed

        '100
        Call ResetGrid()
        '110
        TolapGrid1.BeginUpdate()

        '130
        Dim itemColumnField As cViewField
        Dim i As Object
        ' A hierarchy whose display name is not in the cube is skipped silently; only a missing
        ' measure produces the mismatch message below.
        For Each i In colHierarchy.dicList
            '135
            itemColumnField = CType(i, cViewField)
            '140
            Dim hierarchy As THierarchy = CType(TolapGrid1, TCustomOLAPControl).Dimensions.FindHierarchyByDisplayName(itemColumnField.DisplayName)
            '150
            If Not hierarchy Is Nothing Then
                '155
                If blnChartMode = False Then
                    '160
                    If itemColumnField.IsColumnField = False Then
                        '170
                        CType(TolapGrid1, TCustomOLAPControl).Pivoting(hierarchy, TLayoutArea.laRows, itemColumnField.IndexNumber)
                        '190
                    Else
                        '200
                        CType(TolapGrid1, TCustomOLAPControl).Pivoting(hierarchy, TLayoutArea.laColumns, itemColumnField.IndexNumber)
                        '220
                    End If
                    '230
                Else
                    '240
                    If itemColumnField.IsColumnField = True Then
                        '250
                        CType(TolapGrid1, TCustomOLAPControl).Pivoting(hierarchy, TLayoutArea.laRows, itemColumnField.IndexNumber)
                        '260
                    Else
                        '270
                        CType(TolapGrid1, TCustomOLAPControl).Pivoting(hierarchy, TLayoutArea.laColumns, itemColumnField.IndexNumber)
                        '280
                    End If
                    '290
                End If
                '300
            End If
            '340
        Next

        '370
        For Each i In colMeasure.dicList
            '380
            itemColumnField = CType(i, cViewField)

            '390
            Dim mea As TMeasure = CType(TolapGrid1, TCustomOLAPControl).Measures.FindByDisplayName(itemColumnField.DisplayName)
            ' A measure the cube lacks marks the view as belonging to another cube. The active
            ' view path is cleared, the status panel is hidden and the missing name is reported.
            ' The remaining measures are not processed, but hierarchies already pivoted stay in
            ' place. Each matched measure writes its MeasurePosition to the same grid setting, so
            ' the last one in the list wins.
            If Not mea Is Nothing Then
                '400
                mea.Grid.AxesLayout.MeasurePosition = itemColumnField.MeasurePosition
                '410
                If Not mea Is Nothing Then
                    '420
                    mea.Visible = True
                    '430
                End If
                ' OpenCustomReport sets strCurrentActiveViewPath before calling here, so the
                ' status panel names the view file being applied.
                sbBar2.Text = strCurrentActiveViewPath
                sbBar2.Visible = True
            Else
                strCurrentActiveViewPath = ""
                sbBar2.Text = ""
                sbBar2.Visible = False
                MsgBox("This report view file is not a matching view for this particular Outlook folder." & vbCrLf & "Error: '" & itemColumnField.DisplayName & "' is not available in the cube structure!", vbExclamation, "OLAP Statistics for Outlook")
                Exit For
            End If
            '440
        Next

        '460
        TolapGrid1.EndUpdate()

        ' The normal path leaves here, before the error handler.
        Exit Sub

Err_Handler_Renamed:
        '480
        subGlobalErrorHandler(Err, Erl(), "frmMain.ShowReportGridDynamic", "")
    End Sub

    ''' <summary>
    ''' Makes tcOLAP fill the form below the tsOLAP tool strip and above the status strip sb.
    ''' Example: form Height 600, tsOLAP.Top 24 and Height 25, sb.Height 22 gives Top 49 and Height
    ''' 600 - 24 - 25 - 32 - 22 = 497. The constants 6 and 32 come off the outer form size, which
    ''' includes the borders and title bar.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' A minimized form's tiny size is not pushed into the tab control.
        If Not WindowState = FormWindowState.Minimized Then
            ' Any error while setting the bounds is ignored, and then cleared so it does not stay
            ' in Err.
            On Error Resume Next
            tcOLAP.Top = tsOLAP.Top + tsOLAP.Height
            tcOLAP.Left = 0
            tcOLAP.Width = Me.Width - 6
            tcOLAP.Height = Me.Height - tsOLAP.Top - tsOLAP.Height - 32 - sb.Height
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' No path is passed, so the open dialog is shown.
    ''' </summary>
    Private Sub LoadOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadOfflineCubeToolStripMenuItem.Click

        ShowOpenOfflineCubeFile()

    End Sub

    ''' <summary>
    ''' Loads an .offlinecube file into TolapCube1 and binds both the grid and the chart to it. It
    ''' returns True only after a successful load. With strCubeFilePath empty the user picks the
    ''' file in OpenFileDialog1; otherwise that path is used directly. An empty or missing path, or
    ''' an error routed to the handler, leaves the result False.
    ''' </summary>
    Private Function ShowOpenOfflineCubeFile(Optional ByVal strCubeFilePath As String = "") As Boolean
        On Error GoTo Err_Handler_Renamed

        '10
        Dim strFullFilepath As String = ""
        ' The path comes from the dialog's FileName; when that is empty, the load below is
        ' skipped.
        If strCubeFilePath = "" Then
            '20
            With OpenFileDialog1
                '30
                .Filter = "Offline Cube file (*.offlinecube)|*.offlinecube"
                '40
                .FilterIndex = 0
                '50
                .Multiselect = False
                '60
                '70
                .ShowDialog()
                '80
                strFullFilepath = .FileName
            End With
        Else
            '81
            strFullFilepath = strCubeFilePath
        End If

        '90
        ShowOpenOfflineCubeFile = False
        '100
        If strFullFilepath <> "" Then
            '110
            If My.Computer.FileSystem.FileExists(strFullFilepath) Then

                '150
                ResetGrid()
                '160
                ResetChart()
                '250
                With TolapCube1
                    ' Load runs on an inactive cube. Both views were reset beforehand and are
                    ' bound again only once the cube is active.
                    .Active = False
                    '240
                    .Load(strFullFilepath)
                    '241
                    .Active = True
                End With

                '260
                CType(TolapGrid1, TCustomOLAPControl).Cube = TolapCube1
                '270
                TolapGrid1.Refresh()
                '280
                CType(TolapChart1, TCustomOLAPControl).Cube = TolapCube1
                '290
                TolapChart1.Refresh()

                '310
                Return True

            End If
        End If

        ' Reached when nothing was loaded, with the result still False.
        Exit Function

Err_Handler_Renamed:
        subGlobalErrorHandler(Err, Erl(), "fMain.ShowOpenOfflineCubeFile", "")

    End Function

    ''' <summary>
    ''' Lets the user choose an .olapreport view and applies it through OpenCustomReport.
    ''' </summary>
    Private Sub LoadReportViewFromFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadReportViewFromFileToolStripMenuItem.Click

        ShowOpenReportViewFromFile()

    End Sub

    ''' <summary>
    ''' An empty file name, or a name of a file that does not exist, does nothing.
    ''' </summary>
    Private Sub ShowOpenReportViewFromFile()
        On Error GoTo Err_Handler_Renamed

        '10
        Dim strFullFilepath As String = ""

        '20
        With OpenFileDialog1
            '30
            .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
            '40
            .FilterIndex = 0
            '50
            .Multiselect = False
            '60
            '70
            .ShowDialog()
            '80
            strFullFilepath = .FileName
        End With

        '100
        If strFullFilepath <> "" Then
            '110
            If My.Computer.FileSystem.FileExists(strFullFilepath) Then
                '120
                OpenCustomReport(strFullFilepath)
            Else
                '130
            End If
        Else
            '140
        End If
        Exit Sub

Err_Handler_Renamed:
        subGlobalErrorHandler(Err, Erl(), "fMain.ShowOpenReportViewFromFile", "")

    End Sub

    ''' <summary>
    ''' Reads a view file written by SaveCustomReport and applies it to the grid and the chart. Only
    ''' the first DIMENSIONS and first MEASURES elements are read. Each child's inner text goes
    ''' through cViewField.FromText, so that method must stay the inverse of ToText. Nothing is
    ''' shown unless both lists end up non-empty; a missing file or section leaves the current view
    ''' as it is.
    ''' </summary>
    Public Sub OpenCustomReport(ByVal strFullReportPath As String)
        Dim colHierarchy As New cViewFields
        Dim colMeasure As New cViewFields
        Dim xmlDoc As New XmlDocument

        Dim nodeList As XmlNodeList
        Dim myNode As XmlNode
        ' This value is never changed here, so layouts from a file are applied with rows and
        ' columns exactly as saved.
        Dim blnChartMode As Boolean = False
        Dim itemNumbers As Integer
        Dim strXMLValues As String = ""
        Dim strErrTemp As String = ""

        On Error GoTo L_err_handler

        '30
        If My.Computer.FileSystem.FileExists(strFullReportPath) = True Then

            '40
            xmlDoc.Load(strFullReportPath)

            '180
            nodeList = xmlDoc.GetElementsByTagName("DIMENSIONS")

            '190
            If Not nodeList Is Nothing Then
                '200
                If nodeList.Count > 0 Then
                    '210
                    itemNumbers = nodeList.Item(0).ChildNodes.Count

                    Dim itemColumnField As cViewField

                    '220
                    For i As Integer = 0 To itemNumbers - 1
                        '230
                        myNode = nodeList.Item(0).ChildNodes.Item(i)
                        '240
                        itemColumnField = New cViewField
                        '250
                        itemColumnField.FromText(myNode.InnerText)
                        '260
                        If Trim(colHierarchy.dicList.Contains(itemColumnField.DisplayName)) <> "" Then
                            '270
                            colHierarchy.dicList.Add(itemColumnField, itemColumnField.DisplayName)
                            '280
                        End If
                        '290
                    Next
                    '300
                End If
                '310
            End If

            '320
            nodeList = xmlDoc.GetElementsByTagName("MEASURES")

            '330
            If Not nodeList Is Nothing Then
                '340
                If nodeList.Count > 0 Then
                    '350
                    itemNumbers = nodeList.Item(0).ChildNodes.Count

                    Dim itemColumnField As cViewField
                    '360
                    For i As Integer = 0 To itemNumbers - 1
                        '370
                        myNode = nodeList.Item(0).ChildNodes.Item(i)
                        '380
                        itemColumnField = New cViewField
                        '390
                        itemColumnField.FromText(myNode.InnerText)
                        '400
                        If Trim(colMeasure.dicList.Contains(itemColumnField.DisplayName)) <> "" Then
                            '420
                            colMeasure.dicList.Add(itemColumnField, itemColumnField.DisplayName)
                            '430
                        End If
                    Next
                End If
            End If

            '450
            xmlDoc = Nothing

            '900
            If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
                ' The path is stored first because ShowReportGridDynamic shows it in the status
                ' panel, or clears it when a measure is missing from the cube.
                strCurrentActiveViewPath = strFullReportPath
                '920
                ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
                '930
                ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)
                '940
            End If
            '950
        End If
        '960
        colHierarchy = Nothing
        '970
        colMeasure = Nothing
        Exit Sub

' Errors from loading or parsing the XML, or from applying the layout, are reported here under
' this procedure's name.
L_err_handler:
        '990
        subGlobalErrorHandler(Err, Erl(), "frmMain.OpenCustomReport", "")

    End Sub

    ''' <summary>
    ''' Asks for a target .olapreport name, with an overwrite prompt, and returns it. An empty
    ''' result is treated by the caller as no save. If an error reaches the handler, the result is
    ''' Nothing, which VB string comparison treats as equal to an empty string.
    ''' </summary>
    Private Function ShowSaveReportViewToFile() As String
        On Error GoTo Err_Handler_Renamed

        '10
        Dim strFullFilepath As String = ""
        '20
        With SaveFileDialog1
            '30
            .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
            '40
            .FilterIndex = 0
            '50
            '60
            .OverwritePrompt = True
            '70
            .ShowDialog()
            '80
            strFullFilepath = .FileName
        End With
        '100
        Return strFullFilepath

' Reached only on an error, since Return ends the normal path.
Err_Handler_Renamed:
        subGlobalErrorHandler(Err, Erl(), "fMain.ShowSaveReportViewToFile", "")

    End Function

    ''' <summary>
    ''' No current path is passed, so the user is always asked for a file name.
    ''' </summary>
    Private Sub SaveOLAPViewAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveOLAPViewAsToolStripMenuItem.Click

        SaveOLAPViewFile()

    End Sub

    ''' <summary>
    ''' Captures the pivot layout of the control on the selected tab and writes it as a view file.
    ''' Each hierarchy whose state is neither hsNone nor hsAdditional records its display name, axis
    ''' and position on that axis. Each active measure records its display name, the grid's measure
    ''' position, Not Visible in IsColumnField, and its index in the control's Measures. A given
    ''' strCurrentViewPath is overwritten without a dialog.
    ''' </summary>
    Private Sub SaveOLAPViewFile(Optional ByVal strCurrentViewPath As String = "")
        Dim colHierarchy As New cViewFields
        Dim colMeasure As New cViewFields
        Dim strFinalViewPath As String = ""

        Dim dims As TDimensions = Nothing
        Dim meas As TMeasures = Nothing
        ' True when the layout is read from the chart tab; it selects which control's Measures
        ' supplies each measure's index.
        Dim blnChartMode As Boolean = False
        Dim strFullFilepath As String = ""

        On Error GoTo Err_Handler_Renamed

        '10
        If tcOLAP.SelectedTab.Text = "Chart" Then
            '20
            dims = CType(TolapChart1, TCustomOLAPControl).Dimensions
            '30
            meas = CType(TolapChart1, TCustomOLAPControl).Measures
            '35
            blnChartMode = True
            '40
        Else
            ' Tabs are told apart by caption text, so renaming the Grid or Chart tab changes which
            ' control is read.
            If tcOLAP.SelectedTab.Text = "Grid" Then
                '50
                dims = CType(TolapGrid1, TCustomOLAPControl).Dimensions
                '60
                meas = CType(TolapGrid1, TCustomOLAPControl).Measures
                '65
                blnChartMode = False
                '70
            Else
            End If
        End If

        '100
        Dim i As TDimension
        For Each i In dims
            '110
            Dim j As THierarchy
            ' A name already in colHierarchy is not added again, so the first hierarchy with a
            ' given display name wins. A hierarchy on neither the row nor the column axis keeps
            ' the default axis flag and index of a new cViewField.
            For Each j In i.Hierarchies
                '120
                If j.State <> THierarchyState.hsNone And j.State <> THierarchyState.hsAdditional Then
                    '121
                    Dim hierarchyField As New cViewField
                    '122
                    With hierarchyField
                        '123
                        .DisplayName = j.DisplayName
                        '124
                        If i.Grid.AxesLayout.ColumnAxis.Contains(j) Then
                            '125
                            .IsColumnField = True
                            '126
                            .IndexNumber = i.Grid.AxesLayout.ColumnAxis.IndexOf(j)
                            '127
                        ElseIf i.Grid.AxesLayout.RowAxis.Contains(j) Then
                            '128
                            .IsColumnField = False
                            '129
                            .IndexNumber = i.Grid.AxesLayout.RowAxis.IndexOf(j)
                        End If
                    End With
                    '130
                    If colHierarchy.dicList.Contains(hierarchyField.DisplayName) = False Then
                        '140
                        colHierarchy.dicList.Add(hierarchyField, hierarchyField.DisplayName)
                        '150
                    End If
                    '170
                Else
                    '180
                End If
            Next
            '190
        Next

        '200
        For Each j In meas
            '210
            If j.IsActive = True Then
                '211
                Dim itemMEPos As Integer = j.Grid.AxesLayout.MeasurePosition
                '212
                Dim itemColumnField As New cViewField
                '213
                With itemColumnField
                    '214
                    .DisplayName = j.DisplayName
                    '215
                    .MeasurePosition = itemMEPos
                    '216
                    If j.Visible = False Then
                        '217
                        .IsColumnField = True
                        '218
                    Else
                        '219
                        .IsColumnField = False
                        '220
                    End If
                    '221
                    If blnChartMode = True Then
                        '222
                        .IndexNumber = CType(TolapChart1, TCustomOLAPControl).Measures.IndexOf(j)
                    Else
                        '224
                        .IndexNumber = CType(TolapGrid1, TCustomOLAPControl).Measures.IndexOf(j)
                    End If
                End With
                '230
                If colMeasure.dicList.Contains(itemColumnField.DisplayName) = False Then
                    '240
                    colMeasure.dicList.Add(itemColumnField, itemColumnField.DisplayName)
                    '250
                End If
                '260
            End If
            '270
        Next

        '290
        If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
            ' Reached only when at least one hierarchy and one measure were captured; an empty
            ' path means the save dialog chooses the file.
            If strCurrentViewPath <> "" Then
                strFinalViewPath = strCurrentViewPath
            Else
                '292
                strFinalViewPath = ShowSaveReportViewToFile()
            End If
            ' An empty path writes nothing, and the active view path keeps its previous value.
            If strFinalViewPath <> "" Then
                '338
                SaveCustomReport(strFinalViewPath, colHierarchy, colMeasure, blnChartMode)
                ' The written file becomes the active view and is named in the status panel.
                strCurrentActiveViewPath = strFinalViewPath
                sbBar2.Text = strCurrentActiveViewPath
                sbBar2.Visible = True

            End If
            '340
        End If
        '350
        colHierarchy = Nothing
        '360
        colMeasure = Nothing

        Exit Sub

Err_Handler_Renamed:

        subGlobalErrorHandler(Err, Erl(), "fMain.SaveOLAPViewFile", "")

    End Sub

    ''' <summary>
    ''' Writes a root OSAVIEW element with namespace and schema-location attributes. Under it go a
    ''' DIMENSIONS element with one DIMENSION child per hierarchy and a MEASURES element with one
    ''' MEASURE child per measure, each holding cViewField.ToText. A section is left out when its
    ''' list is empty, and Nothing entries are skipped. The lists are only read, and blnChartMode is
    ''' not written to the file.
    ''' </summary>
    Public Sub SaveCustomReport(ByVal strFullReportPath As String, ByRef colHierarchy As cViewFields, ByRef colMeasure As cViewFields, ByVal blnChartMode As Boolean)
        Dim xmlDoc As New XmlDocument

        Dim docNode As XmlElement
        Dim myNode As XmlNode
        Dim xmlAttrib1, xmlAttrib2, xmlAttrib3 As XmlAttribute

        Dim strXMLValues As String = ""

        ' This check comes before the error handler is installed, so an empty path returns
        ' silently.
        If strFullReportPath = "" Then Exit Sub

        On Error GoTo L_err_handler


        '360
        xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", "version=""1.0"""))

        '440
        docNode = xmlDoc.CreateElement("OSAVIEW")

        '450
        xmlAttrib1 = xmlDoc.CreateAttribute("xmlns")
        '460
        xmlAttrib2 = xmlDoc.CreateAttribute("xmlns:xsi")
        '470
        xmlAttrib3 = xmlDoc.CreateAttribute("xsi:schemaLocation")

        '480
        docNode.SetAttribute("xmlns", "http://www.reportvendor.example/xml")
        '490
        docNode.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        '500
        docNode.SetAttribute("xsi:schemaLocation", "http://www.reportvendor.example/xml/SCOREPORTS.xsd")

        '510
        xmlDoc.AppendChild(docNode)
        '730
        If colHierarchy.dicList.Count > 0 Then
            '740
            docNode = xmlDoc.CreateElement("DIMENSIONS")

            '750
            Dim itemColumnField As cViewField
            Dim i As Object
            ' Each section is built on its own element, and a deep copy of it is appended under
            ' the root. Entries are written in list order, and OpenCustomReport reads them back in
            ' document order.
            For Each i In colHierarchy.dicList
                '760
                itemColumnField = CType(i, cViewField)
                '770
                If Not itemColumnField Is Nothing Then
                    '780
                    myNode = docNode.AppendChild(xmlDoc.CreateElement("DIMENSION"))
                    '790
                    myNode.InnerText = itemColumnField.ToText
                    '800
                End If
                '810
            Next
            '820
            xmlDoc.DocumentElement.AppendChild(docNode.CloneNode(True))

        End If
        '850
        If colMeasure.dicList.Count > 0 Then
            '860
            docNode = xmlDoc.CreateElement("MEASURES")
            '870
            Dim itemColumnField As cViewField
            Dim i As Object
            ' Measures follow the dimensions section, one MEASURE element per non-Nothing entry.
            For Each i In colMeasure.dicList

                '880
                itemColumnField = CType(i, cViewField)
                '890
                If Not itemColumnField Is Nothing Then
                    '900
                    myNode = docNode.AppendChild(xmlDoc.CreateElement("MEASURE"))
                    '910
                    myNode.InnerText = itemColumnField.ToText
                    '920
                End If
                '930
            Next
            '940
            xmlDoc.DocumentElement.AppendChild(docNode.CloneNode(True))
            '950
        End If
        '960
        xmlDoc.Save(strFullReportPath)

        '970
        Exit Sub


L_err_handler:

        ' Errors while building or saving the document are reported here instead of being raised
        ' to the caller.
        subGlobalErrorHandler(Err, Erl(), "fMain.SaveCustomReport", "")

    End Sub

    ''' <summary>
    ''' True selects the uncompressed save.
    ''' </summary>
    Private Sub SaveCubeUncompressedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCubeUncompressedToolStripMenuItem.Click

        ShowSaveOfflineCubeToFile(True)

    End Sub

    ''' <summary>
    ''' Writes the active cube to a chosen .offlinecube file and returns that path. It writes
    ''' compressed by default, or uncompressed when blnUnCompressed is True. An inactive cube
    ''' returns an empty string with no dialog. Both forms use the same extension and differ only in
    ''' the filter label, so the file name does not show which form was written.
    ''' </summary>
    Private Function ShowSaveOfflineCubeToFile(Optional ByVal blnUnCompressed As Boolean = False) As String
        On Error GoTo Err_Handler_Renamed

        If TolapCube1.Active = False Then
            Return ""
        End If

        '10
        Dim strFullFilepath As String = ""

        '20
        With SaveFileDialog1
            If blnUnCompressed = False Then
                .Filter = "Offline Compressed Cube file (*.offlinecube)|*.offlinecube"
            Else
                '30
                .Filter = "Offline Uncompressed Cube file (*.offlinecube)|*.offlinecube"
            End If
            '40
            .FilterIndex = 0
            '50
            '60
            .OverwritePrompt = True
            '70
            .ShowDialog()
            '80
            strFullFilepath = .FileName
        End With
        '100
        ShowSaveOfflineCubeToFile = strFullFilepath
        '120
        If strFullFilepath <> "" Then
            If blnUnCompressed = False Then
                '130
                TolapCube1.SaveCompressed(strFullFilepath)
            Else
                TolapCube1.SaveUncompressed(strFullFilepath)
            End If
            '140
        End If

        Exit Function

Err_Handler_Renamed:
        subGlobalErrorHandler(Err, Erl(), "fMain.ShowSaveOfflineCubeToFile", "")

    End Function

    ''' <summary>
    ''' The default argument False means this writes the compressed form.
    ''' </summary>
    Private Sub GenerateOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateOfflineCubeToolStripMenuItem.Click

        ShowSaveOfflineCubeToFile()

    End Sub

    ''' <summary>
    ''' Clears both views, then detaches the cube from its data source and deactivates it. Errors
    ''' are ignored, so each later step still runs.
    ''' </summary>
    Private Sub CloseCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseCubeToolStripMenuItem.Click

        On Error Resume Next

        ResetGrid()
        ResetChart()
        TolapCube1.DataSource = Nothing
        TolapCube1.Active = False
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Tears the form down through SubEnd.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click

        SubEnd()

    End Sub

    ''' <summary>
    ''' Drops the fErrorReport and frmReportName references, resets and empties both views, and
    ''' detaches the cube's data source. It then disposes the grid, the chart, the cube and the
    ''' form, with the views disposed before the cube they are bound to. On Error Resume Next lets
    ''' every step run even if an earlier one raises.
    ''' </summary>
    Private Sub SubEnd()
        On Error Resume Next
        If Not fErrorReport Is Nothing Then fErrorReport = Nothing
        If Not frmReportName Is Nothing Then frmReportName = Nothing
        ResetGrid()
        ResetChart()
        TolapChart1.CubeStructureTree.Nodes.Clear()
        TolapGrid1.CubeStructureTree.Nodes.Clear()
        TolapCube1.DataSource = Nothing
        TolapGrid1.Dispose()
        TolapChart1.Dispose()
        TolapCube1.Dispose()
        Me.Dispose()
        Me.Finalize()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Clears both views and forgets the active view file.
    ''' </summary>
    Private Sub EmptyChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmptyChartGridToolStripMenuItem.Click
        EmptyGridChartReset()
    End Sub

    ''' <summary>
    ''' Clears and hides the active view path before resetting the grid and chart, so the status bar
    ''' never names a view that is no longer shown. The cube itself stays loaded and active.
    ''' </summary>
    Private Sub EmptyGridChartReset()
        On Error Resume Next
        strCurrentActiveViewPath = ""
        sbBar2.Text = ""
        sbBar2.Visible = False
        ResetGrid()
        ResetChart()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Copies the selected tab's layout onto the other view.
    ''' </summary>
    Private Sub SynchronizeChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizeChartGridToolStripMenuItem.Click

        SynchronizeView()

    End Sub

    ''' <summary>
    ''' Reads the layout from the selected tab's control as SaveOLAPViewFile does, but applies it to
    ''' the other view instead of saving it. From the chart tab, the grid is rebuilt with chart mode
    ''' on, so rows and columns swap, and the tab index is set to 0. From the grid tab, the chart is
    ''' rebuilt and the tab index is set to 1. Nothing changes unless at least one hierarchy and one
    ''' measure are captured.
    ''' </summary>
    Private Sub SynchronizeView()
        Dim colHierarchy As New cViewFields
        Dim colMeasure As New cViewFields

        Dim dims As TDimensions = Nothing
        Dim meas As TMeasures = Nothing
        Dim blnChartMode As Boolean = False

        On Error GoTo Err_Handler_Renamed

        '10
        If tcOLAP.SelectedTab.Text = "Chart" Then
            '20
            dims = CType(TolapChart1, TCustomOLAPControl).Dimensions
            '30
            meas = CType(TolapChart1, TCustomOLAPControl).Measures
            '35
            blnChartMode = True
            '40
        Else
            ' Only the captions Chart and Grid select a source control.
            If tcOLAP.SelectedTab.Text = "Grid" Then
                '50
                dims = CType(TolapGrid1, TCustomOLAPControl).Dimensions
                '60
                meas = CType(TolapGrid1, TCustomOLAPControl).Measures
                '65
                blnChartMode = False
                '70
            End If
        End If


        '100
        Dim i As TDimension
        ' Entries are keyed by display name, so a second hierarchy with the same name is skipped.
        ' A hierarchy on neither axis keeps the default axis flag and index.
        For Each i In dims
            '110
            Dim j As THierarchy
            For Each j In i.Hierarchies
                '120
                If j.State <> THierarchyState.hsNone And j.State <> THierarchyState.hsAdditional Then
                    '121
                    Dim hierarchyField As New cViewField
                    '122
                    With hierarchyField
                        '123
                        .DisplayName = j.DisplayName
                        '124
                        If i.Grid.AxesLayout.ColumnAxis.Contains(j) Then
                            '125
                            .IsColumnField = True
                            '126
                            .IndexNumber = i.Grid.AxesLayout.ColumnAxis.IndexOf(j)
                            '127
                        ElseIf i.Grid.AxesLayout.RowAxis.Contains(j) Then
                            '128
                            .IsColumnField = False
                            '129
                            .IndexNumber = i.Grid.AxesLayout.RowAxis.IndexOf(j)
                        End If
                    End With
                    '130
                    If colHierarchy.dicList.Contains(hierarchyField.DisplayName) = False Then
                        '140
                        colHierarchy.dicList.Add(hierarchyField, hierarchyField.DisplayName)
                        '150
                    End If
                    '170
                Else
                    '180
                End If
            Next
            '190
        Next

        '200
        For Each j In meas
            '210
            If j.IsActive = True Then
                '211
                Dim itemMEPos As Integer = j.Grid.AxesLayout.MeasurePosition
                '212
                Dim itemColumnField As New cViewField
                '213
                With itemColumnField
                    '214
                    .DisplayName = j.DisplayName
                    '215
                    .MeasurePosition = itemMEPos
                    '216
                    If j.Visible = False Then
                        '217
                        .IsColumnField = True
                        '218
                    Else
                        '219
                        .IsColumnField = False
                        '220
                    End If
                    '221
                    If blnChartMode = True Then
                        '222
                        .IndexNumber = CType(TolapChart1, TCustomOLAPControl).Measures.IndexOf(j)
                        '223
                    Else
                        '224
                        .IndexNumber = CType(TolapGrid1, TCustomOLAPControl).Measures.IndexOf(j)
                        '225
                    End If
                    '226
                End With
                '230
                If colMeasure.dicList.Contains(itemColumnField.DisplayName) = False Then
                    '240
                    colMeasure.dicList.Add(itemColumnField, itemColumnField.DisplayName)
                    '250
                End If
                '260
            End If
            '270
        Next

        '400
        If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
            '401
            If blnChartMode = True Then
                '402
                ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
                '403
                tcOLAP.SelectedIndex = 0
            Else
                '410
                ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)
                '411
                tcOLAP.SelectedIndex = 1
            End If
            '420
        End If
        '430
        colHierarchy = Nothing
        '440
        colMeasure = Nothing
        Exit Sub

Err_Handler_Renamed:

        subGlobalErrorHandler(Err, Erl(), "fMain.SynchronizeView", "")

    End Sub

    ''' <summary>
    ''' Stores each control's UI state with SaveAsXml, in GridUISettings.uinterface and
    ''' ChartUISettings.uinterface. Both files go in the GetSettingsFolder path, passed through
    ''' fncClearEndSlash before a backslash is appended. Errors are ignored, so a failure writing
    ''' the grid file does not stop the chart file.
    ''' </summary>
    Private Sub SaveUISettings()
        On Error Resume Next
        '1
        Dim strGridUIFilePath As String = CStr(fncClearEndSlash(GetSettingsFolder)) & "\GridUISettings.uinterface"
        '2
        Dim strChartUIFilePath As String = CStr(fncClearEndSlash(GetSettingsFolder)) & "\ChartUISettings.uinterface"
        '3
        TolapGrid1.SaveAsXml(strGridUIFilePath)
        '4
        TolapChart1.SaveAsXml(strChartUIFilePath)

        Err.Clear()

    End Sub


End Class
