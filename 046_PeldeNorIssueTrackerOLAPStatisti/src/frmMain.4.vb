' Loads saved export settings from the registry into the export options of the grid and chart
' controls. Before reading anything, it checks whether the GridSettings key exists under the
' current-user hive for this product code. If the key is missing, it calls SaveSettingsToRegistry
' first, so the reads that follow find stored values. The grid is filled through ReadGridSettings
' and the chart through ReadChartSettings, using the same keys in the same order: the skin, then
' the file properties, then six cell views. Colours are stored as integers and rebuilt with
' Color.FromArgb, and fonts are stored as strings and rebuilt with GetFontFromString.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Under On Error Resume Next, a failure on any single assignment is skipped and that property
    ''' keeps whatever value it held before, for example when a value is missing, is not a number
    ''' for CInt, or is a font string GetFontFromString cannot handle. Execution then moves to the
    ''' next numbered line, so one bad entry does not stop the rest from loading. Each stored colour
    ''' goes through CInt and then Color.FromArgb. For example, a stored value of -16777216 becomes
    ''' the integer 0xFF000000, which is opaque black. The final Err.Clear keeps a skipped error
    ''' from reaching the caller through the Err object.
    ''' </summary>
    Private Sub ReadSettingsFromRegistry()
10:     On Error Resume Next

20:     If Not mRegistry.KeyExists(Microsoft.Win32.RegistryHive.CurrentUser, "Software\PeldeNor\" & modGlobal.strProductCode & "\GridSettings") Then
30:         SaveSettingsToRegistry()
40:     End If

50:     With TolapGrid1
60:         .OLAPExport.Skin = ReadGridSettings("Skin")
            'file properties:
70:         .OLAPExport.Options.Author = ReadGridSettings("Author")
80:         .OLAPExport.Options.Title = ReadGridSettings("Title")
90:         .OLAPExport.Options.PageOrientation = ReadGridSettings("PageOrientation")
100:        .OLAPExport.Options.PageBreakeMode = ReadGridSettings("PageBreakeMode")
110:        .OLAPExport.Options.PrintColCaptions = ReadGridSettings("PrintColCaptions")
120:        .OLAPExport.Options.PrintRowCaptions = ReadGridSettings("PrintRowCaptions")
            'view properties:
130:        .OLAPExport.Options.Unit = ReadGridSettings("Unit")
140:        .OLAPExport.Options.CellCaptionView.AlignLine = ReadGridSettings("CellCaptionView.AlignLine")
150:        .OLAPExport.Options.CellCaptionView.AlignText = ReadGridSettings("CellCaptionView.AlignText")
160:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.Background")))
170:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.BorderColor")))
180:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(ReadGridSettings("CellCaptionView.font"))
190:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.ForeColor")))

200:        .OLAPExport.Options.CellDataTotalView.AlignLine = ReadGridSettings("CellDataTotalView.AlignLine")
210:        .OLAPExport.Options.CellDataTotalView.AlignText = ReadGridSettings("CellDataTotalView.AlignText")
220:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.Background")))
230:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.BorderColor")))
240:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(ReadGridSettings("CellDataTotalView.Font"))
250:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.ForeColor")))

260:        .OLAPExport.Options.CellDataView.AlignLine = ReadGridSettings("CellDataView.AlignLine")
270:        .OLAPExport.Options.CellDataView.AlignText = ReadGridSettings("CellDataView.AlignText")
280:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataView.Background")))
290:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.BorderColor")))
300:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(ReadGridSettings("CellDataView.Font"))
310:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.ForeColor")))

320:        .OLAPExport.Options.CellGroupView.AlignLine = ReadGridSettings("CellGroupView.AlignLine")
330:        .OLAPExport.Options.CellGroupView.AlignText = ReadGridSettings("CellGroupView.AlignText")
340:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.Background")))
350:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.BorderColor")))
360:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(ReadGridSettings("CellGroupView.Font"))
370:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.ForeColor")))

380:        .OLAPExport.Options.CellMemberTotalView.AlignLine = ReadGridSettings("CellMemberTotalView.AlignLine")
390:        .OLAPExport.Options.CellMemberTotalView.AlignText = ReadGridSettings("CellMemberTotalView.AlignText")
400:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.Background")))
410:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.BorderColor")))
420:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(ReadGridSettings("CellMemberTotalView.Font"))
430:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.ForeColor")))

440:        .OLAPExport.Options.CellMemberView.AlignLine = ReadGridSettings("CellMemberView.AlignLine")
450:        .OLAPExport.Options.CellMemberView.AlignText = ReadGridSettings("CellMemberView.AlignText")
460:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.Background")))
470:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.BorderColor")))
480:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(ReadGridSettings("CellMemberView.Font"))
490:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.ForeColor")))

500:    End With

510:    With TolapChart1

520:        .OLAPExport.Skin = ReadChartSettings("Skin")
            'file properties:
530:        .OLAPExport.Options.Author = ReadChartSettings("Author")
540:        .OLAPExport.Options.Title = ReadChartSettings("Title")
550:        .OLAPExport.Options.PageOrientation = ReadChartSettings("PageOrientation")
560:        .OLAPExport.Options.PageBreakeMode = ReadChartSettings("PageBreakeMode")
570:        .OLAPExport.Options.PrintColCaptions = ReadChartSettings("PrintColCaptions")
580:        .OLAPExport.Options.PrintRowCaptions = ReadChartSettings("PrintRowCaptions")
            'view properties:
590:        .OLAPExport.Options.Unit = ReadChartSettings("Unit")
600:        .OLAPExport.Options.CellCaptionView.AlignLine = ReadChartSettings("CellCaptionView.AlignLine")
610:        .OLAPExport.Options.CellCaptionView.AlignText = ReadChartSettings("CellCaptionView.AlignText")
620:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.Background")))
630:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.BorderColor")))
640:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(ReadChartSettings("CellCaptionView.font"))
650:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.ForeColor")))

660:        .OLAPExport.Options.CellDataTotalView.AlignLine = ReadChartSettings("CellDataTotalView.AlignLine")
670:        .OLAPExport.Options.CellDataTotalView.AlignText = ReadChartSettings("CellDataTotalView.AlignText")
680:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.Background")))
690:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.BorderColor")))
700:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(ReadChartSettings("CellDataTotalView.Font"))
710:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.ForeColor")))

720:        .OLAPExport.Options.CellDataView.AlignLine = ReadChartSettings("CellDataView.AlignLine")
730:        .OLAPExport.Options.CellDataView.AlignText = ReadChartSettings("CellDataView.AlignText")
740:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataView.Background")))
750:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.BorderColor")))
760:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(ReadChartSettings("CellDataView.Font"))
770:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.ForeColor")))

780:        .OLAPExport.Options.CellGroupView.AlignLine = ReadChartSettings("CellGroupView.AlignLine")
790:        .OLAPExport.Options.CellGroupView.AlignText = ReadChartSettings("CellGroupView.AlignText")
800:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.Background")))
810:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.BorderColor")))
820:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(ReadChartSettings("CellGroupView.Font"))
830:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.ForeColor")))

840:        .OLAPExport.Options.CellMemberTotalView.AlignLine = ReadChartSettings("CellMemberTotalView.AlignLine")
850:        .OLAPExport.Options.CellMemberTotalView.AlignText = ReadChartSettings("CellMemberTotalView.AlignText")
860:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.Background")))
870:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.BorderColor")))
880:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(ReadChartSettings("CellMemberTotalView.Font"))
890:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.ForeColor")))

900:        .OLAPExport.Options.CellMemberView.AlignLine = ReadChartSettings("CellMemberView.AlignLine")
910:        .OLAPExport.Options.CellMemberView.AlignText = ReadChartSettings("CellMemberView.AlignText")
920:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.Background")))
930:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.BorderColor")))
940:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(ReadChartSettings("CellMemberView.Font"))
950:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.ForeColor")))


960:    End With

970:    Err.Clear()
    End Sub

End Class
