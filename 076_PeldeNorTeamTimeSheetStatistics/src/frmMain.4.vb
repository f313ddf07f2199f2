' Drives the main statistics form: it loads and saves offline cube files through file dialogs,
' binds TolapCube1 to both TolapGrid1 and TolapChart1, copies the layout of the active tab's
' hierarchies and measures to the other view, and saves report layouts as XML, view settings as
' files, and font and view values in the registry. Menu items and toolbar buttons mostly call the
' same private routines, so each action has one body. Routines either send errors to
' subGlobalErrorHandler, where the numeric statement labels let Erl name the failing step, or skip
' them with On Error Resume Next. In this code, ResetGrid and ResetChart run before the cube is
' reloaded, closed or disposed.
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.Common
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.GridChart
Imports PeldeNor.TeamTimeSheetCommon
Imports PeldeNor.TeamTimeSheetCommon.mRegistry
Imports Microsoft.Win32
Imports System.Globalization
Imports PeldeNor.TeamTimeSheetStatistics.fileBuilder
Imports System.Runtime.InteropServices
Imports System.Xml


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Globals"
    Dim blnAdminModeForStatistics As Boolean = False
    Dim blnRunTask As Boolean = False
#End Region


    ''' <summary>
    ''' Writes an XML document whose OSAVIEW root holds a DIMENSIONS section with one DIMENSION
    ''' element per hierarchy field, then a MEASURES section with one MEASURE element per measure
    ''' field, each element's text coming from cViewField.ToText. A section is written only when its
    ''' list is non-empty. For example, two hierarchy fields and no measures give OSAVIEW with a
    ''' single DIMENSIONS child that has two DIMENSION elements.
    ''' </summary>
    Public Sub SaveCustomReport(ByVal strFullReportPath As String, ByRef colHierarchy As cViewFields, ByRef colMeasure As cViewFields, ByVal blnChartMode As Boolean)

        Const THIS_PROC As String = "fMain.SaveCustomReport"

        Dim xmlDoc As XmlDocument
        Dim xmlRoot As XmlElement
        Dim xmlProcessingInstruction As XmlProcessingInstruction
        Dim xmlNode, xmlChildNode As XmlNode
        Dim colField As cViewField
        Dim strReportSubFolder As String


10:     xmlDoc = New XmlDocument

80:     If strFullReportPath = "" Then
            ' An empty path returns before the error handler is armed, so nothing is created on
            ' disk and no error is reported.
            Exit Sub
        End If
90:     On Error GoTo SaveCustomReport_Error

100:    xmlDoc.AppendChild(xmlDoc.CreateProcessingInstruction("xml", _
                                                                   "version=""1.0"""))

110:    xmlRoot = xmlDoc.CreateElement("OSAVIEW")
120:    xmlDoc.CreateAttribute("xmlns")
130:    xmlDoc.CreateAttribute("xmlns:xsi")
140:    xmlDoc.CreateAttribute("xsi:schemaLocation")
150:    xmlRoot.SetAttribute("xmlns", "http://www.peldenor.com/xml")
160:    xmlRoot.SetAttribute("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
170:    xmlRoot.SetAttribute("xsi:schemaLocation", "http://www.peldenor.com/xml/SCOREPORTS.xsd")

180:    xmlDoc.AppendChild(xmlRoot)

        ' xmlRoot is reused below as the section being built, while xmlDoc.DocumentElement still
        ' points at OSAVIEW, so every section is attached under the root.
        Dim obj As Object

210:    If colHierarchy.dicList.Count > 0 Then
220:        xmlRoot = xmlDoc.CreateElement("DIMENSIONS")

230:        For Each obj In colHierarchy.dicList
240:            colField = CType(obj, cViewField)

250:            If colField IsNot Nothing Then

260:                xmlNode = xmlRoot.AppendChild(xmlDoc.CreateElement("DIMENSION"))
270:                xmlNode.InnerText = colField.ToText()

280:
                End If
290:
            Next

300:        Call xmlDoc.DocumentElement.AppendChild(xmlRoot.CloneNode(True))

310:
        End If
320:    If colMeasure.dicList.Count > 0 Then

330:        xmlRoot = xmlDoc.CreateElement("MEASURES")

340:        For Each obj In colMeasure.dicList
350:            colField = CType(obj, cViewField)

360:            If colField IsNot Nothing Then

370:                xmlNode = xmlRoot.AppendChild(xmlDoc.CreateElement("MEASURE"))
380:                xmlNode.InnerText = colField.ToText()

390:
                End If
400:
            Next

410:        Call xmlDoc.DocumentElement.AppendChild(xmlRoot.CloneNode(True))

420:
        End If

430:    xmlDoc.Save(strFullReportPath)

440:    Exit Sub

' Any failure while building or saving, including a bad path or an entry that cannot be cast to
' cViewField, ends up here; a file that was partly written is not removed.
SaveCustomReport_Error:

490:    Call subGlobalErrorHandler(Err, Erl, THIS_PROC, "")

    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' SubEnd does not return, because it ends the process.
        Call SubEnd()
    End Sub

    ''' <summary>
    ''' Tears down the form and then stops the application with End. On Error Resume Next lets every
    ''' step run even if an earlier one fails. The cube's DataSource is detached and the structure
    ''' trees are cleared before the grid, chart and cube are disposed.
    ''' </summary>
    Private Sub SubEnd()
10:     On Error Resume Next


20:     If My.Forms.frmReportName IsNot Nothing Then : My.Forms.frmReportName = Nothing : End If
30:     If My.Forms.frmViews IsNot Nothing Then : My.Forms.frmViews = Nothing : End If

40:     ResetGrid()
50:     ResetChart()

60:     TolapChart1.CubeStructureTree.Nodes.Clear()
70:     TolapGrid1.CubeStructureTree.Nodes.Clear()
80:     TolapCube1.DataSource = Nothing

90:     TolapGrid1.Dispose()
100:    TolapChart1.Dispose()
110:    TolapCube1.Dispose()

120:    MyBase.Dispose()
130:    MyBase.Finalize()
140:    Err.Clear()
150:    End
    End Sub

    ''' <summary>
    ''' Makes the tab control fill the area below the toolstrip, with fixed margins of 6 pixels of
    ''' width and 32 of height. For example, a form 600 high whose toolstrip has Top 25 and Height
    ''' 25 gives a tab height of 600-25-25-32 = 518. A minimized form is skipped, and layout errors
    ''' are ignored.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
10:     If Me.WindowState <> FormWindowState.Minimized Then
20:         On Error Resume Next
30:         Me.tcOLAP.Top = Me.tsOLAP.Top + Me.tsOLAP.Height
40:         Me.tcOLAP.Left = 0

50:         Me.tcOLAP.Width = Me.Width - 6

60:         Me.tcOLAP.Height = Me.Height - Me.tsOLAP.Top - Me.tsOLAP.Height - 32
70:         Err.Clear()
80:
        End If
    End Sub

    Private Sub SaveOLAPViewAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveOLAPViewAsToolStripMenuItem.Click
        ' The menu item and the toolbar button tsSaveView both call SaveOLAPViewFile with True.
        SaveOLAPViewFile(True)
    End Sub

    Private Sub EmptyChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmptyChartGridToolStripMenuItem.Click
        ' Clears the grid and chart but keeps the cube loaded, unlike
        ' CloseCubeToolStripMenuItem_Click.
        EmptyGridChartReset()
    End Sub

    Private Sub tsSaveView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSaveView.Click
        SaveOLAPViewFile(True)
    End Sub

    Private Sub SynchronizeChartGridToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SynchronizeChartGridToolStripMenuItem.Click
        ' Both this menu item and tsSyncChartGrid run the same synchronisation.
        Call SynchronizeView()
    End Sub
    Private Sub tsSyncChartGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSyncChartGrid.Click
        Call SynchronizeView()
    End Sub

    ''' <summary>
    ''' Clears both views, then detaches and deactivates the cube; errors at any step are ignored.
    ''' </summary>
    Private Sub CloseCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseCubeToolStripMenuItem.Click
10:     On Error Resume Next
20:     ResetGrid()
30:     ResetChart()
40:     TolapCube1.DataSource = Nothing
50:     TolapCube1.Active = False
60:     Err.Clear()
    End Sub


    ''' <summary>
    ''' Reads the layout of whichever tab is selected (its text must be "Chart" or "Grid") and sends
    ''' it to the other view. When Chart is selected, the fields go to ShowReportGridDynamic and tab
    ''' index 0 is selected; otherwise they go to ShowReportChartDynamic and tab index 1 is
    ''' selected. Nothing is redrawn unless at least one hierarchy and one measure were gathered.
    ''' </summary>
    Private Sub SynchronizeView()

        ' Holds one cViewField per placed hierarchy, recording its axis and its index on that
        ' axis.
        Dim columnsHierarchiesCollection As cViewFields
10:     columnsHierarchiesCollection = New cViewFields
        ' Holds one cViewField per active measure, recording the measure position and its index in
        ' the view's Measures list.
        Dim columnsMeasuresCollection As cViewFields
20:     columnsMeasuresCollection = New cViewFields

30:     Dim colDimension As TDimensions = Nothing
40:     Dim colMeasure As TMeasures = Nothing
50:     Dim blnChartMode As Boolean = False

        ' récupération du type de grille ou de chart active
60:     On Error GoTo ErrorHandler
70:     If Me.tcOLAP.SelectedTab.Text = "Chart" Then
80:         colDimension = TolapChart1.Dimensions
90:         colMeasure = TolapChart1.Measures
100:        blnChartMode = True
110:
        ElseIf Me.tcOLAP.SelectedTab.Text = "Grid" Then
120:        colDimension = TolapGrid1.Dimensions
130:        colMeasure = TolapGrid1.Measures
140:        blnChartMode = False
150:
        End If
160:

        ' parcours des dimensions actives de l'onglet en cours pour récupération lignes et/ou colonnes =====================================================================================
        Dim colField As cViewField
170:    For Each objDimension As TDimension In colDimension
180:        For Each objHierarchy As THierarchy In objDimension.Hierarchies
190:            If objHierarchy.State <> 0 And objHierarchy.State <> CType(1, THierarchyState) Then

                    ' création du champs courant avec application des params
200:                colField = New cViewField
210:                With colField
220:                    .DisplayName = objHierarchy.DisplayName
230:                    If objDimension.Grid.AxesLayout.ColumnAxis.Contains(objHierarchy) Then
240:                        .IsColumnField = True
250:                        .IndexNumber = objDimension.Grid.AxesLayout.ColumnAxis.IndexOf(objHierarchy)
260:
                        ElseIf objDimension.Grid.AxesLayout.RowAxis.Contains(objHierarchy) Then
270:                        .IsColumnField = False
280:                        .IndexNumber = objDimension.Grid.AxesLayout.RowAxis.IndexOf(objHierarchy)
290:
                        End If
300:
                    End With
                    ' Fields are added with the display name as the second argument and skipped
                    ' when dicList already contains that name, so the first hierarchy with a given
                    ' display name wins.
                    If Not columnsHierarchiesCollection.dicList.Contains(colField.DisplayName) Then
310:                    columnsHierarchiesCollection.dicList.Add(colField, colField.DisplayName)
320:
                    End If

330:
                End If
340:
            Next
350:
        Next
        ' ========================================================================================================================================
        ' ========================================================================================================================================
        ' parcours des mesures actives de l'onglet en cours pour récupération position ==========================================================================================
360:    For Each objMeasure As TMeasure In colMeasure
370:        If objMeasure.IsActive = True Then
380:            Dim intColPosition As Integer = objMeasure.Grid.AxesLayout.MeasurePosition

390:            colField = New cViewField
400:            With colField
410:                .DisplayName = objMeasure.DisplayName
420:                .MeasurePosition = intColPosition

430:                If objMeasure.Visible = False Then
440:                    .IsColumnField = True
450:
                    Else
460:                    .IsColumnField = False
470:
                    End If
480:                If blnChartMode Then
490:                    .IndexNumber = TolapChart1.Measures.IndexOf(objMeasure)
500:
                    Else
510:                    .IndexNumber = TolapGrid1.Measures.IndexOf(objMeasure)
520:
                    End If

530:
                End With
                ' The same name check applies here: a second active measure with an already-used
                ' display name is dropped.
                If Not columnsMeasuresCollection.dicList.Contains(colField.DisplayName) Then
540:                columnsMeasuresCollection.dicList.Add(colField, colField.DisplayName)
550:
                End If
560:
            End If
570:
        Next
        ' ===========================================================================================================================================================================
        ' Affichage Grid et/ou Chart
580:    If columnsHierarchiesCollection.dicList.Count > 0 And columnsMeasuresCollection.dicList.Count > 0 Then
590:        If blnChartMode Then
600:            Call ShowReportGridDynamic(columnsHierarchiesCollection, columnsMeasuresCollection, blnChartMode)
610:            Me.tcOLAP.SelectedIndex = 0
620:
            Else
630:            Call ShowReportChartDynamic(columnsHierarchiesCollection, columnsMeasuresCollection, blnChartMode)
640:            Me.tcOLAP.SelectedIndex = 1
650:
            End If
660:
        End If
        ' ===========================================================================================================================================================================

670:    columnsHierarchiesCollection = Nothing
680:    columnsMeasuresCollection = Nothing

690:    Exit Sub
' Errors, including those from the display routines, are reported under the name
' fMain.SynchronizeView.
ErrorHandler:
700:    Call subGlobalErrorHandler(Err, Erl, "fMain.SynchronizeView", "")


    End Sub

    ''' <summary>
    ''' Ignores any error from either reset, so the chart is still reset when the grid reset fails.
    ''' </summary>
    Private Sub EmptyGridChartReset()
1:      On Error Resume Next
2:      Call ResetGrid()
3:      Call ResetChart()
4:      Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores the grid and chart layouts as GridUISettings.uinterface and
    ''' ChartUISettings.uinterface in the settings folder; OpenUISettings reads the same two names
    ''' back. The folder path goes through fncClearEndSlash before the file name is appended. An
    ''' empty folder skips the save, and errors are ignored.
    ''' </summary>
    Private Sub SaveUISettings()

10:     On Error Resume Next
20:     Dim strFolder As String = ""
30:     strFolder = GetSettingsFolder()
40:     If strFolder <> "" Then

50:         Dim strGrid As String = fncClearEndSlash(strFolder) & "\GridUISettings.uinterface"
60:         Dim strChart As String = fncClearEndSlash(strFolder) & "\ChartUISettings.uinterface"

            ' Sauvegarde Grid
70:         TolapGrid1.SaveAsXml(strGrid)
            ' Sauvegarde Chart
80:         TolapChart1.SaveAsXml(strChart)
90:
        End If
100:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Restores the layouts written by SaveUISettings with LoadDockFrom, only for files that exist,
    ''' so a first run with no saved files leaves the defaults in place.
    ''' </summary>
    Private Sub OpenUISettings()
10:     On Error Resume Next
20:     Dim strFolder As String = ""
30:     strFolder = GetSettingsFolder()
40:     If strFolder <> "" Then

50:         Dim strGrid As String = fncClearEndSlash(strFolder) & "\GridUISettings.uinterface"
60:         Dim strChart As String = fncClearEndSlash(strFolder) & "\ChartUISettings.uinterface"

            ' Ouverture Grid
70:         If My.Computer.FileSystem.FileExists(strGrid) Then
80:             TolapGrid1.LoadDockFrom(strGrid)
90:
            End If
            ' Ouverture Chart
100:        If My.Computer.FileSystem.FileExists(strChart) Then
110:            TolapChart1.LoadDockFrom(strChart)
120:
            End If
130:
        End If
140:    Err.Clear()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first so that the grid, chart, cube, dialogs and tab control
    ''' exist before any handler uses them.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub tsResetChartGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsResetChartGrid.Click
        Call EmptyGridChartReset()
    End Sub

    Private Sub tsOpenSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsOpenSchema.Click
        ' An empty path makes ShowOpenOfflineCubeFile show the open dialog.
        Call ShowOpenOfflineCubeFile("")
    End Sub

    Private Sub LoadOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadOfflineCubeToolStripMenuItem.Click
        Call ShowOpenOfflineCubeFile("")
    End Sub

    Private Sub LoadReportViewFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadReportViewFromFileToolStripMenuItem.Click
        Call ShowOpenReportViewFromFile()
    End Sub

    Private Sub GenerateOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateOfflineCubeToolStripMenuItem.Click
        ' False selects SaveCompressed; the next handler passes True for SaveUncompressed.
        Call ShowSaveOfflineCubeToFile(False)
    End Sub

    Private Sub SaveCubeUncompressedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCubeUncompressedToolStripMenuItem.Click
        Call ShowSaveOfflineCubeToFile(True)
    End Sub

    ''' <summary>
    ''' Lets the user pick a target file and saves the active cube compressed or uncompressed to it,
    ''' returning the chosen path. Both filters use the .offlinecube extension and differ only in
    ''' their label.
    ''' </summary>
    Private Function ShowSaveOfflineCubeToFile(Optional ByVal blnUnCompressed As Boolean = False) As String
10:     On Error GoTo Err_sub
20:     If TolapCube1.Active = False Then
            ' An inactive cube returns an empty string without showing the dialog.
            Return ""
        End If


30:     Dim strFileSelected As String = ""
40:     With SaveFileDialog1
50:         If blnUnCompressed = True Then
60:             .Filter = "Offline Uncompressed Cube file (*.offlinecube)|*.offlinecube"
70:
            Else
80:             .Filter = "Offline Compressed Cube file (*.offlinecube)|*.offlinecube"
90:
            End If
100:        .FilterIndex = 0
110:        .OverwritePrompt = True
120:        .ShowDialog()
130:        strFileSelected = .FileName
140:
        End With

150:    ShowSaveOfflineCubeToFile = strFileSelected
160:    If strFileSelected <> "" Then
170:        If blnUnCompressed = False Then
180:            TolapCube1.SaveCompressed(strFileSelected)
190:
            Else
200:            TolapCube1.SaveUncompressed(strFileSelected)
210:
            End If
220:
        End If

230:    Exit Function
' The return value is set before the save call, so the chosen path is already the result when a
' save error reaches this handler.
Err_sub:
240:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowSaveOfflineCubeToFile", "")
    End Function

    ''' <summary>
    ''' Opens an offline cube from strCubeFilePath, or from a file picked in the dialog when that
    ''' argument is empty. It returns False when no file is chosen or the file does not exist.
    ''' </summary>
    Private Function ShowOpenOfflineCubeFile(Optional ByVal strCubeFilePath As String = "") As Boolean
10:     On Error GoTo Err_sub

20:     Dim strFileSelected As String = ""
30:     If strCubeFilePath = "" Then
40:         With OpenFileDialog1
50:             .Filter = "Offline Cube file (*.offlinecube)|*.offlinecube"
60:             .FilterIndex = 0
70:             .Multiselect = False
80:             .ShowDialog()
90:             strFileSelected = .FileName
100:
            End With
        Else
110:        strFileSelected = strCubeFilePath
120:
        End If

130:    ShowOpenOfflineCubeFile = False
140:    If strFileSelected <> "" Then
150:        If My.Computer.FileSystem.FileExists(strFileSelected) Then
160:            ResetGrid()
170:            ResetChart()

180:            TolapCube1.Active = False
                ' From here errors no longer go to Err_sub: the load, activation, rebinding of
                ' grid and chart to the cube and their refreshes each run in turn, and the
                ' function returns True once it reaches the end.
                On Error Resume Next
190:            TolapCube1.Load(strFileSelected)
200:            TolapCube1.Active = True
210:            TolapGrid1.Cube = TolapCube1
220:            TolapGrid1.Refresh()
230:            TolapChart1.Cube = TolapCube1
240:            TolapChart1.Refresh()
250:            ShowOpenOfflineCubeFile = True
260:
            End If
270:
        End If

280:    Exit Function
' Only dialog errors and reset errors raised before the Resume Next switch arrive here.
Err_sub:
290:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowOpenOfflineCubeFile", "")
    End Function


    ''' <summary>
    ''' Lets the user pick a .olapreport file and passes it to OpenCustomReport only when the file
    ''' exists, so cancelling the dialog does nothing.
    ''' </summary>
    Private Sub ShowOpenReportViewFromFile()
10:     On Error GoTo Err_sub

20:     Dim strFileSelected As String = ""
30:     With OpenFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .Multiselect = False
70:         .ShowDialog()
80:         strFileSelected = .FileName
90:
        End With

100:    If strFileSelected <> "" Then
110:        If My.Computer.FileSystem.FileExists(strFileSelected) Then
120:            OpenCustomReport(strFileSelected)
130:
            End If
140:
        End If

150:    Exit Sub
Err_sub:
160:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowOpenReportViewFromFile", "")
    End Sub

    ''' <summary>
    ''' Only asks for the file name and returns it, or an empty string; writing the file is left to
    ''' the caller.
    ''' </summary>
    Private Function ShowSaveReportViewToFile() As String
10:     On Error GoTo Err_sub

20:     Dim strFileSelected As String = ""
30:     With SaveFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .OverwritePrompt = True
70:         .ShowDialog()
80:         strFileSelected = .FileName
90:
        End With

100:    ShowSaveReportViewToFile = strFileSelected

110:    Exit Function
Err_sub:
120:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowSaveReportViewToFile", "")
    End Function

    Private Sub WriteGridSettings(ByVal strFieldName As String, ByVal strValue As String)
        ' Grid values are stored as strings under the current user's hive, in a subkey separate
        ' from the chart values.
        Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, _
                            "Software\PeldeNor\TTO\GridSettings", _
                            strFieldName, _
                            strValue)
    End Sub

    Private Sub WriteChartSettings(ByVal strFieldName As String, ByVal strValue As String)
        ' Chart values use their own subkey, so the same field name can hold different grid and
        ' chart values.
        Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, _
                            "Software\PeldeNor\TTO\ChartSettings", _
                            strFieldName, _
                            strValue)
    End Sub

    Private Function ReadGridSettings(ByVal strRegField As String) As Object
        ' The last argument, an empty string, is passed to ReadFromRegistry with the hive, subkey
        ' and field name.
        Return ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, _
                                "Software\PeldeNor\TTO\GridSettings", _
                                strRegField, "")
    End Function

    Private Function ReadChartSettings(ByVal strRegField As String) As Object
        ' Reads from the chart subkey that WriteChartSettings writes, with the same empty-string
        ' final argument.
        Return ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, _
                                "Software\PeldeNor\TTO\ChartSettings", _
                                strRegField, "")
    End Function

    Private Function FontToString(ByVal oFont As System.Drawing.Font) As String
        ' Gives "family,size,style,unit", with style and unit as their numeric values and the size
        ' in invariant culture so its decimal point never clashes with the comma separator; Arial
        ' 8.25 pt Bold in points gives "Arial,8.25,1,3".
        FontToString = oFont.FontFamily.Name & "," & oFont.SizeInPoints.ToString(CultureInfo.InvariantCulture) & "," & CInt(oFont.Style) & "," & oFont.Unit
    End Function

    Private Function GetFontFromString(ByVal strFontString As String) As System.Drawing.Font
        Dim oArray
        Dim oFont As Drawing.Font
        ' Expects the four comma-separated parts made by FontToString; a family name that itself
        ' contains a comma shifts the parts.
        oArray = Split(strFontString, ",")
        ' Fewer than four parts, or a non-numeric size, style or unit, raise an error, since this
        ' function has no handler.
        oFont = New System.Drawing.Font(CStr(oArray(0)), Single.Parse(CStr(oArray(1)), CultureInfo.InvariantCulture), CType(CInt(oArray(2)), FontStyle), CType(CInt(oArray(3)), GraphicsUnit))
        GetFontFromString = oFont
    End Function

End Class
