Imports System.IO
Imports System.Reflection
Imports PeldeNor.TeamIssueTrackerOLAPManager
Imports Viewer = PeldeNor.TeamIssueTrackerOLAPStatistics

''' <summary>
''' The viewer's (080) menu and tool bar jobs over the cube database the manager (051) builds from
''' the ticket list, the viewer loading it as its Load does with the manager's command line; each
''' item is clicked and its file, name or view dialog answered as a person does.
''' </summary>
Public Class ViewerJobs

    Private ReadOnly m_Folder As String = Path.Combine(Path.GetTempPath(), "tit-viewer-" & Guid.NewGuid.ToString("N"))

    ''' <summary>The manager's export of the list (cmdOK's step before it starts the viewer), then the viewer over it.</summary>
    Private Function OpenViewer(site As TestSite) As Viewer.frmMain
        Directory.CreateDirectory(m_Folder)
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromLocalCache()
        Dim objList As cConfiguredList = objTeamSettings.objConfiguredListsMail.DicList.Item(site.ListKey)
        Using frm As New frmOLAPManager
            frm.Show()
            GetType(frmOLAPManager).GetMethod("GetDataToDB", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {objList, True, False})
        End Using
        Dim v As New Viewer.frmMain With {.intOutlookVersion = 16}
        v.Show()
        v.subLoadDB(mDBCode.strFullAccessFilePathOLAP)
        Return v
    End Function

    ''' <summary>Clicks a menu item or tool bar button of the viewer, by its name.</summary>
    Private Shared Sub Click(v As Viewer.frmMain, strItem As String)
        CType(GetType(Viewer.frmMain).GetField("_" & strItem, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function GridRows(v As Viewer.frmMain) As List(Of String)
        Return v.TolapGrid1.DataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))).ToList()
    End Function

    ''' <summary>Tickets per subject on the grid.</summary>
    Private Shared Sub ShowTicketsPerSubject(v As Viewer.frmMain)
        Dim colHierarchy As New Viewer.cViewFields, colMeasure As New Viewer.cViewFields
        colHierarchy.dicList.Add(New Viewer.cViewField With {.DisplayName = "Subject"}, "Subject")
        colMeasure.dicList.Add(New Viewer.cViewField With {.DisplayName = "Tickets"}, "Tickets")
        v.ShowReportGridDynamic(colHierarchy, colMeasure, False)
    End Sub

    Private Shared ReadOnly TicketsPerSubject As String() = {"New laptop for Ann|1", "Printer jams on floor 2|1", "Grand Total|2"}

    <Fact>
    Public Sub OfflineCube_WrittenCompressedAndUncompressed_IsLoadedBack()
        Using site As New TestSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim strCompressed = Path.Combine(m_Folder, "tickets.offlinecube"), strPlain = Path.Combine(m_Folder, "tickets plain.offlinecube")
            dlg.Files.Enqueue(strCompressed) : Click(v, "GenerateOfflineCubeToolStripMenuItem")
            dlg.Files.Enqueue(strPlain) : Click(v, "SaveCubeUncompressedToolStripMenuItem")
            Assert.Equal({&H1F, &H8B}, File.ReadAllBytes(strCompressed).Take(2).Select(Function(b) CInt(b)))
            Assert.Contains("<OLAPCube>", File.ReadAllText(strPlain))

            Click(v, "CloseCubeToolStripMenuItem")
            Assert.Null(v.TolapCube1.Table)
            dlg.Files.Enqueue(strCompressed) : Click(v, "LoadOfflineCubeToolStripMenuItem")
            ShowTicketsPerSubject(v)
            Assert.Equal(TicketsPerSubject, GridRows(v))

            Dim tblCompressed As DataTable = v.TolapCube1.Table
            dlg.Files.Enqueue(strPlain) : Click(v, "tsOpenSchema")
            Assert.NotSame(tblCompressed, v.TolapCube1.Table)
            ShowTicketsPerSubject(v)
            Assert.Equal(TicketsPerSubject, GridRows(v))
            Assert.Empty(dlg.Seen)
        End Using
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub ReportView_SavedToAFile_IsLoadedBackAfterTheReset()
        Using site As New TestSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim strView = Path.Combine(m_Folder, "subjects.olapreport")
            ShowTicketsPerSubject(v)
            dlg.Files.Enqueue(strView) : Click(v, "SaveOLAPViewAsToolStripMenuItem")
            Assert.Contains("<DIMENSION>Subject;0;0;0</DIMENSION>", File.ReadAllText(strView))

            Click(v, "tsResetChartGrid")
            Assert.Empty(GridRows(v))
            dlg.Files.Enqueue(strView) : Click(v, "LoadReportViewFromFileToolStripMenuItem")
            Assert.Equal(TicketsPerSubject, GridRows(v))
            Assert.Empty(dlg.Seen)
        End Using
        Directory.Delete(m_Folder, True)
    End Sub

    <Fact>
    Public Sub NamedView_SavedInTheViewsFolder_IsOpenedAfterEmptying()
        Using site As New TestSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim strName = "Subjects " & Guid.NewGuid.ToString("N").Substring(0, 6)
            Dim strFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Team Issue Tracker Statistics Views", strName & ".olapreport")
            ShowTicketsPerSubject(v)
            dlg.Names.Enqueue(strName) : Click(v, "tsSaveView")
            Assert.True(File.Exists(strFile), String.Join(vbLf, dlg.Seen))

            Click(v, "EmptyChartGridToolStripMenuItem")
            Assert.Empty(GridRows(v))
            dlg.Views.Enqueue(strName) : Click(v, "tsOpenView")
            Assert.Equal(TicketsPerSubject, GridRows(v))
            File.Delete(strFile)
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub Synchronize_ChartToGridAndGridToChart()
        Using site As New TestSite, dlg As New ViewerDialogs, v = OpenViewer(site)
            Dim tabs = CType(GetType(Viewer.frmMain).GetField("_tcOLAP", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(v), TabControl)
            Dim colHierarchy As New Viewer.cViewFields, colMeasure As New Viewer.cViewFields
            colHierarchy.dicList.Add(New Viewer.cViewField With {.DisplayName = "Subject"}, "Subject")
            colMeasure.dicList.Add(New Viewer.cViewField With {.DisplayName = "Tickets"}, "Tickets")
            tabs.SelectedIndex = 1
            v.ShowReportChartDynamic(colHierarchy, colMeasure, False) ' tickets per subject on the chart
            Assert.Empty(GridRows(v))
            Click(v, "tsSyncChartGrid")
            Assert.Equal(0, tabs.SelectedIndex)
            Assert.Equal(TicketsPerSubject, GridRows(v))

            Click(v, "tsResetChartGrid")
            ShowTicketsPerSubject(v)
            Click(v, "SynchronizeChartGridToolStripMenuItem")
            Assert.Equal(1, tabs.SelectedIndex)
            Dim lstCategories As List(Of String) = Nothing
            Dim lstSeries = v.TolapChart1.Series(lstCategories)
            Assert.Equal({"New laptop for Ann", "Printer jams on floor 2"}, lstCategories.Where(Function(c) c <> "Total"))
            Assert.Equal("Tickets", lstSeries.Single().Key)
            Assert.Empty(dlg.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_ClosesTheViewer()
        Using site As New TestSite, v = OpenViewer(site)
            Click(v, "ExitToolStripMenuItem")
            Assert.False(v.Visible)
            Assert.Null(v.TolapCube1.DataSource)
        End Using
    End Sub

End Class
