' Provides the main form's handlers for synchronizing the OLAP grid and chart views, saving and
' restoring their layouts, opening and saving offline cube and report-view files, and storing
' settings. SynchronizeView reads the active tab's control, gathers placed hierarchies and active
' measures into two cViewFields collections, and hands them to the opposite view. Cube loading
' resets both views, reloads TolapCube1, then rebinds and refreshes both. Most routines send
' errors to subGlobalErrorHandler, while the reset and layout helpers use On Error Resume Next so
' that one failure does not stop the next step.
Imports PeldeNor.TeamTimeSheetCommonSP.modErrorHandling

Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the layout from whichever tab is selected, matched by its exact caption "Chart" or
    ''' "Grid". Hierarchies go to oGridFields, with their column or row axis and their position on
    ''' it. Active measures go to oChartFields, with the shared MeasurePosition and their index in
    ''' the active control's Measures. Both collections must be non-empty before anything is
    ''' rebuilt. From the chart tab it calls ShowReportGridDynamic and selects tab 0; otherwise it
    ''' calls ShowReportChartDynamic and selects tab 1.
    ''' </summary>
    Private Sub SynchronizeView()
10:     Dim oGridFields As New cViewFields
20:     Dim oChartFields As New cViewFields

30:     Dim oTDimensions As TDimensions = Nothing
40:     Dim oTMeasures As TMeasures = Nothing

50:     Dim blnChartActive As Boolean = False

60:     On Error GoTo ErrorHandler

70:     If tcOLAP.SelectedTab.Text = "Chart" Then
80:         oTDimensions = TolapChart1.Dimensions
90:         oTMeasures = TolapChart1.Measures
100:        blnChartActive = True
110:    ElseIf tcOLAP.SelectedTab.Text = "Grid" Then
120:        oTDimensions = TolapGrid1.Dimensions
130:        oTMeasures = TolapGrid1.Measures
140:        blnChartActive = False
150:    End If

160:    For Each oTDimension As TDimension In oTDimensions
170:        For Each oTHierarchy As THierarchy In oTDimension.Hierarchies
180:            If (oTHierarchy.State <> 0) And (oTHierarchy.State <> 1) Then
190:                Dim ioViewField As New cViewField

200:                With ioViewField
210:                    .DisplayName = oTHierarchy.DisplayName

220:                    If oTDimension.Grid.AxesLayout.ColumnAxis.Contains(oTHierarchy) Then
230:                        .IsColumnField = True
240:                        .IndexNumber = oTDimension.Grid.AxesLayout.ColumnAxis.IndexOf(oTHierarchy)
250:                    ElseIf oTDimension.Grid.AxesLayout.RowAxis.Contains(oTHierarchy) Then
260:                        .IsColumnField = False
270:                        .IndexNumber = oTDimension.Grid.AxesLayout.RowAxis.IndexOf(oTHierarchy)
280:                    End If
290:                End With

                    ' Keyed by DisplayName, so only the first hierarchy with a given name is kept
                    ' and later duplicates are skipped.
                    If Not oGridFields.dicList.Contains(ioViewField.DisplayName) Then
300:                    oGridFields.dicList.Add(ioViewField, ioViewField.DisplayName, Nothing, Nothing)
310:                End If
320:            End If
330:        Next
340:    Next

350:    For Each oTMeasure As TMeasure In oTMeasures
360:        If oTMeasure.IsActive Then
370:            Dim intMeasurePos As Integer = oTMeasure.Grid.AxesLayout.MeasurePosition
380:            Dim ioViewField As New cViewField

390:            With ioViewField
400:                .DisplayName = oTMeasure.DisplayName
410:                .MeasurePosition = intMeasurePos

420:                If Not oTMeasure.Visible Then
430:                    .IsColumnField = True
440:                Else
450:                    .IsColumnField = False
460:                End If

470:                If blnChartActive Then
480:                    .IndexNumber = TolapChart1.Measures.IndexOf(oTMeasure)
490:                Else
500:                    .IndexNumber = TolapGrid1.Measures.IndexOf(oTMeasure)
510:                End If
520:            End With

                ' Measures are also keyed by DisplayName, and the first active measure with a
                ' given name wins.
                If Not oChartFields.dicList.Contains(ioViewField.DisplayName) Then
530:                oChartFields.dicList.Add(ioViewField, ioViewField.DisplayName, Nothing, Nothing)
540:            End If
550:        End If
560:    Next

570:    If (oGridFields.dicList.Count > 0) And (oChartFields.dicList.Count > 0) Then
580:        If blnChartActive Then
590:            ShowReportGridDynamic(oGridFields, oChartFields, blnChartActive)
600:            tcOLAP.SelectedIndex = 0
610:        Else
620:            ShowReportChartDynamic(oGridFields, oChartFields, blnChartActive)
630:            tcOLAP.SelectedIndex = 1
640:        End If
650:    End If

660:    oGridFields = Nothing
670:    oChartFields = Nothing

680:    Exit Sub
' Reached from any failing step above, so neither view is rebuilt when collecting the fields
' fails.
ErrorHandler:
690:    subGlobalErrorHandler(Err(), Erl(), "fMain.SynchronizeView", "")
    End Sub

    ''' <summary>
    ''' Clears both views. Resume Next lets ResetChart run even if ResetGrid fails, and Err.Clear
    ''' stops any error from reaching the caller.
    ''' </summary>
    Private Sub EmptyGridChartReset()
10:     On Error Resume Next

20:     ResetGrid()
30:     ResetChart()

40:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Writes each control's layout as XML to a fixed file name in the settings folder. An empty
    ''' folder path skips both writes, and errors are swallowed.
    ''' </summary>
    Private Sub SaveUISettings()
10:     On Error Resume Next

20:     Dim strCurrentPath As String = ""

30:     strCurrentPath = GetSettingsFolder()
40:     If strCurrentPath <> ("") Then
50:         Dim strGridUISettingsFile As String = fncClearEndSlash(strCurrentPath) & "\GridUISettings.uinterface"
60:         Dim strChartUISettingsFile As String = fncClearEndSlash(strCurrentPath) & "\ChartUISettings.uinterface"

70:         TolapGrid1.SaveAsXml(strGridUISettingsFile)
80:         TolapChart1.SaveAsXml(strChartUISettingsFile)
90:     End If

100:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Restores layouts from the files SaveUISettings writes, using LoadDockFrom. Each file is
    ''' checked on its own, so a missing grid file does not prevent the chart layout from loading.
    ''' </summary>
    Private Sub OpenUISettings()
10:     On Error Resume Next

20:     Dim strCurrentPath As String = ""

30:     strCurrentPath = GetSettingsFolder()
40:     If strCurrentPath <> ("") Then
50:         Dim strGridUISettingsFile As String = fncClearEndSlash(strCurrentPath) & "\GridUISettings.uinterface"
60:         Dim strChartUISettingsFile As String = fncClearEndSlash(strCurrentPath) & "\ChartUISettings.uinterface"

70:         If My.Computer.FileSystem.FileExists(file:=strGridUISettingsFile) Then
80:             TolapGrid1.LoadDockFrom(strGridUISettingsFile)
90:         End If

100:        If My.Computer.FileSystem.FileExists(file:=strChartUISettingsFile) Then
110:            TolapChart1.LoadDockFrom(strChartUISettingsFile)
120:        End If
130:    End If

140:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Only builds the designer controls, and no layout or cube is loaded here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Toolbar entry for clearing both the grid and the chart.
    ''' </summary>
    Private Sub tsResetChartGrid_Click(sender As Object, e As EventArgs) Handles tsResetChartGrid.Click
        Call EmptyGridChartReset()
    End Sub

    ''' <summary>
    ''' Toolbar entry for opening an offline cube, the same as the menu item below.
    ''' </summary>
    Private Sub tsOpenSchema_Click(sender As Object, e As EventArgs) Handles tsOpenSchema.Click
        ShowOpenOfflineCubeFile()
    End Sub

    ''' <summary>
    ''' Calls with no path, so a file dialog is shown.
    ''' </summary>
    Private Sub LoadOfflineCubeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadOfflineCubeToolStripMenuItem.Click
        ShowOpenOfflineCubeFile()
    End Sub

    ''' <summary>
    ''' Opens a saved report view through a file dialog.
    ''' </summary>
    Private Sub LoadReportViewFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadReportViewFromFileToolStripMenuItem.Click
        ShowOpenReportViewFromFile()
    End Sub

    ''' <summary>
    ''' Saves the cube compressed, the default mode.
    ''' </summary>
    Private Sub GenerateOfflineCubeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateOfflineCubeToolStripMenuItem.Click
        ShowSaveOfflineCubeToFile(False)
    End Sub

    ''' <summary>
    ''' Passing True makes the save use SaveUncompressed.
    ''' </summary>
    Private Sub SaveCubeUncompressedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveCubeUncompressedToolStripMenuItem.Click
        ShowSaveOfflineCubeToFile(True)
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or "" when the cube is inactive or the dialog is cancelled. Both
    ''' filters use the same .offlinecube extension and differ only in their description. A cancel
    ''' clears FileName, so the empty-path check skips the save.
    ''' </summary>
    Private Function ShowSaveOfflineCubeToFile(Optional blnUnCompressed As Boolean = False) As String
10:     On Error GoTo ErrorHandler

20:     If Not TolapCube1.Active Then
            ' With no active cube there is nothing to save, so no dialog is shown.
            Return ""
        End If

30:     Dim strFilePath As String = ""

40:     With SaveFileDialog1
50:         If blnUnCompressed Then
60:             .Filter = "Offline Uncompressed Cube file (*.offlinecube)|*.offlinecube"
70:         Else
80:             .Filter = "Offline Compressed Cube file (*.offlinecube)|*.offlinecube"
90:         End If

100:        .FilterIndex = 0
110:        .OverwritePrompt = True

120:        If .ShowDialog() <> DialogResult.OK Then .FileName = ""

130:        strFilePath = .FileName
140:    End With

150:    ShowSaveOfflineCubeToFile = strFilePath

160:    If strFilePath <> ("") Then
170:        If Not blnUnCompressed Then
180:            TolapCube1.SaveCompressed(strFilePath)
190:        Else
200:            TolapCube1.SaveUncompressed(strFilePath)
210:        End If
220:    End If

230:    Exit Function
' The return value was already set to the path before saving, so a failed save still returns the
' chosen path.
ErrorHandler:
240:    subGlobalErrorHandler(Err(), Erl(), "fMain.ShowSaveOfflineCubeToFile", "")
    End Function

    ''' <summary>
    ''' Returns True only when the file exists and loading completed. A non-empty argument skips the
    ''' dialog. The cube is deactivated before Load and reactivated after it. Both views are cleared
    ''' first and then rebound to the cube and refreshed, so neither keeps fields from the previous
    ''' cube.
    ''' </summary>
    Private Function ShowOpenOfflineCubeFile(Optional strCubeFilePath As String = "") As Boolean
10:     On Error GoTo ErrorHandler

20:     Dim strFilePath As String = ""

30:     If strCubeFilePath = ("") Then
40:         With OpenFileDialog1
50:             .Filter = "Offline Cube file (*.offlinecube)|*.offlinecube"
60:             .FilterIndex = 0
70:             .Multiselect = False
80:             If .ShowDialog() <> DialogResult.OK Then .FileName = ""

90:             strFilePath = .FileName
100:        End With
        Else
110:        strFilePath = strCubeFilePath
120:    End If

130:    ShowOpenOfflineCubeFile = False

140:    If (strFilePath <> ("")) Then
150:        If (My.Computer.FileSystem.FileExists(strFilePath)) Then
160:            Call ResetGrid()
170:            Call ResetChart()

180:            TolapCube1.Active = False

190:            TolapCube1.Load(strFilePath)
200:            TolapCube1.Active = True

210:            TolapGrid1.Cube = TolapCube1
220:            TolapGrid1.Refresh()

230:            TolapChart1.Cube = TolapCube1
240:            TolapChart1.Refresh()

250:            ShowOpenOfflineCubeFile = True
260:        End If
270:    End If

280:    Exit Function
' The result was set to False before the load, so any failure during loading returns False.
ErrorHandler:
290:    subGlobalErrorHandler(Err(), Erl(), "fMain.ShowOpenOfflineCubeFile", "")
    End Function

    ''' <summary>
    ''' Passes the chosen file to OpenCustomReport only if it exists, and a cancelled dialog does
    ''' nothing.
    ''' </summary>
    Private Sub ShowOpenReportViewFromFile()
10:     On Error GoTo ErrorHandler

20:     Dim strFilePath As String = ""

30:     With OpenFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .Multiselect = False

70:         If .ShowDialog() <> DialogResult.OK Then .FileName = ""

80:         strFilePath = .FileName
90:     End With

100:    If strFilePath <> ("") Then
110:        If (My.Computer.FileSystem.FileExists(strFilePath)) Then
120:            OpenCustomReport(strFilePath)
130:        End If
140:    End If

150:    Exit Sub
' Errors from the dialog or from OpenCustomReport are reported here.
ErrorHandler:
160:    subGlobalErrorHandler(Err(), Erl(), "fMain.ShowOpenReportViewFromFile", "")
    End Sub

    ''' <summary>
    ''' Only asks for a path and returns whatever FileName the dialog holds after it closes. Nothing
    ''' is written here, and the dialog's result is not checked.
    ''' </summary>
    Private Function ShowSaveReportViewToFile() As String
10:     On Error GoTo ErrorHandler

20:     Dim strFilePath As String = ""

30:     With SaveFileDialog1
40:         .Filter = "OLAP Report View (*.olapreport)|*.olapreport"
50:         .FilterIndex = 0
60:         .OverwritePrompt = True

70:         .ShowDialog()

80:         strFilePath = .FileName
90:     End With

100:    ShowSaveReportViewToFile = strFilePath

110:    Exit Function
' On error the function returns its default value, Nothing.
ErrorHandler:
120:    subGlobalErrorHandler(Err(), Erl(), "fMain.ShowSaveReportViewToFile", "")
    End Function

    ''' <summary>
    ''' Stores one named grid value as a string under a fixed per-user key.
    ''' </summary>
    Private Sub WriteGridSettings(strFieldName As String, strValue As String)
        mRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TTS\GridSettings", strFieldName, strValue)
    End Sub

    ''' <summary>
    ''' Stores one named chart value under the current user, in a key separate from the grid key.
    ''' </summary>
    Private Sub WriteChartSettings(strFieldName As String, strValue As String)
        mRegistry.WriteToRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TTS\ChartSettings", strFieldName, strValue)
    End Sub

    ''' <summary>
    ''' Reads one named grid value from the same key WriteGridSettings uses. The value is returned
    ''' as Object for the caller to convert.
    ''' </summary>
    Private Function ReadGridSettings(strRegField As String) As Object
        Return mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TTS\GridSettings", strRegField)
    End Function

    ''' <summary>
    ''' Reads one named chart value back from the key used by WriteChartSettings.
    ''' </summary>
    Private Function ReadChartSettings(strRegField As String) As Object
        Return mRegistry.ReadFromRegistry(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\TTS\ChartSettings", strRegField)
    End Function

    ''' <summary>
    ''' Joins four comma-separated fields: family name, size in points, style as an integer, and
    ''' unit. GetFontFromString reads the fields back in this same order.
    ''' </summary>
    Private Function FontToString(oFont As Font) As String
        Return (oFont.FontFamily.Name & "," & oFont.SizeInPoints & "," & CInt(oFont.Style) & "," & oFont.Unit)
    End Function

    ''' <summary>
    ''' Splits on commas and takes fields 0 to 3 in the order FontToString writes them.
    ''' </summary>
    Private Function GetFontFromString(strFontString As String) As Font
        Dim strFont As Object = Split(strFontString, ",")
        ' CInt rounds the size to a whole number, so 9.75 points is rebuilt as 10.
        Return New Font(CStr(strFont(0)), CInt(strFont(1)), CType(strFont(2), FontStyle), CType(strFont(3), GraphicsUnit))
    End Function
End Class
