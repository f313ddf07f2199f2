Imports System.IO
Imports System.Threading
Imports PeldeNor.OLAP.SharePoint.Statistics
Imports RadarSoft.Common
Imports RadarSoft.WinForms.Desktop

''' <summary>
''' The SharePoint statistics viewer on a list's cube file and the statistics database, as its Load
''' does with the command line "cubeFile|dbPath".
''' </summary>
Public Class StatisticsViewerTests

    Private Shared ReadOnly Dialogs As New List(Of String)

    ''' <summary>Closes a modal dialog the code shows (error report, message box), keeping its text.</summary>
    Private Shared Sub CloseDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.Modal Then
                Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dialogs.Add(f.GetType().Name & ": " & If(fld IsNot Nothing, CStr(fld.GetValue(f)), String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text))))
                f.Close()
            End If
        Next
    End Sub

    Private Shared Sub RunSta(ByVal action As Action)
        Dim failure As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    Dim closer As New System.Windows.Forms.Timer With {.Interval = 150}
                                    AddHandler closer.Tick, AddressOf CloseDialogs
                                    closer.Start()
                                    action()
                                    closer.Stop()
                                Catch ex As Exception
                                    failure = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Assert.True(t.Join(TimeSpan.FromMinutes(2)), "scenario did not finish")
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    <Fact>
    Public Sub ViewerShowsTheListsHoursPerCategoryFromTheDatabase()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "oss-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' the statistics database (Access, through the OleDb stand-in: a schema script in its plainest form)
        Dim strDB As String = Path.Combine(dir, "OSS.mdb")
        File.WriteAllText(strDB, "CREATE TABLE ListItems (ID COUNTER PRIMARY KEY, Category TEXT(50), Hours DOUBLE);" & vbLf &
            "INSERT INTO ListItems (Category, Hours) VALUES ('Network', 2);" & vbLf &
            "INSERT INTO ListItems (Category, Hours) VALUES ('Network', 3.5);" & vbLf &
            "INSERT INTO ListItems (Category, Hours) VALUES ('Printer', 4);" & vbLf)
        ' the list's cube file: hours summed per category (its rows are an older snapshot)
        Dim tbl As New DataTable("ListItems")
        tbl.Columns.Add("Category", GetType(String))
        tbl.Columns.Add("Hours", GetType(Double))
        tbl.Rows.Add("Old", 100.0)
        Dim cube As New TOLAPCube
        cube.DataSource = tbl
        cube.AddMeasure(tbl, "Hours", "Hours (Sum)").AggregateFunction = TFunction.Sum
        cube.AddHierarchy("Category", tbl, "Category", "", "Category")
        Dim strCube As String = Path.Combine(dir, "Team Hours.cube")
        cube.SaveUncompressed(strCube)

        Dim rows As New List(Of String)
        RunSta(Sub()
                   ' (not shown: its Load would read the test runner's own command line)
                   Dim frm As New frmMain
                   frm.subLoadDB(strDB, strCube)
                   Dim g = frm.TolapGrid1.DataGrid
                   For r As Integer = 0 To g.Rows.Count - 1
                       rows.Add(frm.TolapGrid1.CellText(r, 0) & "=" & frm.TolapGrid1.CellText(r, 1))
                   Next
                   frm.Dispose()
               End Sub)
        Assert.True(Dialogs.Count = 0, String.Join(vbLf, Dialogs))
        Assert.Equal({"Network=5.5", "Printer=4", "Grand Total=9.5"}, rows.ToArray())
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub ParametersTravelWithTheirSpacesEncoded()
        ' the Manager dialog passes paths with spaces as one token; Load turns them back
        Dim frm As New frmMain
        Dim strPath As String = "/home/jane/My Stats/OSS.mdb"
        Assert.Equal("/home/jane/My*_*Stats/OSS.mdb", frm.EncodeParameterFriendly(strPath))
        Assert.Equal(strPath, frm.DecodeParameterFriendly(frm.EncodeParameterFriendly(strPath)))
        frm.Dispose()
    End Sub
End Class
