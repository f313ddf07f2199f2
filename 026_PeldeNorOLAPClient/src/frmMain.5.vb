' Restores the Excel-export formatting of the OLAP grid and chart from stored settings, routes
' toolbar, menu and help clicks to the form's helper routines, and releases designer components on
' disposal. ReadSettingsFromRegistry first checks for the settings key under the current user hive
' and, if it is missing, calls SaveSettingsToRegistry before reading anything. It then fills
' TolapGrid1's export options through ReadGridSettings and TolapChart1's through
' ReadChartSettings. Both use the same key names, so grid and chart formatting are read separately
' under identical names. The click handlers add no logic of their own; each passes control, and
' sometimes a path, to one routine.
Imports System.Data.SqlClient
Imports System
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports System.Xml.XPath
Imports PeldeNor.OLAP.Helper
Imports RadarSoft.WinForms.GridChart
Imports RadarSoft.WinForms.Grid
Imports RadarSoft.WinForms

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Custom Methods"

    ''' <summary>
    ''' Copies every stored export setting onto the grid's and chart's OLAPExport objects,
    ''' converting each raw value with CInt, CStr, CBool, Color.FromArgb or GetFontFromString to the
    ''' type the option expects.
    ''' </summary>
    Private Sub ReadSettingsFromRegistry()

        ' With Resume Next, any failing read or conversion skips only that one assignment, and
        ' execution carries on with the next line. A single missing or malformed value therefore
        ' leaves that option at whatever it held before, while the rest still load.
        On Error Resume Next

        ' When the key does not exist, SaveSettingsToRegistry runs before any read. The reads
        ' below run whether or not that call succeeded, because errors are resumed.
        If Not mRegFunctions.KeyExists(RegistryHive.CurrentUser, "Software\PeldeNor\OSO\GridSettings") Then
            SaveSettingsToRegistry()
        End If

        ' The grid block sets the general export options first, then five groups of view
        ' formatting, each built from the same six properties.
        With TolapGrid1
            'OLAP Export to Excel settings
            .OLAPExport.Skin = CInt(ReadGridSettings("Skin"))

            ' Author and Title go through CStr, so a numeric stored value still becomes text.
            .OLAPExport.Options.Author = CStr(ReadGridSettings("Author"))
            .OLAPExport.Options.Title = CStr(ReadGridSettings("Title"))

            ' Orientation and page-break mode are stored as integers and assigned as read. A value
            ' that the option rejects is skipped under Resume Next.
            .OLAPExport.Options.PageOrientation = CInt(ReadGridSettings("PageOrientation"))
            .OLAPExport.Options.PageBreakeMode = CInt(ReadGridSettings("PageBreakeMode"))

            ' CBool turns 0 into False and any other number into True, and it also accepts the
            ' strings "True" and "False".
            .OLAPExport.Options.PrintColCaptions = CBool(ReadGridSettings("PrintColCaptions"))
            .OLAPExport.Options.PrintRowCaptions = CBool(ReadGridSettings("PrintRowCaptions"))

            ' Unit is read as an integer, like Skin and the page options above.
            .OLAPExport.Options.Unit = CInt(ReadGridSettings("Unit"))


            'Change Page
            'Cell Caption View
            .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadGridSettings("CellCaptionView.AlignLine"))
            ' Each colour is stored as one packed 32-bit ARGB integer that Color.FromArgb unpacks.
            ' For example, -16776961 (hex FF0000FF) gives alpha 255, red 0, green 0, blue 255:
            ' opaque blue.
            .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadGridSettings("CellCaptionView.AlignText"))
            .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(ReadGridSettings("CellCaptionView.Background"))
            .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(ReadGridSettings("CellCaptionView.BorderColor"))
            ' Fonts are kept as strings and rebuilt by GetFontFromString. If that conversion
            ' fails, the view keeps its current font.
            .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadGridSettings("CellCaptionView.font")))
            .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(ReadGridSettings("CellCaptionView.ForeColor"))

            'Cell Data Total View
            .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadGridSettings("CellDataTotalView.AlignLine"))
            ' The data-total view repeats the caption pattern: two integer alignments, two
            ' colours, a font and a fore colour.
            .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadGridSettings("CellDataTotalView.AlignText"))
            .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(ReadGridSettings("CellDataTotalView.Background"))
            .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(ReadGridSettings("CellDataTotalView.BorderColor"))
            .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataTotalView.Font")))
            .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(ReadGridSettings("CellDataTotalView.ForeColor"))


            'Cell Data View
            .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadGridSettings("CellDataView.AlignLine"))
            ' Plain data cells use the same six properties under the "CellDataView." key prefix.
            .OLAPExport.Options.CellDataView.AlignText = CInt(ReadGridSettings("CellDataView.AlignText"))
            .OLAPExport.Options.CellDataView.Background = Color.FromArgb(ReadGridSettings("CellDataView.Background"))
            .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(ReadGridSettings("CellDataView.BorderColor"))
            .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadGridSettings("CellDataView.Font")))
            .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(ReadGridSettings("CellDataView.ForeColor"))

            'Cell Group View
            .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadGridSettings("CellGroupView.AlignLine"))
            ' Group cells follow the same six-property pattern under "CellGroupView.".
            .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadGridSettings("CellGroupView.AlignText"))
            .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(ReadGridSettings("CellGroupView.Background"))
            .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(ReadGridSettings("CellGroupView.BorderColor"))
            .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadGridSettings("CellGroupView.Font")))
            .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(ReadGridSettings("CellGroupView.ForeColor"))

            'Cell Member Total View
            .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadGridSettings("CellMemberTotalView.AlignLine"))
            ' Member-total cells follow the same pattern under "CellMemberTotalView.".
            .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadGridSettings("CellMemberTotalView.AlignText"))
            .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(ReadGridSettings("CellMemberTotalView.Background"))
            .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(ReadGridSettings("CellMemberTotalView.BorderColor"))
            .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberTotalView.Font")))
            .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(ReadGridSettings("CellMemberTotalView.ForeColor"))


            'Cell Member View
            .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadGridSettings("CellMemberView.AlignLine"))
            ' Member cells are the last group set for the grid.
            .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadGridSettings("CellMemberView.AlignText"))
            .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(ReadGridSettings("CellMemberView.Background"))
            .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(ReadGridSettings("CellMemberView.BorderColor"))
            .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadGridSettings("CellMemberView.Font")))
            .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(ReadGridSettings("CellMemberView.ForeColor"))
        End With

        ' The chart block mirrors the grid block line for line but reads through
        ' ReadChartSettings. The chart's export formatting can therefore differ from the grid's
        ' even though the key names are the same.
        With TolapChart1
            'Chart
            .OLAPExport.Skin = CInt(ReadChartSettings("Skin"))

            ' As for the grid, Author and Title are forced to strings.
            .OLAPExport.Options.Author = CStr(ReadChartSettings("Author"))
            .OLAPExport.Options.Title = CStr(ReadChartSettings("Title"))

            .OLAPExport.Options.PageOrientation = CInt(ReadChartSettings("PageOrientation"))
            .OLAPExport.Options.PageBreakeMode = CInt(ReadChartSettings("PageBreakeMode"))

            ' The same CBool rule applies: 0 is False, anything else is True.
            .OLAPExport.Options.PrintColCaptions = CBool(ReadChartSettings("PrintColCaptions"))
            .OLAPExport.Options.PrintRowCaptions = CBool(ReadChartSettings("PrintRowCaptions"))

            .OLAPExport.Options.Unit = CInt(ReadChartSettings("Unit"))


            'Change Page
            'Cell Caption View
            .OLAPExport.Options.CellCaptionView.AlignLine = CInt(ReadChartSettings("CellCaptionView.AlignLine"))
            ' The chart's caption view uses the same ARGB-integer colour encoding and
            ' string-encoded fonts as the grid's.
            .OLAPExport.Options.CellCaptionView.AlignText = CInt(ReadChartSettings("CellCaptionView.AlignText"))
            .OLAPExport.Options.CellCaptionView.Background = Color.FromArgb(ReadChartSettings("CellCaptionView.Background"))
            .OLAPExport.Options.CellCaptionView.BorderColor = Color.FromArgb(ReadChartSettings("CellCaptionView.BorderColor"))
            .OLAPExport.Options.CellCaptionView.Font = GetFontFromString(CStr(ReadChartSettings("CellCaptionView.font")))
            .OLAPExport.Options.CellCaptionView.ForeColor = Color.FromArgb(ReadChartSettings("CellCaptionView.ForeColor"))

            'Cell Data Total View
            .OLAPExport.Options.CellDataTotalView.AlignLine = CInt(ReadChartSettings("CellDataTotalView.AlignLine"))
            ' The data-total view for the chart is filled exactly like the grid's.
            .OLAPExport.Options.CellDataTotalView.AlignText = CInt(ReadChartSettings("CellDataTotalView.AlignText"))
            .OLAPExport.Options.CellDataTotalView.Background = Color.FromArgb(ReadChartSettings("CellDataTotalView.Background"))
            .OLAPExport.Options.CellDataTotalView.BorderColor = Color.FromArgb(ReadChartSettings("CellDataTotalView.BorderColor"))
            .OLAPExport.Options.CellDataTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataTotalView.Font")))
            .OLAPExport.Options.CellDataTotalView.ForeColor = Color.FromArgb(ReadChartSettings("CellDataTotalView.ForeColor"))


            'Cell Data View
            .OLAPExport.Options.CellDataView.AlignLine = CInt(ReadChartSettings("CellDataView.AlignLine"))
            ' The data view for the chart is filled exactly like the grid's.
            .OLAPExport.Options.CellDataView.AlignText = CInt(ReadChartSettings("CellDataView.AlignText"))
            .OLAPExport.Options.CellDataView.Background = Color.FromArgb(ReadChartSettings("CellDataView.Background"))
            .OLAPExport.Options.CellDataView.BorderColor = Color.FromArgb(ReadChartSettings("CellDataView.BorderColor"))
            .OLAPExport.Options.CellDataView.Font = GetFontFromString(CStr(ReadChartSettings("CellDataView.Font")))
            .OLAPExport.Options.CellDataView.ForeColor = Color.FromArgb(ReadChartSettings("CellDataView.ForeColor"))

            'Cell Group View
            .OLAPExport.Options.CellGroupView.AlignLine = CInt(ReadChartSettings("CellGroupView.AlignLine"))
            ' The group view for the chart is filled exactly like the grid's.
            .OLAPExport.Options.CellGroupView.AlignText = CInt(ReadChartSettings("CellGroupView.AlignText"))
            .OLAPExport.Options.CellGroupView.Background = Color.FromArgb(ReadChartSettings("CellGroupView.Background"))
            .OLAPExport.Options.CellGroupView.BorderColor = Color.FromArgb(ReadChartSettings("CellGroupView.BorderColor"))
            .OLAPExport.Options.CellGroupView.Font = GetFontFromString(CStr(ReadChartSettings("CellGroupView.Font")))
            .OLAPExport.Options.CellGroupView.ForeColor = Color.FromArgb(ReadChartSettings("CellGroupView.ForeColor"))

            'Cell Member Total View
            .OLAPExport.Options.CellMemberTotalView.AlignLine = CInt(ReadChartSettings("CellMemberTotalView.AlignLine"))
            ' The member-total view for the chart is filled exactly like the grid's.
            .OLAPExport.Options.CellMemberTotalView.AlignText = CInt(ReadChartSettings("CellMemberTotalView.AlignText"))
            .OLAPExport.Options.CellMemberTotalView.Background = Color.FromArgb(ReadChartSettings("CellMemberTotalView.Background"))
            .OLAPExport.Options.CellMemberTotalView.BorderColor = Color.FromArgb(ReadChartSettings("CellMemberTotalView.BorderColor"))
            .OLAPExport.Options.CellMemberTotalView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberTotalView.Font")))
            .OLAPExport.Options.CellMemberTotalView.ForeColor = Color.FromArgb(ReadChartSettings("CellMemberTotalView.ForeColor"))


            'Cell Member View
            .OLAPExport.Options.CellMemberView.AlignLine = CInt(ReadChartSettings("CellMemberView.AlignLine"))
            ' The member view is the final group; after it the procedure only clears the error
            ' state.
            .OLAPExport.Options.CellMemberView.AlignText = CInt(ReadChartSettings("CellMemberView.AlignText"))
            .OLAPExport.Options.CellMemberView.Background = Color.FromArgb(ReadChartSettings("CellMemberView.Background"))
            .OLAPExport.Options.CellMemberView.BorderColor = Color.FromArgb(ReadChartSettings("CellMemberView.BorderColor"))
            .OLAPExport.Options.CellMemberView.Font = GetFontFromString(CStr(ReadChartSettings("CellMemberView.Font")))
            .OLAPExport.Options.CellMemberView.ForeColor = Color.FromArgb(ReadChartSettings("CellMemberView.ForeColor"))
        End With

        ' Clears any error left by the suppressed statements above, so Err is empty when the
        ' procedure returns.
        Err.Clear()
    End Sub

#End Region


#Region "Form Events"


    Private Sub tsOpenSchema_Click(sender As Object, e As EventArgs) Handles tsOpenSchema.Click

        ' The toolbar open button passes an empty path to ShowOpenOfflineCubeFile.
        ShowOpenOfflineCubeFile("")

    End Sub

    Private Sub tsOpenView_Click(sender As Object, e As EventArgs) Handles tsOpenView.Click

        ' Opening a saved view takes no argument here; file selection is left to
        ' ShowOpenReportViewFromFile.
        ShowOpenReportViewFromFile()

    End Sub

    Private Sub tsSaveView_Click(sender As Object, e As EventArgs) Handles tsSaveView.Click

        ' The toolbar save button passes an empty path. SaveOLAPViewToolStripMenuItem below passes
        ' the current view path instead.
        SaveOLAPViewFile("")

    End Sub

    Private Sub tsResetChartGrid_Click(sender As Object, e As EventArgs) Handles tsResetChartGrid.Click

        ' Resetting the grid and chart is delegated entirely to EmptyGridChartReset.
        EmptyGridChartReset()

    End Sub

    Private Sub tsSyncChartGrid_Click(sender As Object, e As EventArgs) Handles tsSyncChartGrid.Click

        ' Syncing the chart with the grid is delegated entirely to SynchronizeView.
        SynchronizeView()

    End Sub


    Private Sub SaveOLAPViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveOLAPViewToolStripMenuItem.Click

        ' Passes strCurrentActiveViewPath, the path the form holds for the active view, so this
        ' menu item targets that path rather than the empty one used by the toolbar button.
        SaveOLAPViewFile(strCurrentActiveViewPath)

    End Sub

#End Region


    Private Sub HelpTopicsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpTopicsToolStripMenuItem.Click

        ' Help display is delegated to the shared common-functions module.
        mCommonFunctions.SHowHelp()

    End Sub

    Private Sub VisitProductPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisitProductPageToolStripMenuItem.Click

        ' The product page address comes from mURL, not from this form.
        mURL.ProductUrl()

    End Sub

    Private Sub KnowledgebaseSiteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KnowledgebaseSiteToolStripMenuItem.Click

        Dim strFile As String = "https://www.peldenor.example/kb/"
        ' The knowledge-base address is handed to ExecuteShell rather than opened inside the
        ' application.
        mFileHandling.ExecuteShell(strFile)

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim frm As New frmAbout()
        ' The About form is shown modally through ShowFormModal, so this handler waits until it
        ' closes.
        mOutlookCode.ShowFormModal(frm)
        ' Setting frm to Nothing only clears the local reference; it does not call Dispose on the
        ' form.
        frm = Nothing

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally ensures MyBase.Dispose runs even if disposing the component container
        ' throws.
        Try
            ' Managed components are released only when disposing is True, meaning the call came
            ' through Dispose rather than a finalizer. The components field is also checked
            ' because it can be Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form cleanup always runs last, after this form's own components have been
            ' handled.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
