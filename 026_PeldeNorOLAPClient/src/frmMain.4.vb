' Persists user interface and export settings for the form's OLAP grid and chart. Dock layouts are
' loaded from two .uinterface files in the settings folder. Export options and six cell-view
' styles of each control are written to per-user registry values, with the grid and the chart
' under separate subkeys. Fonts travel through a comma-separated text form so that each can be
' stored as one string value, and FontToString and GetFontFromString use the same field order.
' Every routine runs under On Error Resume Next and clears Err before returning, so failures are
' swallowed and callers see no error.
Imports PeldeNor.OLAP.Helper

Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart

Imports RadarSoft.Common

Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Settings"
    ''' <summary>
    ''' Open grid and chart UI settings
    ''' </summary>
    Private Sub OpenUISettings()
        ' Any error while loading, such as an unreadable or malformed layout file, is skipped and
        ' execution continues at the next statement, so a bad grid file does not stop the chart
        ' file from being tried.
        On Error Resume Next

        ' Each path is the folder from GetSettingsFolder, passed through fncClearEndSlash,
        ' followed by a backslash and a fixed file name, so the grid and chart layouts sit side by
        ' side in that folder.
        Dim strGridDockPath As String = fncClearEndSlash(GetSettingsFolder()) & "\GridUISettings.uinterface"
        Dim strChartDockPath As String = fncClearEndSlash(GetSettingsFolder()) & "\ChartUISettings.uinterface"

        'Grid UI Settings
        If My.Computer.FileSystem.FileExists(strGridDockPath) Then
            ' Loading only when the file exists means that on a first run, or after the file is
            ' deleted, the control keeps its current docking layout and no error is raised.
            TolapGrid1.LoadDockFrom(strGridDockPath)
        End If

        'Chart UI Settings
        If My.Computer.FileSystem.FileExists(strChartDockPath) Then
            ' The chart's layout is loaded through the TOLAPControlGeneral type, unlike the grid
            ' call above, which calls LoadDockFrom on TolapGrid1 directly.
            DirectCast(TolapChart1, TOLAPControlGeneral).LoadDockFrom(strChartDockPath)
        End If

        ' Resets the Err object so that an error skipped above is not seen by code that checks Err
        ' after this call.
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Convert font to string
    ''' </summary>
    ''' <param name="oFont">font</param>
    ''' <returns>string</returns>
    Private Function FontToString(ByVal oFont As System.Drawing.Font) As String
        ' If anything fails, for example when oFont is Nothing, the assignment below is skipped
        ' and the function returns Nothing.
        On Error Resume Next

        ' Builds "family,size,style,unit" with the style and unit enums written as integers; for
        ' example, a 9-point bold Arial font measured in points gives "Arial,9,1,3", since
        ' FontStyle.Bold is 1 and GraphicsUnit.Point is 3.
        FontToString = oFont.FontFamily.Name & "," & oFont.SizeInPoints & "," &
                       CInt(oFont.Style) & "," &
                       CInt(oFont.Unit)

        ' Clears any error swallowed above so it does not reach the caller through Err.
        Err.Clear()

    End Function

    ''' <summary>
    ''' Get font from string
    ''' </summary>
    ''' <param name="strFontString">string representaion of font</param>
    ''' <returns>Font</returns>
    Private Function GetFontFromString(ByVal strFontString As String) As System.Drawing.Font
        ' If the string has fewer than four fields or a field fails to convert, the Font line
        ' fails, oResultFont stays Nothing and the function returns Nothing, so callers should
        ' check the result before applying it.
        On Error Resume Next

        ' Split returns a string array held here as Object, so its elements are reached by late
        ' binding; "Arial,9,1,3" gives "Arial", "9", "1" and "3".
        Dim aFont As Object = Split(strFontString, ",")
        ' CInt rounds the size to a whole number, so a stored size of "8.25" produces an 8-point
        ' font; the third and fourth fields become the FontStyle and GraphicsUnit values.
        Dim oResultFont As New System.Drawing.Font(CStr(aFont(0)), CInt(aFont(1)), CInt(aFont(2)), CInt(aFont(3)))
        GetFontFromString = oResultFont

        Err.Clear()

    End Function

    ''' <summary>
    ''' Write  grid settings
    ''' </summary>
    ''' <param name="strFieldName">Field name</param>
    ''' <param name="strValue">Field value</param>
    Private Sub WriteGridSettings(ByVal strFieldName As String, ByVal strValue As String)
        ' Write failures are ignored, so a value that cannot be stored is lost silently.
        On Error Resume Next
        ' Values go under the current user's hive, so each Windows user keeps separate grid
        ' settings; the value name is the dotted field name passed by SaveSettingsToRegistry.
        mRegFunctions.WriteToRegistry(RegistryHive.CurrentUser, "Software\PeldeNor\OSO\GridSettings", strFieldName, strValue)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Write  chart settings
    ''' </summary>
    ''' <param name="strFieldName">Field name</param>
    ''' <param name="strValue">Field value</param>
    Private Sub WriteChartSettings(ByVal strFieldName As String, ByVal strValue As String)
        On Error Resume Next
        ' Uses a ChartSettings subkey beside GridSettings, so the chart can store the same field
        ' names as the grid without overwriting the grid's values.
        mRegFunctions.WriteToRegistry(RegistryHive.CurrentUser, "Software\PeldeNor\OSO\ChartSettings", strFieldName, strValue)
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Save settings to registry
    ''' </summary>
    Private Sub SaveSettingsToRegistry()
        ' Each write runs on its own under Resume Next, so a failing property read or registry
        ' write does not prevent the remaining values from being saved.
        On Error Resume Next

        ' Numeric arguments such as CInt(.OLAPExport.Skin) are converted to String when passed, so
        ' every value is stored in the registry as text, with enums stored as their integer
        ' number.
        With TolapGrid1

            'Grid export settings
            WriteGridSettings("Skin", CInt(.OLAPExport.Skin))
            WriteGridSettings("Author", .OLAPExport.Options.Author)
            WriteGridSettings("Title", .OLAPExport.Options.Title)
            WriteGridSettings("PageOrientation", CInt(.OLAPExport.Options.PageOrientation))
            WriteGridSettings("PageBreakeMode", CInt(.OLAPExport.Options.PageBreakeMode))
            ' CStr turns the Boolean caption flags into "True" or "False".
            WriteGridSettings("PrintColCaptions", CStr(.OLAPExport.Options.PrintColCaptions))
            WriteGridSettings("PrintRowCaptions", CStr(.OLAPExport.Options.PrintRowCaptions))
            WriteGridSettings("Unit", CInt(.OLAPExport.Options.Unit))

            'Grid properties settings
            'Cell caption settings
            WriteGridSettings("CellCaptionView.AlignLine", CInt(.OLAPExport.Options.CellCaptionView.AlignLine))
            WriteGridSettings("CellCaptionView.AlignText", CInt(.OLAPExport.Options.CellCaptionView.AlignText))
            ' ToArgb packs alpha, red, green and blue into a signed Integer, so opaque colors come
            ' out negative; opaque white, for instance, is stored as "-1". The CInt leaves that
            ' Integer unchanged.
            WriteGridSettings("CellCaptionView.Background", CStr(CInt(.OLAPExport.Options.CellCaptionView.Background.ToArgb)))
            WriteGridSettings("CellCaptionView.BorderColor", CStr(CInt(.OLAPExport.Options.CellCaptionView.BorderColor.ToArgb)))
            ' Fonts are stored in FontToString's comma-separated form; this one value name uses a
            ' lowercase "font", which still matches "Font" on reading because registry value names
            ' are not case-sensitive.
            WriteGridSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
            WriteGridSettings("CellCaptionView.ForeColor", CStr(CInt(.OLAPExport.Options.CellCaptionView.ForeColor.ToArgb)))

            'Cell data total settings
            WriteGridSettings("CellDataTotalView.AlignLine", CInt(.OLAPExport.Options.CellDataTotalView.AlignLine))
            WriteGridSettings("CellDataTotalView.AlignText", CInt(.OLAPExport.Options.CellDataTotalView.AlignText))
            WriteGridSettings("CellDataTotalView.Background", CStr(CInt(.OLAPExport.Options.CellDataTotalView.Background.ToArgb)))
            WriteGridSettings("CellDataTotalView.BorderColor", CStr(CInt(.OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb)))
            WriteGridSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
            WriteGridSettings("CellDataTotalView.ForeColor", CStr(CInt(.OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb)))

            'Other Data Cells
            WriteGridSettings("CellDataView.AlignLine", CInt(.OLAPExport.Options.CellDataView.AlignLine))
            WriteGridSettings("CellDataView.AlignText", CInt(.OLAPExport.Options.CellDataView.AlignText))
            WriteGridSettings("CellDataView.Background", CStr(CInt(.OLAPExport.Options.CellDataView.Background.ToArgb)))
            WriteGridSettings("CellDataView.BorderColor", CStr(CInt(.OLAPExport.Options.CellDataView.BorderColor.ToArgb)))
            WriteGridSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
            WriteGridSettings("CellDataView.ForeColor", CStr(CInt(.OLAPExport.Options.CellDataView.ForeColor.ToArgb)))

            'Cell Group settings
            WriteGridSettings("CellGroupView.AlignLine", CInt(.OLAPExport.Options.CellGroupView.AlignLine))
            WriteGridSettings("CellGroupView.AlignText", CInt(.OLAPExport.Options.CellGroupView.AlignText))
            WriteGridSettings("CellGroupView.Background", CStr(CInt(.OLAPExport.Options.CellGroupView.Background.ToArgb)))
            WriteGridSettings("CellGroupView.BorderColor", CStr(CInt(.OLAPExport.Options.CellGroupView.BorderColor.ToArgb)))
            WriteGridSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
            WriteGridSettings("CellGroupView.ForeColor", CStr(CInt(.OLAPExport.Options.CellGroupView.ForeColor.ToArgb)))

            'Cell Member Total settings
            WriteGridSettings("CellMemberTotalView.AlignLine", CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine))
            WriteGridSettings("CellMemberTotalView.AlignText", CInt(.OLAPExport.Options.CellMemberTotalView.AlignText))
            WriteGridSettings("CellMemberTotalView.Background", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.Background.ToArgb)))
            WriteGridSettings("CellMemberTotalView.BorderColor", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb)))
            WriteGridSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
            WriteGridSettings("CellMemberTotalView.ForeColor", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb)))

            'Cell Member settings
            WriteGridSettings("CellMemberView.AlignLine", CInt(.OLAPExport.Options.CellMemberView.AlignLine))
            WriteGridSettings("CellMemberView.AlignText", CInt(.OLAPExport.Options.CellMemberView.AlignText))
            WriteGridSettings("CellMemberView.Background", CStr(CInt(.OLAPExport.Options.CellMemberView.Background.ToArgb)))
            WriteGridSettings("CellMemberView.BorderColor", CStr(CInt(.OLAPExport.Options.CellMemberView.BorderColor.ToArgb)))
            WriteGridSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
            WriteGridSettings("CellMemberView.ForeColor", CStr(CInt(.OLAPExport.Options.CellMemberView.ForeColor.ToArgb)))

        End With

        ' The chart block writes the same value names and the same properties as the grid block,
        ' only through WriteChartSettings, so the two subkeys end up with matching value names.
        With TolapChart1

            'Chart export settings
            WriteChartSettings("Skin", CInt(.OLAPExport.Skin))
            WriteChartSettings("Author", .OLAPExport.Options.Author)
            WriteChartSettings("Title", .OLAPExport.Options.Title)
            WriteChartSettings("PageOrientation", CInt(.OLAPExport.Options.PageOrientation))
            WriteChartSettings("PageBreakeMode", CInt(.OLAPExport.Options.PageBreakeMode))
            WriteChartSettings("PrintColCaptions", CStr(.OLAPExport.Options.PrintColCaptions))
            WriteChartSettings("PrintRowCaptions", CStr(.OLAPExport.Options.PrintRowCaptions))
            WriteChartSettings("Unit", CInt(.OLAPExport.Options.Unit))

            'Chart properties settings
            'Cell caption settings
            WriteChartSettings("CellCaptionView.AlignLine", CInt(.OLAPExport.Options.CellCaptionView.AlignLine))
            WriteChartSettings("CellCaptionView.AlignText", CInt(.OLAPExport.Options.CellCaptionView.AlignText))
            WriteChartSettings("CellCaptionView.Background", CStr(CInt(.OLAPExport.Options.CellCaptionView.Background.ToArgb)))
            WriteChartSettings("CellCaptionView.BorderColor", CStr(CInt(.OLAPExport.Options.CellCaptionView.BorderColor.ToArgb)))
            WriteChartSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
            WriteChartSettings("CellCaptionView.ForeColor", CStr(CInt(.OLAPExport.Options.CellCaptionView.ForeColor.ToArgb)))

            'Cell data total settings
            WriteChartSettings("CellDataTotalView.AlignLine", CInt(.OLAPExport.Options.CellDataTotalView.AlignLine))
            WriteChartSettings("CellDataTotalView.AlignText", CInt(.OLAPExport.Options.CellDataTotalView.AlignText))
            WriteChartSettings("CellDataTotalView.Background", CStr(CInt(.OLAPExport.Options.CellDataTotalView.Background.ToArgb)))
            WriteChartSettings("CellDataTotalView.BorderColor", CStr(CInt(.OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb)))
            WriteChartSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
            WriteChartSettings("CellDataTotalView.ForeColor", CStr(CInt(.OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb)))

            'Other Data Cells
            WriteChartSettings("CellDataView.AlignLine", CInt(.OLAPExport.Options.CellDataView.AlignLine))
            WriteChartSettings("CellDataView.AlignText", CInt(.OLAPExport.Options.CellDataView.AlignText))
            WriteChartSettings("CellDataView.Background", CStr(CInt(.OLAPExport.Options.CellDataView.Background.ToArgb)))
            WriteChartSettings("CellDataView.BorderColor", CStr(CInt(.OLAPExport.Options.CellDataView.BorderColor.ToArgb)))
            WriteChartSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
            WriteChartSettings("CellDataView.ForeColor", CStr(CInt(.OLAPExport.Options.CellDataView.ForeColor.ToArgb)))

            'Cell Group settings
            WriteChartSettings("CellGroupView.AlignLine", CInt(.OLAPExport.Options.CellGroupView.AlignLine))
            WriteChartSettings("CellGroupView.AlignText", CInt(.OLAPExport.Options.CellGroupView.AlignText))
            WriteChartSettings("CellGroupView.Background", CStr(CInt(.OLAPExport.Options.CellGroupView.Background.ToArgb)))
            WriteChartSettings("CellGroupView.BorderColor", CStr(CInt(.OLAPExport.Options.CellGroupView.BorderColor.ToArgb)))
            WriteChartSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
            WriteChartSettings("CellGroupView.ForeColor", CStr(CInt(.OLAPExport.Options.CellGroupView.ForeColor.ToArgb)))

            'Cell Member Total settings
            WriteChartSettings("CellMemberTotalView.AlignLine", CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine))
            WriteChartSettings("CellMemberTotalView.AlignText", CInt(.OLAPExport.Options.CellMemberTotalView.AlignText))
            WriteChartSettings("CellMemberTotalView.Background", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.Background.ToArgb)))
            WriteChartSettings("CellMemberTotalView.BorderColor", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb)))
            WriteChartSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
            WriteChartSettings("CellMemberTotalView.ForeColor", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb)))

            'Cell Member settings
            WriteChartSettings("CellMemberView.AlignLine", CInt(.OLAPExport.Options.CellMemberView.AlignLine))
            WriteChartSettings("CellMemberView.AlignText", CInt(.OLAPExport.Options.CellMemberView.AlignText))
            WriteChartSettings("CellMemberView.Background", CStr(CInt(.OLAPExport.Options.CellMemberView.Background.ToArgb)))
            WriteChartSettings("CellMemberView.BorderColor", CStr(CInt(.OLAPExport.Options.CellMemberView.BorderColor.ToArgb)))
            WriteChartSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
            WriteChartSettings("CellMemberView.ForeColor", CStr(CInt(.OLAPExport.Options.CellMemberView.ForeColor.ToArgb)))

        End With

        ' Clears the error state left by any skipped write before returning.
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Read grid settings 
    ''' </summary>
    ''' <param name="strRegField">Field name</param>
    Private Function ReadGridSettings(ByVal strRegField As String)

        ' With no As clause the function returns Object, holding whatever ReadFromRegistry gives
        ' back; callers must convert it, for example with CInt for enums or with GetFontFromString
        ' for fonts.
        On Error Resume Next
        ' The subkey path matches the one in WriteGridSettings, so a value written under a field
        ' name is read back under the same name.
        ReadGridSettings = mRegFunctions.ReadFromRegistry(RegistryHive.CurrentUser, "Software\PeldeNor\OSO\GridSettings", strRegField)
        ' If the read throws, the assignment above is skipped and the function returns Nothing
        ' instead of raising an error.
        Err.Clear()

    End Function

    ''' <summary>
    ''' Read chart settings
    ''' </summary>
    ''' <param name="strRegField">Field name</param>
    Private Function ReadChartSettings(ByVal strRegField As String)

        On Error Resume Next
        ' Reads from the ChartSettings subkey used by WriteChartSettings; like ReadGridSettings it
        ' returns Object and yields Nothing if the read fails.
        ReadChartSettings = mRegFunctions.ReadFromRegistry(RegistryHive.CurrentUser, "Software\PeldeNor\OSO\ChartSettings", strRegField)
        Err.Clear()

    End Function

#End Region


End Class
