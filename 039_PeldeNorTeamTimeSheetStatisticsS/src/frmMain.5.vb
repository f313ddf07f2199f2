' Saves the export settings of the grid control and the chart control, one key and value at a
' time, through WriteGridSettings and WriteChartSettings. The grid is written first, then the
' chart, and both use the same 44 key names, so only the writer method called tells the two sets
' apart. Each value becomes an integer or a string before it is handed over: enums through CInt,
' booleans through ToString, colours through ToArgb and fonts through FontToString. Any code that
' reads these settings back has to use the same key names and turn each value back the same way.
Imports RadarSoft.WinForms
Imports PeldeNor.TeamTimeSheetCommonSP
Imports Microsoft.Win32
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.Common

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the eight page-level options (skin, author, title, orientation, page-break mode, the
    ''' two caption flags and unit) and then the six per-view groups. The groups are caption, data
    ''' total, data, group, member total and member, each with alignment, colours and font. Colours
    ''' are stored as the decimal text of a signed 32-bit ARGB value: opaque white gives "-1" and
    ''' opaque red gives "-65536", so a reader needs Color.FromArgb on the parsed integer. Key names
    ''' are matched as written, including the lower-case "font" in "CellCaptionView.font". Under On
    ''' Error Resume Next a failing write or property read is skipped and the next numbered line
    ''' still runs, so one bad value does not stop the rest from being saved.
    ''' </summary>
    Private Sub SaveSettingsToRegistry()
10:     On Error Resume Next

20:     With TolapGrid1
30:         WriteGridSettings("Skin", CInt(.OLAPExport.Skin))
40:         WriteGridSettings("Author", .OLAPExport.Options.Author)
50:         WriteGridSettings("Title", .OLAPExport.Options.Title)
60:         WriteGridSettings("PageOrientation", CInt(.OLAPExport.Options.PageOrientation))
70:         WriteGridSettings("PageBreakeMode", CInt(.OLAPExport.Options.PageBreakeMode))
80:         WriteGridSettings("PrintColCaptions", .OLAPExport.Options.PrintColCaptions.ToString)
90:         WriteGridSettings("PrintRowCaptions", .OLAPExport.Options.PrintRowCaptions.ToString)
100:        WriteGridSettings("Unit", CInt(.OLAPExport.Options.Unit))

110:        WriteGridSettings("CellCaptionView.AlignLine", CInt(.OLAPExport.Options.CellCaptionView.AlignLine))
120:        WriteGridSettings("CellCaptionView.AlignText", CInt(.OLAPExport.Options.CellCaptionView.AlignText))
130:        WriteGridSettings("CellCaptionView.Background", .OLAPExport.Options.CellCaptionView.Background.ToArgb.ToString)
140:        WriteGridSettings("CellCaptionView.BorderColor", .OLAPExport.Options.CellCaptionView.BorderColor.ToArgb.ToString)
150:        WriteGridSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
160:        WriteGridSettings("CellCaptionView.ForeColor", .OLAPExport.Options.CellCaptionView.ForeColor.ToArgb.ToString)

170:        WriteGridSettings("CellDataTotalView.AlignLine", CInt(.OLAPExport.Options.CellDataTotalView.AlignLine))
180:        WriteGridSettings("CellDataTotalView.AlignText", CInt(.OLAPExport.Options.CellDataTotalView.AlignText))
190:        WriteGridSettings("CellDataTotalView.Background", .OLAPExport.Options.CellDataTotalView.Background.ToArgb.ToString)
200:        WriteGridSettings("CellDataTotalView.BorderColor", .OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb.ToString)
210:        WriteGridSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
220:        WriteGridSettings("CellDataTotalView.ForeColor", .OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb.ToString)

230:        WriteGridSettings("CellDataView.AlignLine", CInt(.OLAPExport.Options.CellDataView.AlignLine))
240:        WriteGridSettings("CellDataView.AlignText", CInt(.OLAPExport.Options.CellDataView.AlignText))
250:        WriteGridSettings("CellDataView.Background", .OLAPExport.Options.CellDataView.Background.ToArgb.ToString)
260:        WriteGridSettings("CellDataView.BorderColor", .OLAPExport.Options.CellDataView.BorderColor.ToArgb.ToString)
270:        WriteGridSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
280:        WriteGridSettings("CellDataView.ForeColor", .OLAPExport.Options.CellDataView.ForeColor.ToArgb.ToString)

290:        WriteGridSettings("CellGroupView.AlignLine", CInt(.OLAPExport.Options.CellGroupView.AlignLine))
300:        WriteGridSettings("CellGroupView.AlignText", CInt(.OLAPExport.Options.CellGroupView.AlignText))
310:        WriteGridSettings("CellGroupView.Background", .OLAPExport.Options.CellGroupView.Background.ToArgb.ToString)
320:        WriteGridSettings("CellGroupView.BorderColor", .OLAPExport.Options.CellGroupView.BorderColor.ToArgb.ToString)
330:        WriteGridSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
340:        WriteGridSettings("CellGroupView.ForeColor", .OLAPExport.Options.CellGroupView.ForeColor.ToArgb.ToString)

350:        WriteGridSettings("CellMemberTotalView.AlignLine", CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine))
360:        WriteGridSettings("CellMemberTotalView.AlignText", CInt(.OLAPExport.Options.CellMemberTotalView.AlignText))
370:        WriteGridSettings("CellMemberTotalView.Background", .OLAPExport.Options.CellMemberTotalView.Background.ToArgb.ToString)
380:        WriteGridSettings("CellMemberTotalView.BorderColor", .OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb.ToString)
390:        WriteGridSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
400:        WriteGridSettings("CellMemberTotalView.ForeColor", .OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb.ToString)

410:        WriteGridSettings("CellMemberView.AlignLine", CInt(.OLAPExport.Options.CellMemberView.AlignLine))
420:        WriteGridSettings("CellMemberView.AlignText", CInt(.OLAPExport.Options.CellMemberView.AlignText))
430:        WriteGridSettings("CellMemberView.Background", .OLAPExport.Options.CellMemberView.Background.ToArgb.ToString)
440:        WriteGridSettings("CellMemberView.BorderColor", .OLAPExport.Options.CellMemberView.BorderColor.ToArgb.ToString)
450:        WriteGridSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
460:        WriteGridSettings("CellMemberView.ForeColor", .OLAPExport.Options.CellMemberView.ForeColor.ToArgb.ToString)
470:    End With


480:    With TolapChart1
490:        WriteChartSettings("Skin", CInt(.OLAPExport.Skin))
500:        WriteChartSettings("Author", .OLAPExport.Options.Author)
510:        WriteChartSettings("Title", .OLAPExport.Options.Title)
520:        WriteChartSettings("PageOrientation", CInt(.OLAPExport.Options.PageOrientation))
530:        WriteChartSettings("PageBreakeMode", CInt(.OLAPExport.Options.PageBreakeMode))
540:        WriteChartSettings("PrintColCaptions", .OLAPExport.Options.PrintColCaptions.ToString)
550:        WriteChartSettings("PrintRowCaptions", .OLAPExport.Options.PrintRowCaptions.ToString)
560:        WriteChartSettings("Unit", CInt(.OLAPExport.Options.Unit))

570:        WriteChartSettings("CellCaptionView.AlignLine", CInt(.OLAPExport.Options.CellCaptionView.AlignLine))
580:        WriteChartSettings("CellCaptionView.AlignText", CInt(.OLAPExport.Options.CellCaptionView.AlignText))
590:        WriteChartSettings("CellCaptionView.Background", .OLAPExport.Options.CellCaptionView.Background.ToArgb.ToString)
600:        WriteChartSettings("CellCaptionView.BorderColor", .OLAPExport.Options.CellCaptionView.BorderColor.ToArgb.ToString)
610:        WriteChartSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
620:        WriteChartSettings("CellCaptionView.ForeColor", .OLAPExport.Options.CellCaptionView.ForeColor.ToArgb.ToString)

630:        WriteChartSettings("CellDataTotalView.AlignLine", CInt(.OLAPExport.Options.CellDataTotalView.AlignLine))
640:        WriteChartSettings("CellDataTotalView.AlignText", CInt(.OLAPExport.Options.CellDataTotalView.AlignText))
650:        WriteChartSettings("CellDataTotalView.Background", .OLAPExport.Options.CellDataTotalView.Background.ToArgb.ToString)
660:        WriteChartSettings("CellDataTotalView.BorderColor", .OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb.ToString)
670:        WriteChartSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
680:        WriteChartSettings("CellDataTotalView.ForeColor", .OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb.ToString)

690:        WriteChartSettings("CellDataView.AlignLine", CInt(.OLAPExport.Options.CellDataView.AlignLine))
700:        WriteChartSettings("CellDataView.AlignText", CInt(.OLAPExport.Options.CellDataView.AlignText))
710:        WriteChartSettings("CellDataView.Background", .OLAPExport.Options.CellDataView.Background.ToArgb.ToString)
720:        WriteChartSettings("CellDataView.BorderColor", .OLAPExport.Options.CellDataView.BorderColor.ToArgb.ToString)
730:        WriteChartSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
740:        WriteChartSettings("CellDataView.ForeColor", .OLAPExport.Options.CellDataView.ForeColor.ToArgb.ToString)

750:        WriteChartSettings("CellGroupView.AlignLine", CInt(.OLAPExport.Options.CellGroupView.AlignLine))
760:        WriteChartSettings("CellGroupView.AlignText", CInt(.OLAPExport.Options.CellGroupView.AlignText))
770:        WriteChartSettings("CellGroupView.Background", .OLAPExport.Options.CellGroupView.Background.ToArgb.ToString)
780:        WriteChartSettings("CellGroupView.BorderColor", .OLAPExport.Options.CellGroupView.BorderColor.ToArgb.ToString)
790:        WriteChartSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
800:        WriteChartSettings("CellGroupView.ForeColor", .OLAPExport.Options.CellGroupView.ForeColor.ToArgb.ToString)

810:        WriteChartSettings("CellMemberTotalView.AlignLine", CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine))
820:        WriteChartSettings("CellMemberTotalView.AlignText", CInt(.OLAPExport.Options.CellMemberTotalView.AlignText))
830:        WriteChartSettings("CellMemberTotalView.Background", .OLAPExport.Options.CellMemberTotalView.Background.ToArgb.ToString)
840:        WriteChartSettings("CellMemberTotalView.BorderColor", .OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb.ToString)
850:        WriteChartSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
860:        WriteChartSettings("CellMemberTotalView.ForeColor", .OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb.ToString)

870:        WriteChartSettings("CellMemberView.AlignLine", CInt(.OLAPExport.Options.CellMemberView.AlignLine))
880:        WriteChartSettings("CellMemberView.AlignText", CInt(.OLAPExport.Options.CellMemberView.AlignText))
890:        WriteChartSettings("CellMemberView.Background", .OLAPExport.Options.CellMemberView.Background.ToArgb.ToString)
900:        WriteChartSettings("CellMemberView.BorderColor", .OLAPExport.Options.CellMemberView.BorderColor.ToArgb.ToString)
910:        WriteChartSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
920:        WriteChartSettings("CellMemberView.ForeColor", .OLAPExport.Options.CellMemberView.ForeColor.ToArgb.ToString)
930:    End With

        ' Resets the Err object after the two blocks, so the number of the last skipped failure is
        ' not left in Err when control returns from this method. Without this line, a caller that
        ' checks Err.Number could see an error that this method had already chosen to ignore.
        Err.Clear()
    End Sub

End Class
