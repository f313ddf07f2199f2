Imports System.IO
Imports PeldeNor.OLAP.Client
Imports PeldeNor.OLAP.Helper
Imports RadarSoft.WinForms.Grid

''' <summary>
''' The viewer over an exported statistics database: a folder's field list in the registry (as the
''' add-in writes it) and its OSO.mdb (as the export writes it), in a temporary home.
''' </summary>
Public Module ViewerSetup
    Public ReadOnly strHome As String = MakeHome()
    Public Const FOLDER_KEY As String = "__personal folders_inbox"

    Private Function MakeHome() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "olap-client-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(strDir)
        Environment.SetEnvironmentVariable("HOME", strDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(strDir, ".config"))
        Return strDir
    End Function

    ''' <summary>Five mails from three senders of two domains over three months.</summary>
    Public Function MakeDatabase() As String
        Dim strDB As String = Path.Combine(strHome, Guid.NewGuid().ToString("N").Substring(0, 8) & ".mdb")
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strDB & ";Version=3")
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "CREATE TABLE tblOLAP ([MailID] INTEGER PRIMARY KEY AUTOINCREMENT, [DomainName] TEXT(255), [SenderName] TEXT(255), [SenderEmailAddress] TEXT(255), [ReceivedTime] DATETIME, [Size] DOUBLE)"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "INSERT INTO tblOLAP (DomainName,SenderName,SenderEmailAddress,ReceivedTime,Size) VALUES (@d,@n,@e,@t,@s)"
                For Each r As Object() In {New Object() {"example.com", "Ann Lee", "ann@example.com", #1/15/2024 9:30:00 AM#, 1200.0},
                                           New Object() {"example.com", "Ann Lee", "ann@example.com", #2/3/2024 2:10:00 PM#, 800.0},
                                           New Object() {"contoso.org", "Bob Ray", "bob@contoso.org", #2/20/2024 11:00:00 AM#, 3000.0},
                                           New Object() {"contoso.org", "Cy Dunn", "cy@contoso.org", #3/1/2024 4:45:00 PM#, 500.0},
                                           New Object() {"example.com", "Bob Ray", "bob@example.com", #3/9/2024 8:05:00 AM#, 2500.0}}
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@d", r(0)) : cmd.Parameters.AddWithValue("@n", r(1)) : cmd.Parameters.AddWithValue("@e", r(2))
                    cmd.Parameters.AddWithValue("@t", r(3)) : cmd.Parameters.AddWithValue("@s", r(4))
                    cmd.ExecuteNonQuery()
                Next
            End Using
        End Using
        ' The fields chosen for the folder: name;type;user-defined;function;settings.
        mRegFunctions.WriteSettingToRegistry(FOLDER_KEY, "Fields", "SenderName;1;0;Count;:SenderEmailAddress;1;0;None;:ReceivedTime;5;0;None;:Size;3;0;Sum;")
        Return strDB
    End Function

    Public Function Grid(ByVal f As frmMain) As TOLAPGrid
        Return CType(f.Controls.Find("TolapGrid1", True)(0), TOLAPGrid)
    End Function

    ''' <summary>The shown grid as rows of cell texts.</summary>
    Public Function GridText(ByVal f As frmMain) As List(Of String())
        Dim l As New List(Of String())
        For Each r As DataGridViewRow In Grid(f).DataGrid.Rows
            l.Add(r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)).ToArray())
        Next
        Return l
    End Function
End Module

Public Class OLAPViewerTests

    <Fact>
    Public Sub LoadDatabaseAndShowReport_AggregatesByDomainAndMonth()
        Dim strDB As String = MakeDatabase()
        Using f As New frmMain
            f.subLoadDB(strDB, FOLDER_KEY)
            f.ShowReportGrid2Dimensions1Measure("Month - ReceivedTime", "Sender Domain Name", "Size (Sum)")
            Dim rows = GridText(f)
            ' Columns: domain, January, February, March, Total.
            Assert.Equal({"contoso.org", "", "3,000", "500", "3,500"}, rows(0))
            Assert.Equal({"example.com", "1,200", "800", "2,500", "4,500"}, rows(1))
            Assert.Equal({"Grand Total", "1,200", "3,800", "3,000", "8,000"}, rows(2))
        End Using
    End Sub

    <Fact>
    Public Sub SavedViewFile_BringsBackTheSameReport()
        Dim strDB As String = MakeDatabase()
        Dim strView As String = Path.Combine(strHome, "senders.olapreport")
        Using f As New frmMain
            f.subLoadDB(strDB, FOLDER_KEY)
            f.ShowReportGrid2Dimensions1Measure("Sender Domain Name", "SenderName", "Items (Count)")
            Dim before = GridText(f)
            Dim colH As New cViewFields, colM As New cViewFields
            colH.dicList.Add(New cViewField With {.DisplayName = "SenderName", .IsColumnField = False, .IndexNumber = 0}, "SenderName")
            colH.dicList.Add(New cViewField With {.DisplayName = "Sender Domain Name", .IsColumnField = True, .IndexNumber = 0}, "Sender Domain Name")
            colM.dicList.Add(New cViewField With {.DisplayName = "Items (Count)", .MeasurePosition = 1}, "Items (Count)")
            f.SaveCustomReport(strView, colH, colM, False)
            f.ShowReportGrid2Dimensions1Measure("Month - ReceivedTime", "Sender Domain Name", "Size (Sum)")
            f.OpenCustomReport(strView)
            Assert.Equal(before.Select(Function(r) String.Join("|", r)), GridText(f).Select(Function(r) String.Join("|", r)))
            Assert.Equal("5", before.Last().Last())
        End Using
    End Sub

    <Fact>
    Public Sub FieldList_BuildsTheQueryOfTheChosenColumns()
        Dim obj As New cSelectedFields
        Dim strSQL As String = obj.FromString("Sender.Name;1;0;Count;:Size;3;0;Sum;:Score;3;0;None;CALCULATED(([Size]/100)) AS [Score]|Size|1|/|")
        Assert.Equal("SELECT [MailID], [SenderName],[Size],[Size]/100 AS [Score] FROM tblOLAP", strSQL)
    End Sub

    <Fact>
    Public Sub CommandLineValues_SpacesComeBackFromTheirCode()
        Using f As New frmMain
            Assert.Equal("__personal folders_inbox", f.DecodeParameterFriendly("__personal*_*folders_inbox"))
            Assert.Equal(RadarSoft.Common.TFunction.DistinctCount, f.GetMeasureFunction("Distinct Count"))
        End Using
    End Sub

End Class
