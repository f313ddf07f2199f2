Imports System.IO
Imports System.Reflection
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore
Imports PeldeNor.IssueTrackerOLAPManager
Imports Viewer = PeldeNor.IssueTrackerOLAPStatistics

''' <summary>
''' A home of its own (Documents, registry), a SharePoint store with a configured ticket list of
''' four tickets, and the team settings read (which runs the trial check).
''' </summary>
Public Class HelpdeskSite
    Implements IDisposable

    Public ReadOnly StoreRoot As String = Path.Combine(Path.GetTempPath(), "tit-olap-sp-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/helpdesk" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Public ReadOnly Dialogs As New DialogWatcher
    Public ReadOnly ConfiguredList As cConfiguredList
    Private Const REG_KEY As String = "Software\PeldeNor\TIT"
    Private ReadOnly m_Saved As Dictionary(Of String, Object) = SaveKey()

    Private Shared ReadOnly Fields As String()() = {
        New String() {"Subject", "Title", "Text"}, New String() {"HTMLBody", "TITBody", "Note"},
        New String() {"SenderName", "TITCaller", "Text"}, New String() {"SenderEmailAddress", "TITCallerEmail", "Text"},
        New String() {"ProblemCategory", "TITCategory", "Text"}, New String() {"ProblemType", "TITType", "Text"},
        New String() {"ProblemStatus", "TITStatus", "Text"}, New String() {"AssignTo", "TITAssignTo", "Text"},
        New String() {"DueDate", "TITDueDate", "DateTime"}, New String() {"Resolved", "TITResolved", "Boolean"},
        New String() {"TimeSpent", "TITTimeSpent", "Number"}}

    Public Sub New()
        SiteStore.RootFolder = StoreRoot
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", StoreRoot)
        mGenericLang.InitializeLanguagePhrases()
        mVariables.dicSharePointConnections.Clear()
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objMySettings = New cMySettings With {.SharePointSettingsSiteURL = SiteUrl}
        mVariables.objMySettings.SaveSettings()
        mVariables.objTeamSettings = New cTeamSettings
        Assert.True(mVariables.objTeamSettings.ReadSettingsData(True))

        Using ctx As New ClientContext(SiteUrl)
            Dim lst = ctx.Web.Lists.Add(New ListCreationInformation With {.Title = "Tickets", .TemplateType = ListTemplateType.GenericList})
            For Each f In Fields
                If f(1) <> "Title" Then lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, f(1), mSharePoint.GetEquivalentSharePointDataType(f(2))), False, AddFieldOptions.AddFieldInternalNameHint)
            Next
            ' Two printer tickets (one resolved), one network ticket, one e-mail ticket.
            For Each t As Object() In {New Object() {"Printer jams", "Hardware", "Printer", "Resolved", True, 1.5},
                                       New Object() {"Toner empty", "Hardware", "Printer", "Open", False, 0.5},
                                       New Object() {"No network on floor 3", "Network", "LAN", "Open", False, 2.0},
                                       New Object() {"Mailbox full", "Software", "E-mail", "Open", False, 1.0}}
                Dim it = lst.AddItem(New ListItemCreationInformation)
                it("Title") = t(0) : it("TITCategory") = t(1) : it("TITType") = t(2) : it("TITStatus") = t(3)
                it("TITResolved") = t(4) : it("TITTimeSpent") = t(5) : it("TITBody") = "<p>" & CStr(t(0)) & "</p>"
                it("TITCaller") = "Ann Lee" : it("TITCallerEmail") = "ann@example.com" : it("TITDueDate") = #3/4/2025 5:00:00 PM#
                it.Update()
            Next
            ctx.ExecuteQuery()
        End Using
        ConfiguredList = New cConfiguredList With {.ListSiteURL = SiteUrl, .ListName = "Tickets", .ListGUID = "", .PrefixCode = "INC", .Mappings = New cMappings, .intSharePointDataTypeForTechnician = 1, .intSharePointDataTypeForCaller = 1}
        For Each f In Fields
            ConfiguredList.Mappings.dicList.Add(f(0), New cMapping With {.OutlookField = f(0), .SharePointField = f(1)})
        Next
        mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(GetKeyName(SiteUrl, "Tickets"), ConfiguredList)
    End Sub

    Public ReadOnly Property DatabasePath As String
        Get
            Return Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, OLAP_STATISTICS_FOLDERNAME, "TeamIssueTrackerTickets.mdb")
        End Get
    End Property

    ''' <summary>The rows of tblTable as column=value texts.</summary>
    Public Function ReadTable(strColumns As String) As List(Of String)
        Dim l As New List(Of String)
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & DatabasePath & ";Version=3")
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = "SELECT " & strColumns & " FROM tblTable ORDER BY ID"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        Dim parts As New List(Of String)
                        For i = 0 To r.FieldCount - 1
                            parts.Add(Convert.ToString(r.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                        Next
                        l.Add(String.Join("|", parts))
                    End While
                End Using
            End Using
        End Using
        Return l
    End Function

    ''' <summary>The product's registry values, put back when the test ends.</summary>
    Private Shared Function SaveKey() As Dictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REG_KEY)
            If k IsNot Nothing Then
                For Each n In k.GetValueNames()
                    d(n) = k.GetValue(n)
                Next
            End If
        End Using
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialogs.Dispose()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(REG_KEY, False)
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(REG_KEY)
            For Each kv In m_Saved
                k.SetValue(kv.Key, kv.Value)
            Next
        End Using
        Try
            Directory.Delete(StoreRoot, True)
        Catch
        End Try
    End Sub
End Class

Public Class OLAPJobs

    ''' <summary>
    ''' The OK button's export of the ticked list (frmOLAPManager.GetDataToDB, the step before the
    ''' viewer is started): the empty template becomes tblTable and gets one row per ticket.
    ''' </summary>
    Friend Shared Sub ExportTickedList(site As HelpdeskSite)
        mVariables.objSelectedConfigureList = site.ConfiguredList
        Using f As New frmOLAPManager
            f.Show()
            Application.DoEvents()
            GetType(frmOLAPManager).GetMethod("GetDataToDB", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {site.ConfiguredList, True, False})
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Export_WritesEveryTicketOfTheListToTheAccessTable()
        Using site As New HelpdeskSite
            ExportTickedList(site)
            Assert.Equal({"1|Printer jams|Hardware|Printer|Resolved|1.5|INC",
                          "2|Toner empty|Hardware|Printer|Open|0.5|INC",
                          "3|No network on floor 3|Network|LAN|Open|2|INC",
                          "4|Mailbox full|Software|E-mail|Open|1|INC"},
                         site.ReadTable("ID, Subject, ProblemCategory, ProblemType, ProblemStatus, TimeSpent, PrefixCode"))
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub Viewer_ShowsTicketsPerStatusOverTheExportedDatabase()
        Using site As New HelpdeskSite
            ExportTickedList(site)
            Using v As New Viewer.frmMain
                v.subLoadDB(site.DatabasePath)
                v.ShowPredefinedView("Cases5") ' Status - Tickets
                Dim grid = CType(v.Controls.Find("TolapGrid1", True)(0), RadarSoft.WinForms.Grid.TOLAPGrid)
                Dim rows = grid.DataGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) Convert.ToString(c.Value)))).ToList()
                Assert.Equal({"Open|3", "Resolved|1", "Grand Total|4"}, rows)
            End Using
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub OK_WithoutAValidSessionExportsNothing()
        Using site As New HelpdeskSite
            If IO.File.Exists(site.DatabasePath) Then IO.File.Delete(site.DatabasePath)
            mVariables.ValidSession.SaveToReg(False)
            Try
            Using f As New frmOLAPManager
                f.Show()
                Application.DoEvents()
                Dim lst = CType(f.Controls.Find("cmbSharePointLists", True)(0), CheckedListBox)
                lst.SetItemChecked(0, True)
                CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                Assert.Equal("Trial Over! Please register to continue...", f.Controls.Find("lblProgressMain", True)(0).Text)
            End Using
            Finally
                ' the trial check of the settings read gives the session back
                mVariables.objTeamSettings.ReadSettingsData(True)
            End Try
            Assert.False(IO.File.Exists(site.DatabasePath))
        End Using
    End Sub

    <Fact>
    Public Sub SQLFriendlyField_MakesCustomColumnNames()
        Assert.Equal("Cost_Center", mDBCode.GetSQLFriendlyField("Cost. Center"))
        Assert.Equal("Hours_Left", mDBCode.GetSQLFriendlyField("Hours Left"))
    End Sub

End Class
