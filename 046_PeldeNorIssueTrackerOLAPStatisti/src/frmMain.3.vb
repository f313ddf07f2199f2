' Saves the export settings of the OLAP grid and the OLAP chart as text key/value pairs, so that
' they can be read back later. Grid values go through WriteGridSettings and chart values through
' WriteChartSettings, and both use the same key names. This keeps the two controls' stores
' separate while their layouts stay identical. Each control gets eight general export options,
' then six attributes for each of six cell views: alignment of line and text, background, border
' colour, font and fore colour. The values are turned into strings before they are written.
Imports System.Drawing
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.WinForms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The grid is written first and the chart second, with the same 44 keys in the same order.
    ''' Enum values such as Skin, PageOrientation or Unit are stored as their integer text through
    ''' CInt, so a reader must convert that number back to the enum. Colours are stored as the
    ''' signed text of ToArgb; opaque white, for example, becomes "-1" and opaque red becomes
    ''' "-65536". Booleans become "True" or "False" through CStr. Because of On Error Resume Next, a
    ''' failing write or a failing property read skips only that statement, and the rest of the
    ''' settings are still written.
    ''' </summary>
    Private Sub SaveSettingsToRegistry()

10:         On Error Resume Next

20:         With TolapGrid1
30:             WriteGridSettings("Skin", CStr(CInt(.OLAPExport.Skin)))

40:             WriteGridSettings("Author", .OLAPExport.Options.Author)
50:             WriteGridSettings("Title", .OLAPExport.Options.Title)
60:             WriteGridSettings("PageOrientation", CStr(CInt(.OLAPExport.Options.PageOrientation)))
70:             WriteGridSettings("PageBreakeMode", CStr(CInt(.OLAPExport.Options.PageBreakeMode)))
80:             WriteGridSettings("PrintColCaptions", CStr(.OLAPExport.Options.PrintColCaptions))
90:             WriteGridSettings("PrintRowCaptions", CStr(.OLAPExport.Options.PrintRowCaptions))
100:            WriteGridSettings("Unit", CStr(CInt(.OLAPExport.Options.Unit)))

110:            WriteGridSettings("CellCaptionView.AlignLine", CStr(CInt(.OLAPExport.Options.CellCaptionView.AlignLine)))
120:            WriteGridSettings("CellCaptionView.AlignText", CStr(CInt(.OLAPExport.Options.CellCaptionView.AlignText)))
130:            WriteGridSettings("CellCaptionView.Background", CStr(.OLAPExport.Options.CellCaptionView.Background.ToArgb))
140:            WriteGridSettings("CellCaptionView.BorderColor", CStr(.OLAPExport.Options.CellCaptionView.BorderColor.ToArgb))
150:            WriteGridSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
160:            WriteGridSettings("CellCaptionView.ForeColor", CStr(.OLAPExport.Options.CellCaptionView.ForeColor.ToArgb))
            '--2
170:            WriteGridSettings("CellDataTotalView.AlignLine", CStr(CInt(.OLAPExport.Options.CellDataTotalView.AlignLine)))
180:            WriteGridSettings("CellDataTotalView.AlignText", CStr(CInt(.OLAPExport.Options.CellDataTotalView.AlignText)))
190:            WriteGridSettings("CellDataTotalView.Background", CStr(.OLAPExport.Options.CellDataTotalView.Background.ToArgb))
200:            WriteGridSettings("CellDataTotalView.BorderColor", CStr(.OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb))
210:            WriteGridSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
220:            WriteGridSettings("CellDataTotalView.ForeColor", CStr(.OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb))
            '--3
230:            WriteGridSettings("CellDataView.AlignLine", CStr(CInt(.OLAPExport.Options.CellDataView.AlignLine)))
240:            WriteGridSettings("CellDataView.AlignText", CStr(CInt(.OLAPExport.Options.CellDataView.AlignText)))
250:            WriteGridSettings("CellDataView.Background", CStr(.OLAPExport.Options.CellDataView.Background.ToArgb))
260:            WriteGridSettings("CellDataView.BorderColor", CStr(.OLAPExport.Options.CellDataView.BorderColor.ToArgb))
270:            WriteGridSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
280:            WriteGridSettings("CellDataView.ForeColor", CStr(.OLAPExport.Options.CellDataView.ForeColor.ToArgb))
            '--4
290:            WriteGridSettings("CellGroupView.AlignLine", CStr(CInt(.OLAPExport.Options.CellGroupView.AlignLine)))
300:            WriteGridSettings("CellGroupView.AlignText", CStr(CInt(.OLAPExport.Options.CellGroupView.AlignText)))
310:            WriteGridSettings("CellGroupView.Background", CStr(.OLAPExport.Options.CellGroupView.Background.ToArgb))
320:            WriteGridSettings("CellGroupView.BorderColor", CStr(.OLAPExport.Options.CellGroupView.BorderColor.ToArgb))
330:            WriteGridSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
340:            WriteGridSettings("CellGroupView.ForeColor", CStr(.OLAPExport.Options.CellGroupView.ForeColor.ToArgb))
            '--5
350:            WriteGridSettings("CellMemberTotalView.AlignLine", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine)))
360:            WriteGridSettings("CellMemberTotalView.AlignText", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.AlignText)))
370:            WriteGridSettings("CellMemberTotalView.Background", CStr(.OLAPExport.Options.CellMemberTotalView.Background.ToArgb))
380:            WriteGridSettings("CellMemberTotalView.BorderColor", CStr(.OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb))
390:            WriteGridSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
400:            WriteGridSettings("CellMemberTotalView.ForeColor", CStr(.OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb))
            '--6
410:            WriteGridSettings("CellMemberView.AlignLine", CStr(CInt(.OLAPExport.Options.CellMemberView.AlignLine)))
420:            WriteGridSettings("CellMemberView.AlignText", CStr(CInt(.OLAPExport.Options.CellMemberView.AlignText)))
430:            WriteGridSettings("CellMemberView.Background", CStr(.OLAPExport.Options.CellMemberView.Background.ToArgb))
440:            WriteGridSettings("CellMemberView.BorderColor", CStr(.OLAPExport.Options.CellMemberView.BorderColor.ToArgb))
450:            WriteGridSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
460:            WriteGridSettings("CellMemberView.ForeColor", CStr(.OLAPExport.Options.CellMemberView.ForeColor.ToArgb))
470:        End With

480:        With TolapChart1
490:            WriteChartSettings("Skin", CStr(CInt(.OLAPExport.Skin)))

500:            WriteChartSettings("Author", .OLAPExport.Options.Author)
510:            WriteChartSettings("Title", .OLAPExport.Options.Title)
520:            WriteChartSettings("PageOrientation", CStr(CInt(.OLAPExport.Options.PageOrientation)))
530:            WriteChartSettings("PageBreakeMode", CStr(CInt(.OLAPExport.Options.PageBreakeMode)))
540:            WriteChartSettings("PrintColCaptions", CStr(.OLAPExport.Options.PrintColCaptions))
550:            WriteChartSettings("PrintRowCaptions", CStr(.OLAPExport.Options.PrintRowCaptions))
560:            WriteChartSettings("Unit", CStr(CInt(.OLAPExport.Options.Unit)))

570:            WriteChartSettings("CellCaptionView.AlignLine", CStr(CInt(.OLAPExport.Options.CellCaptionView.AlignLine)))
580:            WriteChartSettings("CellCaptionView.AlignText", CStr(CInt(.OLAPExport.Options.CellCaptionView.AlignText)))
590:            WriteChartSettings("CellCaptionView.Background", CStr(.OLAPExport.Options.CellCaptionView.Background.ToArgb))
600:            WriteChartSettings("CellCaptionView.BorderColor", CStr(.OLAPExport.Options.CellCaptionView.BorderColor.ToArgb))
610:            WriteChartSettings("CellCaptionView.font", FontToString(.OLAPExport.Options.CellCaptionView.Font))
620:            WriteChartSettings("CellCaptionView.ForeColor", CStr(.OLAPExport.Options.CellCaptionView.ForeColor.ToArgb))
            '--2
630:            WriteChartSettings("CellDataTotalView.AlignLine", CStr(CInt(.OLAPExport.Options.CellDataTotalView.AlignLine)))
640:            WriteChartSettings("CellDataTotalView.AlignText", CStr(CInt(.OLAPExport.Options.CellDataTotalView.AlignText)))
650:            WriteChartSettings("CellDataTotalView.Background", CStr(.OLAPExport.Options.CellDataTotalView.Background.ToArgb))
660:            WriteChartSettings("CellDataTotalView.BorderColor", CStr(.OLAPExport.Options.CellDataTotalView.BorderColor.ToArgb))
670:            WriteChartSettings("CellDataTotalView.Font", FontToString(.OLAPExport.Options.CellDataTotalView.Font))
680:            WriteChartSettings("CellDataTotalView.ForeColor", CStr(.OLAPExport.Options.CellDataTotalView.ForeColor.ToArgb))
            '--3
690:            WriteChartSettings("CellDataView.AlignLine", CStr(CInt(.OLAPExport.Options.CellDataView.AlignLine)))
700:            WriteChartSettings("CellDataView.AlignText", CStr(CInt(.OLAPExport.Options.CellDataView.AlignText)))
710:            WriteChartSettings("CellDataView.Background", CStr(.OLAPExport.Options.CellDataView.Background.ToArgb))
720:            WriteChartSettings("CellDataView.BorderColor", CStr(.OLAPExport.Options.CellDataView.BorderColor.ToArgb))
730:            WriteChartSettings("CellDataView.Font", FontToString(.OLAPExport.Options.CellDataView.Font))
740:            WriteChartSettings("CellDataView.ForeColor", CStr(.OLAPExport.Options.CellDataView.ForeColor.ToArgb))
            '--4
750:            WriteChartSettings("CellGroupView.AlignLine", CStr(CInt(.OLAPExport.Options.CellGroupView.AlignLine)))
760:            WriteChartSettings("CellGroupView.AlignText", CStr(CInt(.OLAPExport.Options.CellGroupView.AlignText)))
770:            WriteChartSettings("CellGroupView.Background", CStr(.OLAPExport.Options.CellGroupView.Background.ToArgb))
780:            WriteChartSettings("CellGroupView.BorderColor", CStr(.OLAPExport.Options.CellGroupView.BorderColor.ToArgb))
790:            WriteChartSettings("CellGroupView.Font", FontToString(.OLAPExport.Options.CellGroupView.Font))
800:            WriteChartSettings("CellGroupView.ForeColor", CStr(.OLAPExport.Options.CellGroupView.ForeColor.ToArgb))
            '--5
810:            WriteChartSettings("CellMemberTotalView.AlignLine", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.AlignLine)))
820:            WriteChartSettings("CellMemberTotalView.AlignText", CStr(CInt(.OLAPExport.Options.CellMemberTotalView.AlignText)))
830:            WriteChartSettings("CellMemberTotalView.Background", CStr(.OLAPExport.Options.CellMemberTotalView.Background.ToArgb))
840:            WriteChartSettings("CellMemberTotalView.BorderColor", CStr(.OLAPExport.Options.CellMemberTotalView.BorderColor.ToArgb))
850:            WriteChartSettings("CellMemberTotalView.Font", FontToString(.OLAPExport.Options.CellMemberTotalView.Font))
860:            WriteChartSettings("CellMemberTotalView.ForeColor", CStr(.OLAPExport.Options.CellMemberTotalView.ForeColor.ToArgb))
            '--6
870:            WriteChartSettings("CellMemberView.AlignLine", CStr(CInt(.OLAPExport.Options.CellMemberView.AlignLine)))
880:            WriteChartSettings("CellMemberView.AlignText", CStr(CInt(.OLAPExport.Options.CellMemberView.AlignText)))
890:            WriteChartSettings("CellMemberView.Background", CStr(.OLAPExport.Options.CellMemberView.Background.ToArgb))
900:            WriteChartSettings("CellMemberView.BorderColor", CStr(.OLAPExport.Options.CellMemberView.BorderColor.ToArgb))
910:            WriteChartSettings("CellMemberView.Font", FontToString(.OLAPExport.Options.CellMemberView.Font))
920:            WriteChartSettings("CellMemberView.ForeColor", CStr(.OLAPExport.Options.CellMemberView.ForeColor.ToArgb))
930:        End With

        ' Any error raised by a skipped statement above is still held in Err at this point,
        ' because Resume Next only moved past it. Clearing Err here means that no error from a
        ' single failed setting stays recorded once the save has finished.
        Err.Clear()
    End Sub

End Class
