Imports System.IO
Imports System.Reflection
Imports Viewer = PeldeNor.IssueTrackerOLAPStatistics

''' <summary>
''' The viewer's (046) menu and tool bar jobs over the database the manager (088) exported, as the
''' viewer's Load does with the manager's command line (subLoadDB of the path), each item clicked
''' and its file or view dialog answered as a person does.
''' </summary>
Public Class ViewerJobs

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "tit-viewer-" & Guid.NewGuid.ToString("N"))

    ''' <summary>The viewer over the exported database.</summary>
    Private Function OpenViewer(site As HelpdeskSite) As Viewer.frmMain
        site.Dialogs.Dispose() ' ViewerDialogs answers (and notes) the dialogs from here on
        Directory.CreateDirectory(m_Folder)
        OLAPJobs.ExportTickedList(site)
        Dim v As New Viewer.frmMain
        v.subLoadDB(site.DatabasePath)
        Return v
    End Function

    ''' <summary>Clicks a menu item or tool bar button of the viewer, by its designer name.</summary>
    Private Shared Sub Click(v As Viewer.frmMain, strItem As String)
        CType(GetType(Viewer.frmMain).GetProperty(strItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function GridRows(v As Viewer.frmMain) As List(Of String)
        Dim grid = CType(v.Controls.Find("TolapGrid1", True)(0), RadarSoft.WinForms.Grid.TOLAPGrid)
        Return grid.DataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))).ToList()
    End Function

    <Fact>
    Public Sub OfflineCube_WrittenCompressedAndUncompressed_IsLoadedBack()
        Using site As New HelpdeskSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim strCompressed = Path.Combine(m_Folder, "tickets.offlinecube"), strPlain = Path.Combine(m_Folder, "tickets plain.offlinecube")
            dlg.Files.Enqueue(strCompressed) : Click(v, "GenerateOfflineCubeToolStripMenuItem")
            dlg.Files.Enqueue(strPlain) : Click(v, "SaveCubeUncompressedToolStripMenuItem")
            Assert.Equal({&H1F, &H8B}, File.ReadAllBytes(strCompressed).Take(2).Select(Function(b) CInt(b)))
            Assert.Contains("<OLAPCube>", File.ReadAllText(strPlain))

            Click(v, "CloseCubeToolStripMenuItem")
            Assert.Empty(GridRows(v))
            dlg.Files.Enqueue(strCompressed) : Click(v, "LoadOfflineCubeToolStripMenuItem")
            v.ShowPredefinedView("Cases5") ' Status - Tickets
            Assert.Equal({"Open|3", "Resolved|1", "Grand Total|4"}, GridRows(v))

            Click(v, "CloseCubeToolStripMenuItem")
            dlg.Files.Enqueue(strPlain) : Click(v, "tsOpenSchema")
            v.ShowPredefinedView("Problems3") ' Problems - Tickets
            Assert.Equal({"E-mail|1", "LAN|1", "Printer|2", "Grand Total|4"}, GridRows(v))
            Assert.Empty(dlg.Seen)
        End Using
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub ReportView_SavedToAFile_IsLoadedBackAfterTheReset()
        Using site As New HelpdeskSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim strView = Path.Combine(m_Folder, "bystatus.olapreport")
            v.ShowPredefinedView("Cases5")
            dlg.Files.Enqueue(strView) : Click(v, "SaveOLAPViewAsToolStripMenuItem")
            Assert.True(File.Exists(strView), String.Join(vbLf, dlg.Seen))
            Assert.Contains("Problem Status;0;0;", File.ReadAllText(strView))

            Click(v, "tsResetChartGrid")
            Assert.Empty(GridRows(v))
            dlg.Files.Enqueue(strView) : Click(v, "LoadReportViewFromFileToolStripMenuItem")
            Assert.Equal({"Open|3", "Resolved|1", "Grand Total|4"}, GridRows(v))
            Assert.Empty(dlg.Seen)
        End Using
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub PredefinedViews_FromTheMenuAndTheToolBar_ShowTheChosenView()
        Using site As New HelpdeskSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            dlg.Views.Enqueue("Problems3") : Click(v, "PredefinedViewsToolStripMenuItem") ' Problems - Tickets
            Assert.Equal({"E-mail|1", "LAN|1", "Printer|2", "Grand Total|4"}, GridRows(v))
            dlg.Views.Enqueue("Cases6") : Click(v, "tsPredefinedViews") ' Status - Time Spent
            Assert.Equal({"Open|3.5", "Resolved|1.5", "Grand Total|5"}, GridRows(v))
            ' the calculated measure stands once, and not again as a custom field of tblTable
            Dim grid = CType(v.Controls.Find("TolapGrid1", True)(0), RadarSoft.WinForms.Grid.TOLAPGrid)
            Assert.Equal({1, 0}, {grid.Measures.Where(Function(m) m.DisplayName = "Average Time Spent").Count(), grid.Dimensions.Where(Function(d) d.DisplayName = "Custom Fields").SelectMany(Function(d) d.Hierarchies).Count(Function(h) h.DisplayName = "Average Time Spent")})
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

End Class
