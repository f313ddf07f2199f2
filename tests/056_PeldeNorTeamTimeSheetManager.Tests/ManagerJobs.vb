Imports System.IO
Imports PeldeNor.TeamTimeSheetManager

''' <summary>
''' The Manager's list jobs. The list window (frmManagerList) fills a 32000-row sheet, which the
''' FarPoint stand-in draws row by row (minutes under Mono), so these tests hand the rows to the
''' same code its Save button runs (cProjects/cTasks/cMembers.ToObject on a sheet, then
''' cDBSettings.SaveGlobalSettings of the section) and read the database back.
''' </summary>
<Collection("registry")>
Public Class ManagerJobs

    Private Function Sheet(ByVal ParamArray rows()() As String) As FarPoint.Win.Spread.FpSpread
        Dim fps As New FarPoint.Win.Spread.FpSpread
        fps.Sheets.Add(New FarPoint.Win.Spread.SheetView)
        fps.ActiveSheet.ColumnCount = 10
        fps.ActiveSheet.RowCount = rows.Length + 5
        For r As Integer = 0 To rows.Length - 1
            For c As Integer = 0 To rows(r).Length - 1
                fps.ActiveSheet.SetText(r, c, rows(r)(c))
            Next
        Next
        Return fps
    End Function

    <Fact>
    Public Sub ManagerCreatesProjectsActivitiesAndMembers()
        OpenTeamDatabase()
        iAdminSections = eAdminSections.scrProjectsList
        Assert.True(objGlobalSettings.Projects.ToObject(Sheet({"Website", "Ann Manager", "120"})) < 0)
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Projects))
        objGlobalSettings.Tasks.ToObject(Sheet({"Design", "Website", "90", "Bob Coordinator"}))
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Tasks))
        objGlobalSettings.Members.ToObject(Sheet({"Carl Member", "carl@example.org", "Web", "80", "False"}))
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Members))

        Dim objRead As cDBSettings = ReadBack()
        Assert.Equal(120.0, objRead.Projects.dicList("Website").Rate)
        Assert.Equal("Ann Manager", objRead.Projects.dicList("Website").Manager)
        Assert.True(objRead.Tasks.dicList.ContainsKey("WebsiteDesign"))
        Assert.Equal("carl@example.org", objRead.Members.dicList("Carl Member").Email)
        Assert.Empty(ErrorReports)
    End Sub
End Class

<Collection("registry")>
Public Class ManagerSearchJobs

    <Fact>
    Public Sub ManagerListsTheMembersReportedEntry()
        OpenTeamDatabase()
        Dim strID As String = ReportAppointment("Design review", 90, "Website", "Carl Member")
        Dim lstRows As New List(Of String)
        ' the Manager's search of all members' entries: appointments, this week
        RunSection(Of frmSearch)(eAdminSections.scrSearchTSV1,
            Sub(f)
                CType(f.Controls.Find("optAppointments", True)(0), RadioButton).Checked = True
                CType(f.Controls.Find("cboTimePeriod", True)(0), ComboBox).Text = mLanguages.LANG_THIS_WEEK
                Dim tmrRead As New Timer With {.Interval = 200}
                Dim intTicks As Integer = 0
                AddHandler tmrRead.Tick, Sub()
                                             intTicks += 1
                                             Dim lv As ListView = CType(f.Controls.Find("lvResult", True)(0), ListView)
                                             If lv.Items.Count > 0 OrElse intTicks > 100 Then
                                                 tmrRead.Stop()
                                                 For Each it As ListViewItem In lv.Items
                                                     lstRows.Add(it.Name & "|" & it.Text)
                                                 Next
                                                 f.Close()
                                             End If
                                         End Sub
                tmrRead.Start()
            End Sub, "cmdSearch")
        Assert.Equal({strID & "|Design review"}, lstRows.ToArray())
    End Sub
End Class
