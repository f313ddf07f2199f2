Imports System.Reflection
Imports PeldeNor.TeamIssueTrackerOLAPManager

''' <summary>
''' The statistics job as the add-in starts it: the OLAP manager (051) builds the cube database
''' from the chosen ticket list and starts the viewer (080), which shows it as an OLAP cube.
''' </summary>
Public Class OLAPJobs

    Private Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    ''' <summary>The viewer processes running now (the manager starts it through mono).</summary>
    Private Shared Function ViewerProcesses() As List(Of Integer)
        Dim lst As New List(Of Integer)
        For Each p As Process In Process.GetProcesses()
            Try
                If IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("PeldeNor.TeamIssueTrackerOLAPStatistics.exe") Then lst.Add(p.Id)
            Catch
            End Try
        Next
        Return lst
    End Function

    <Fact>
    Public Sub TheCubeDatabaseIsBuiltFromTheChosenListAndShownInTheViewer()
        Using site As New TestSite
            objTeamSettings = New cTeamSettings
            objTeamSettings.ReadSettingsFromLocalCache()
            blnValidSession = False
            Dim lstBefore As List(Of Integer) = ViewerProcesses()

            Dim frm As New frmOLAPManager
            frm.Show()
            Dim clb As CheckedListBox = Ctl(Of CheckedListBox)(frm, "cmbSharePointLists")
            Assert.Equal(1, clb.Items.Count)
            clb.SetItemChecked(0, True)
            Ctl(Of Button)(frm, "cmdOK").PerformClick()

            ' The viewer the manager started is ended (this test started it).
            For Each intID As Integer In ViewerProcesses().Except(lstBefore)
                Try
                    Process.GetProcessById(intID).Kill()
                Catch
                End Try
            Next
            Assert.True(IO.File.Exists(mDBCode.strFullAccessFilePathOLAP))
            Dim lstSubjects As New List(Of String)
            Using cnn As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & mDBCode.strFullAccessFilePathOLAP)
                cnn.Open()
                Using cmd = cnn.CreateCommand()
                    cmd.CommandText = "SELECT Subject FROM tblTable ORDER BY ID"
                    Using r = cmd.ExecuteReader()
                        While r.Read()
                            lstSubjects.Add(r.GetString(0))
                        End While
                    End Using
                End Using
            End Using
            Assert.Equal({"Printer jams on floor 2", "New laptop for Ann"}, lstSubjects.ToArray())

            Dim viewer As New PeldeNor.TeamIssueTrackerOLAPStatistics.frmMain With {.intOutlookVersion = 16}
            viewer.Show()
            viewer.subLoadDB(mDBCode.strFullAccessFilePathOLAP)
            Assert.True(viewer.TolapCube1.Active)
            Assert.Equal(2, viewer.TolapCube1.Table.Rows.Count)
            viewer.Close()
            IO.File.Delete(mDBCode.strFullAccessFilePathOLAP)
        End Using
    End Sub

End Class
