Imports System.Drawing
Imports System.Globalization
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.Common

''' <summary>
''' frmMain's members that its other files call but the first commit does not hold (their
''' namesakes stand in the sibling statistics viewers 026, 039 and 076): the constructor, view
''' synchronisation, layout and export settings, the offline cube and report view files, the
''' predefined views, and the handlers of the menu and tool bar items.
''' </summary>
Partial Public Class frmMain

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Reads the layout of the visible tab and rebuilds the other view from it, then selects that
    ''' other tab.
    ''' </summary>
    Private Sub SynchronizeView()
        Dim colHierarchy As New cViewFields, colMeasure As New cViewFields
        Dim colDimension As TDimensions = Nothing
        Dim colMeasures As TMeasures = Nothing
        Dim blnChartMode As Boolean = False
        Dim objField As cViewField

10:     On Error GoTo ErrorHandler
20:     If Me.tcOLAP.SelectedTab.Text = "Chart" Then
30:         colDimension = TolapChart1.Dimensions
40:         colMeasures = TolapChart1.Measures
50:         blnChartMode = True
60:     ElseIf Me.tcOLAP.SelectedTab.Text = "Grid" Then
70:         colDimension = TolapGrid1.Dimensions
80:         colMeasures = TolapGrid1.Measures
90:     End If

100:    For Each objDimension As TDimension In colDimension
110:        For Each objHierarchy As THierarchy In objDimension.Hierarchies
120:            If objHierarchy.State <> THierarchyState.hsNone And objHierarchy.State <> THierarchyState.hsInitialized Then
130:                objField = New cViewField
140:                objField.DisplayName = objHierarchy.DisplayName
150:                If objDimension.Grid.AxesLayout.ColumnAxis.Contains(objHierarchy) Then
160:                    objField.IsColumnField = True
170:                    objField.IndexNumber = objDimension.Grid.AxesLayout.ColumnAxis.IndexOf(objHierarchy)
180:                ElseIf objDimension.Grid.AxesLayout.RowAxis.Contains(objHierarchy) Then
190:                    objField.IsColumnField = False
200:                    objField.IndexNumber = objDimension.Grid.AxesLayout.RowAxis.IndexOf(objHierarchy)
210:                End If
220:                If Not colHierarchy.dicList.Contains(objField.DisplayName) Then colHierarchy.dicList.Add(objField, objField.DisplayName)
230:            End If
240:        Next
250:    Next

260:    For Each objMeasure As TMeasure In colMeasures
270:        If objMeasure.IsActive Then
280:            objField = New cViewField
290:            objField.DisplayName = objMeasure.DisplayName
300:            objField.MeasurePosition = objMeasure.Grid.AxesLayout.MeasurePosition
310:            objField.IsColumnField = (objMeasure.Visible = False)
320:            objField.IndexNumber = colMeasures.IndexOf(objMeasure)
330:            If Not colMeasure.dicList.Contains(objField.DisplayName) Then colMeasure.dicList.Add(objField, objField.DisplayName)
340:        End If
350:    Next

360:    If colHierarchy.dicList.Count > 0 And colMeasure.dicList.Count > 0 Then
370:        If blnChartMode Then
380:            Call ShowReportGridDynamic(colHierarchy, colMeasure, blnChartMode)
390:            Me.tcOLAP.SelectedIndex = 0
400:        Else
410:            Call ShowReportChartDynamic(colHierarchy, colMeasure, blnChartMode)
420:            Me.tcOLAP.SelectedIndex = 1
430:        End If
440:    End If
450:    Exit Sub
ErrorHandler:
460:    Call subGlobalErrorHandler(Err, Erl, "fMain.SynchronizeView", "")
    End Sub

    ''' <summary>Resume Next lets the chart reset still run when the grid reset fails.</summary>
    Private Sub EmptyGridChartReset()
1:      On Error Resume Next
2:      Call ResetGrid()
3:      Call ResetChart()
4:      Err.Clear()
    End Sub

    ''' <summary>Saves the layout of both views to the two settings files of modGlobal.</summary>
    Private Sub SaveUISettings()
10:     On Error Resume Next
20:     Dim strFolder As String = GetSettingsFolder()
30:     If strFolder <> "" Then
40:         TolapGrid1.SaveAsXml(fncClearEndSlash(strFolder) & "\" & CONT_GRID_UI_SETTINGS_FILE)
50:         TolapChart1.SaveAsXml(fncClearEndSlash(strFolder) & "\" & CONT_CHART_UI_SETTINGS_FILE)
60:     End If
70:     Err.Clear()
    End Sub

    ''' <summary>Loads the layouts SaveUISettings wrote; a missing file is skipped.</summary>
    Private Sub OpenUISettings()
10:     On Error Resume Next
20:     Dim strFolder As String = GetSettingsFolder()
30:     If strFolder <> "" Then
40:         If My.Computer.FileSystem.FileExists(fncClearEndSlash(strFolder) & "\" & CONT_GRID_UI_SETTINGS_FILE) Then TolapGrid1.LoadDockFrom(fncClearEndSlash(strFolder) & "\" & CONT_GRID_UI_SETTINGS_FILE)
50:         If My.Computer.FileSystem.FileExists(fncClearEndSlash(strFolder) & "\" & CONT_CHART_UI_SETTINGS_FILE) Then TolapChart1.LoadDockFrom(fncClearEndSlash(strFolder) & "\" & CONT_CHART_UI_SETTINGS_FILE)
60:     End If
70:     Err.Clear()
    End Sub

    Private Sub tsResetChartGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsResetChartGrid.Click
        Call EmptyGridChartReset()
    End Sub

    Private Sub tsOpenSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsOpenSchema.Click
        Call ShowOpenOfflineCubeFile("")
    End Sub

    Private Sub LoadOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadOfflineCubeToolStripMenuItem.Click
        Call ShowOpenOfflineCubeFile("")
    End Sub

    Private Sub LoadReportViewFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadReportViewFromFileToolStripMenuItem.Click
        Call ShowOpenReportViewFromFile()
    End Sub

    Private Sub GenerateOfflineCubeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateOfflineCubeToolStripMenuItem.Click
        Call ShowSaveOfflineCubeToFile(False)
    End Sub

    Private Sub SaveCubeUncompressedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveCubeUncompressedToolStripMenuItem.Click
        Call ShowSaveOfflineCubeToFile(True)
    End Sub

    Private Sub PredefinedViewsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PredefinedViewsToolStripMenuItem.Click
        Call OpenPredefinedViews()
    End Sub

    Private Sub tsPredefinedViews_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsPredefinedViews.Click
        Call OpenPredefinedViews()
    End Sub

    ''' <summary>
    ''' Saves the active cube to an offline cube file (compressed unless blnUnCompressed); returns
    ''' the chosen path, or "" when no cube is active or the dialog is cancelled.
    ''' </summary>
    Private Function ShowSaveOfflineCubeToFile(Optional ByVal blnUnCompressed As Boolean = False) As String
10:     On Error GoTo Err_sub
20:     If TolapCube1.Active = False Then Return ""
30:     Dim strFileSelected As String = ""
40:     With SaveFileDialog1
50:         .Filter = If(blnUnCompressed, "Offline Uncompressed Cube file (*.offlinecube)|*.offlinecube", "Offline Compressed Cube file (*.offlinecube)|*.offlinecube")
60:         .FilterIndex = 0
70:         .OverwritePrompt = True
80:         If .ShowDialog() = DialogResult.OK Then strFileSelected = .FileName
90:     End With
100:    ShowSaveOfflineCubeToFile = strFileSelected
110:    If strFileSelected <> "" Then
120:        If blnUnCompressed Then TolapCube1.SaveUncompressed(strFileSelected) Else TolapCube1.SaveCompressed(strFileSelected)
130:    End If
140:    Exit Function
Err_sub:
150:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowSaveOfflineCubeToFile", "")
    End Function

    ''' <summary>
    ''' Loads an offline cube file (the dialog asks for one when strCubeFilePath is empty) and binds
    ''' the grid and chart to it. True when the file existed.
    ''' </summary>
    Private Function ShowOpenOfflineCubeFile(Optional ByVal strCubeFilePath As String = "") As Boolean
10:     On Error GoTo Err_sub
20:     Dim strFileSelected As String = strCubeFilePath
30:     If strFileSelected = "" Then
40:         With OpenFileDialog1
50:             .Filter = "Offline Cube file (*.offlinecube)|*.offlinecube"
60:             .FilterIndex = 0
70:             .Multiselect = False
80:             If .ShowDialog() = DialogResult.OK Then strFileSelected = .FileName
90:         End With
100:    End If
110:    ShowOpenOfflineCubeFile = False
120:    If strFileSelected <> "" AndAlso My.Computer.FileSystem.FileExists(strFileSelected) Then
130:        ResetGrid()
140:        ResetChart()
150:        TolapCube1.Active = False
160:        TolapCube1.Load(strFileSelected)
170:        TolapCube1.Active = True
180:        TolapGrid1.Cube = TolapCube1
190:        TolapChart1.Cube = TolapCube1
200:        ShowOpenOfflineCubeFile = True
210:    End If
220:    Exit Function
Err_sub:
230:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowOpenOfflineCubeFile", "")
    End Function

    ''' <summary>Opens a report view file chosen in the dialog.</summary>
    Private Sub ShowOpenReportViewFromFile()
10:     On Error GoTo Err_sub
20:     Dim strFileSelected As String = ""
30:     With OpenFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .Multiselect = False
70:         If .ShowDialog() = DialogResult.OK Then strFileSelected = .FileName
80:     End With
90:     If strFileSelected <> "" AndAlso My.Computer.FileSystem.FileExists(strFileSelected) Then OpenCustomReport(strFileSelected)
100:    Exit Sub
Err_sub:
110:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowOpenReportViewFromFile", "")
    End Sub

    ''' <summary>Returns the path chosen to save a report view to, or "".</summary>
    Private Function ShowSaveReportViewToFile() As String
10:     On Error GoTo Err_sub
20:     ShowSaveReportViewToFile = ""
30:     With SaveFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .OverwritePrompt = True
70:         If .ShowDialog() = DialogResult.OK Then ShowSaveReportViewToFile = .FileName
80:     End With
90:     Exit Function
Err_sub:
100:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowSaveReportViewToFile", "")
    End Function

    ''' <summary>
    ''' The rows and measure of each predefined view of frmPredefinedViews, by its key: the
    ''' hierarchy on the rows, then the measure in the cells.
    ''' </summary>
    Public Function GetPredefinedViewLayout(ByVal strKey As String) As String()
        Select Case strKey
            Case "Cases3" : Return {"Created By", "Tickets"}
            Case "Cases4" : Return {"Resolved", "Tickets"}
            Case "Cases5" : Return {"Problem Status", "Tickets"}
            Case "Cases6" : Return {"Problem Status", "Time Spent"}
            Case "Cases9" : Return {"Ticket ID", "Total Cost"}
            Case "Callers1" : Return {"Caller Name", "Time Spent"}
            Case "Callers2" : Return {"Caller Name", "Average Time Spent"}
            Case "Callers5" : Return {"Caller Name", "Tickets"}
            Case "Callers6" : Return {"Caller Name", "Total Cost"}
            Case "Date/Time1" : Return {"Date Created", "Tickets"}
            Case "Date/Time2" : Return {"Date Due", "Tickets"}
            Case "Date/Time3" : Return {"Date Resolved", "Tickets"}
            Case "Date/Time4" : Return {"Date Resolved", "Total Cost"}
            Case "Date/Time5" : Return {"Date Resolved", "Time Spent"}
            Case "Date/Time7" : Return {"Date Resolved", "Average Time Spent"}
            Case "Problems1" : Return {"Problem Type", "Time Spent"}
            Case "Problems3" : Return {"Problem Type", "Tickets"}
            Case "Problems4" : Return {"Problem Type", "Total Cost"}
            Case "Problems5" : Return {"Problem Type", "Average Time Spent"}
            Case "Technicians1" : Return {"Technicians", "Tickets"}
            Case "Technicians2" : Return {"Technicians", "Total Cost"}
            Case "Technicians3" : Return {"Technicians", "Time Spent"}
            Case "Technicians5" : Return {"Technicians", "Average Time Spent"}
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Shows one predefined view on the grid and the chart.
    ''' </summary>
    Public Sub ShowPredefinedView(ByVal strKey As String)
10:     On Error GoTo L0
20:     Dim arrLayout() As String = GetPredefinedViewLayout(strKey)
30:     If arrLayout Is Nothing Or TolapCube1.Active = False Then Exit Sub
40:     Dim colHierarchy As New cViewFields, colMeasure As New cViewFields
50:     colHierarchy.dicList.Add(New cViewField With {.DisplayName = arrLayout(0), .IsColumnField = False, .IndexNumber = 0}, arrLayout(0))
60:     colMeasure.dicList.Add(New cViewField With {.DisplayName = arrLayout(1), .MeasurePosition = 0}, arrLayout(1))
70:     Call ShowReportGridDynamic(colHierarchy, colMeasure, False)
80:     Call ShowReportChartDynamic(colHierarchy, colMeasure, True)
90:     Exit Sub
L0:
100:    Call subGlobalErrorHandler(Err, Erl, "fMain.ShowPredefinedView", strKey)
    End Sub

    ''' <summary>Lets the user pick a predefined view (frmPredefinedViews) and shows it.</summary>
    Private Sub OpenPredefinedViews()
10:     On Error GoTo L0
20:     Dim fViews As New frmPredefinedViews
30:     fViews.ShowDialog()
40:     Dim strKey As String = fViews.SelectedViewKey
50:     fViews.Dispose()
60:     If strKey <> "" Then Call ShowPredefinedView(strKey)
70:     Exit Sub
L0:
80:     Call subGlobalErrorHandler(Err, Erl, "fMain.OpenPredefinedViews", "")
    End Sub

    ''' <summary>Grid and chart export settings under HKCU\Software\PeldeNor\[product].</summary>
    Private Sub WriteGridSettings(ByVal strFieldName As String, ByVal strValue As String)
        Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\" & modGlobal.strProductCode & "\GridSettings", strFieldName, strValue)
    End Sub

    Private Sub WriteChartSettings(ByVal strFieldName As String, ByVal strValue As String)
        Call WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\" & modGlobal.strProductCode & "\ChartSettings", strFieldName, strValue)
    End Sub

    Private Function ReadGridSettings(ByVal strRegField As String) As Object
        Return ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\" & modGlobal.strProductCode & "\GridSettings", strRegField, "")
    End Function

    Private Function ReadChartSettings(ByVal strRegField As String) As Object
        Return ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\" & modGlobal.strProductCode & "\ChartSettings", strRegField, "")
    End Function

    ''' <summary>"family,size,style,unit", the size with '.' whatever the locale.</summary>
    Private Function FontToString(ByVal oFont As System.Drawing.Font) As String
        FontToString = oFont.FontFamily.Name & "," & oFont.SizeInPoints.ToString(CultureInfo.InvariantCulture) & "," & CInt(oFont.Style) & "," & CInt(oFont.Unit)
    End Function

    Private Function GetFontFromString(ByVal strFontString As String) As System.Drawing.Font
        Dim oArray() As String = Split(strFontString, ",")
        GetFontFromString = New System.Drawing.Font(oArray(0), Single.Parse(oArray(1), CultureInfo.InvariantCulture), CType(CInt(oArray(2)), FontStyle), CType(CInt(oArray(3)), GraphicsUnit))
    End Function

End Class
