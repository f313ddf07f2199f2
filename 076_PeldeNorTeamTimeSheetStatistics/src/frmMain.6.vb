' Restores the export and print settings of the pivot grid and pivot chart from the current user's
' registry, and lays out simple two-dimension, one-measure reports on either control.
' ReadSettingsFromRegistry first makes sure the settings key exists, then pulls each option by key
' name through ReadGridSettings or ReadChartSettings. The grid and chart fill the same set of
' options from parallel key names. The two report routines share one shape: clear the control with
' ResetGrid or ResetChart, batch the pivot changes between BeginUpdate and EndUpdate, place the
' row dimension, then the column dimension, then the measure. A menu handler hands off to the
' predefined views routine.
Imports System.Data.SqlClient
Imports RadarSoft
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms
Imports RadarSoft.WinForms.Desktop
Imports RadarSoft.Common
Imports RadarSoft.WinForms.GridChart
Imports Microsoft.Win32

Imports PeldeNor.TeamTimeSheetCommon


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies saved values into the OLAPExport options of TolapGrid1 and then TolapChart1,
    ''' converting each stored value with CInt, CStr or CBool. Colours are stored as one ARGB
    ''' integer and rebuilt with Color.FromArgb; for example a stored -1 (0xFFFFFFFF) gives opaque
    ''' white. Fonts are stored as strings and rebuilt by GetFontFromString. Because of On Error
    ''' Resume Next, a missing key or a failed conversion skips only that one assignment, and the
    ''' property keeps whatever value it already had. The key check runs first so that, on a first
    ''' run, SaveSettingsToRegistry writes the values the reads below then pick up. Err.Clear at the
    ''' end stops an error from a skipped read from staying in Err after the routine returns.
    ''' </summary>
    Private Sub ReadSettingsFromRegistry()

10:     On Error Resume Next

        'if no settings then save settings with default values
20:     If mRegistry.KeyExists(RegistryHive.CurrentUser, "Software\PeldeNor\TTO\GridSettings") = False Then
30:         SaveSettingsToRegistry()
40:     End If


50:     With TolapGrid1

            'read grid settings
60:         .OLAPExport.Skin = CInt(ReadGridSettings("Skin"))
70:         .OLAPExport.Options.Author = CStr(ReadGridSettings("Author"))
80:         .OLAPExport.Options.Title = CStr(ReadGridSettings("Title"))
90:         .OLAPExport.Options.PageOrientation = CInt(ReadGridSettings("PageOrientation"))
100:        .OLAPExport.Options.PageBreakeMode = CInt(ReadGridSettings("PageBreakeMode"))
110:        .OLAPExport.Options.PrintColCaptions = CBool(ReadGridSettings("PrintColCaptions"))
120:        .OLAPExport.Options.PrintRowCaptions = CBool(ReadGridSettings("PrintRowCaptions"))
130:        .OLAPExport.Options.Unit = CInt(ReadGridSettings("Unit"))

140:        .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadGridSettings("CellCaptionView.AlignLine"))
150:        .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadGridSettings("CellCaptionView.AlignText"))
160:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.Background")))
170:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.BorderColor")))
180:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadGridSettings("CellCaptionView.font")))
190:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellCaptionView.ForeColor")))
200:        .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadGridSettings("CellDataTotalView.AlignLine"))
210:        .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadGridSettings("CellDataTotalView.AlignText"))
220:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.Background")))
230:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.BorderColor")))
240:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataTotalView.Font")))
250:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataTotalView.ForeColor")))
260:        .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadGridSettings("CellDataView.AlignLine"))
270:        .OLAPExport.Options.CellDataView.AlignText = CInt(ReadGridSettings("CellDataView.AlignText"))
280:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadGridSettings("CellDataView.Background")))
290:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.BorderColor")))
300:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataView.Font")))
310:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellDataView.ForeColor")))
320:        .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadGridSettings("CellGroupView.AlignLine"))
330:        .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadGridSettings("CellGroupView.AlignText"))
340:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.Background")))
350:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.BorderColor")))
360:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadGridSettings("CellGroupView.Font")))
370:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellGroupView.ForeColor")))
380:        .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadGridSettings("CellMemberTotalView.AlignLine"))
390:        .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadGridSettings("CellMemberTotalView.AlignText"))
400:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.Background")))
410:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.BorderColor")))
420:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberTotalView.Font")))
430:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberTotalView.ForeColor")))
440:        .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadGridSettings("CellMemberView.AlignLine"))
450:        .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadGridSettings("CellMemberView.AlignText"))
460:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.Background")))
470:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.BorderColor")))
480:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberView.Font")))
490:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadGridSettings("CellMemberView.ForeColor")))
500:    End With

510:    With TolapChart1

            'read chart settings
520:        .OLAPExport.Skin = CInt(ReadChartSettings("Skin"))
530:        .OLAPExport.Options.Author = CStr(ReadChartSettings("Author"))
540:        .OLAPExport.Options.Title = CStr(ReadChartSettings("Title"))
550:        .OLAPExport.Options.PageOrientation = CInt(ReadChartSettings("PageOrientation"))
560:        .OLAPExport.Options.PageBreakeMode = CInt(ReadChartSettings("PageBreakeMode"))
570:        .OLAPExport.Options.PrintColCaptions = CBool(ReadChartSettings("PrintColCaptions"))
580:        .OLAPExport.Options.PrintRowCaptions = CBool(ReadChartSettings("PrintRowCaptions"))
590:        .OLAPExport.Options.Unit = CInt(ReadChartSettings("Unit"))
600:        .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadChartSettings("CellCaptionView.AlignLine"))
610:        .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadChartSettings("CellCaptionView.AlignText"))
620:        .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.Background")))
630:        .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.BorderColor")))
640:        .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadChartSettings("CellCaptionView.font")))
650:        .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellCaptionView.ForeColor")))
660:        .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadChartSettings("CellDataTotalView.AlignLine"))
670:        .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadChartSettings("CellDataTotalView.AlignText"))
680:        .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.Background")))
690:        .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.BorderColor")))
700:        .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataTotalView.Font")))
710:        .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataTotalView.ForeColor")))
720:        .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadChartSettings("CellDataView.AlignLine"))
730:        .OLAPExport.Options.CellDataView.AlignText = CInt(ReadChartSettings("CellDataView.AlignText"))
740:        .OLAPExport.Options.CellDataView.Background = Color.FromArgb(CInt(ReadChartSettings("CellDataView.Background")))
750:        .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.BorderColor")))
760:        .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataView.Font")))
770:        .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellDataView.ForeColor")))
780:        .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadChartSettings("CellGroupView.AlignLine"))
790:        .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadChartSettings("CellGroupView.AlignText"))
800:        .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.Background")))
810:        .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.BorderColor")))
820:        .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadChartSettings("CellGroupView.Font")))
830:        .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellGroupView.ForeColor")))
840:        .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadChartSettings("CellMemberTotalView.AlignLine"))
850:        .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadChartSettings("CellMemberTotalView.AlignText"))
860:        .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.Background")))
870:        .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.BorderColor")))
880:        .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberTotalView.Font")))
890:        .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberTotalView.ForeColor")))
900:        .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadChartSettings("CellMemberView.AlignLine"))
910:        .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadChartSettings("CellMemberView.AlignText"))
920:        .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.Background")))
930:        .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.BorderColor")))
940:        .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberView.Font")))
950:        .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(CInt(ReadChartSettings("CellMemberView.ForeColor")))
960:    End With

970:    Err.Clear()

    End Sub

    ''' <summary>
    ''' Builds a grid report with one row hierarchy, one column hierarchy and one visible measure,
    ''' each looked up by display name. ResetGrid runs before On Error GoTo is set, so an error
    ''' raised inside it is not routed to L0 here. The row dimension is pivoted before the column
    ''' dimension, and PivotingLast adds each one at the end of its layout area. A display name that
    ''' matches nothing returns Nothing, and that step is skipped without raising an error, so the
    ''' report can end up with fewer axes than asked for. The measure is only made visible here and
    ''' is not pivoted into an area. All changes sit between BeginUpdate and EndUpdate so the grid
    ''' applies them as one batch.
    ''' </summary>
    Public Sub ShowReportGrid2Dimensions1Measure(ByVal ColDimension As String, ByVal RowDimension As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)

10:     ResetGrid()

20:     On Error GoTo L0

30:     Me.TolapGrid1.BeginUpdate()


40:     Dim hDimension As RadarSoft.WinForms.THierarchy = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(RowDimension)
50:     If hDimension IsNot Nothing Then
60:         Me.TolapGrid1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laRow)
70:     End If


80:     hDimension = Me.TolapGrid1.Dimensions.FindHierarchyByDisplayName(ColDimension)
90:     If hDimension IsNot Nothing Then
100:        Me.TolapGrid1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laColumn)
110:    End If

120:    Dim sm As RadarSoft.WinForms.TMeasure = Me.TolapGrid1.Measures.FindByDisplayName(sMeasure)
130:    If sm IsNot Nothing Then
140:        sm.Visible = True
150:    End If

160:    Me.TolapGrid1.EndUpdate()
170:    Exit Sub

' Error exit for the grid report. Erl gives the last numbered line reached before the failure; for
' example 60 if pivoting the row hierarchy failed. Erl, the Err object and a routine label are
' passed to subGlobalErrorHandler.
L0:
180:    subGlobalErrorHandler(Err, Erl, "fMain.ShowReportGrid2Dimensions1Measure", "")
    End Sub

    ''' <summary>
    ''' Chart counterpart of the grid report, following the same reset, lookup and pivot order on
    ''' TolapChart1. Unlike the grid version, it also pivots the measure explicitly, and blnRow
    ''' chooses the area. With the default False the measure goes to the column area next to
    ''' colDimension. With True it goes to the row area after rowDimension, which PivotingLast
    ''' already placed there. The measure is only pivoted and shown when FindByDisplayName finds it.
    ''' Otherwise the chart keeps just whichever dimensions were found.
    ''' </summary>
    Public Sub ShowReportChart2Dimensions1Measure(ByVal colDimension As String, ByVal rowDimension As String, ByVal sMeasure As String, Optional ByVal blnRow As Boolean = False)

10:     ResetChart()

20:     On Error GoTo L0

30:     Me.TolapChart1.BeginUpdate()


40:     Dim hDimension As RadarSoft.WinForms.THierarchy = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(rowDimension)

50:     If hDimension IsNot Nothing Then
60:         Me.TolapChart1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laRow)
70:     End If


80:     hDimension = Me.TolapChart1.Dimensions.FindHierarchyByDisplayName(colDimension)
90:     If hDimension IsNot Nothing Then
100:        Me.TolapChart1.PivotingLast(hDimension, RadarSoft.Common.TLayoutArea.laColumn)
110:    End If

120:    Dim sm As RadarSoft.WinForms.TMeasure = Me.TolapChart1.Measures.FindByDisplayName(sMeasure)

130:    If sm IsNot Nothing Then

140:        If blnRow = True Then
150:            Me.TolapChart1.Pivoting(sm, RadarSoft.Common.TLayoutArea.laRow)
160:        Else
170:            Me.TolapChart1.Pivoting(sm, RadarSoft.Common.TLayoutArea.laColumn)
180:        End If

190:        sm.Visible = True
200:    End If

210:    Me.TolapChart1.EndUpdate()
220:    Exit Sub

' Error exit for the chart report. Like the grid version, it reports the failing numbered line
' (Erl) and a routine label to subGlobalErrorHandler.
L0:
230:    subGlobalErrorHandler(Err, Erl(), "frmMain.ShowReportChart2Dimensions1Measure", "")
    End Sub


    ''' <summary>
    ''' Click handler for the predefined views menu item. It does no work of its own.
    ''' </summary>
    Private Sub PredefinedViewsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PredefinedViewsToolStripMenuItem.Click

        ' All of the menu item's behaviour lives in OpenPredefinedViews, so changes to what the
        ' item does belong there.
        OpenPredefinedViews()
    End Sub


End Class
