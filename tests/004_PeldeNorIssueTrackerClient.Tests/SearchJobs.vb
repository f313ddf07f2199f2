''' <summary>The search window's jobs (command 17, 15 and the dashboard) on the ticket list.</summary>
Public Class SearchJobs

    ''' <summary>"Show" lists the tickets of the chosen list, grouped, with the totals in the status bar.</summary>
    <Fact>
    Public Sub ShowListsTheTicketsOfTheChosenList()
        Using cs As New ClientSite
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Search)
            Dim lv As ListView = ClientSite.Ctl(Of ListView)(frm, "lvResult")
            ClientSite.Ctl(Of Button)(frm, "cmdSearch").PerformClick()
            Assert.True(ClientSite.Pump(Function() lv.Items.Count = 3, 20))
            Assert.Equal({"INC-1", "INC-2", "INC-3"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).OrderBy(Function(s) s).ToArray())
            Assert.Equal("Total: 3", ClientSite.Ctl(Of ToolStripStatusLabel)(frm, "tsTotal").Text)
            frm.Close()
            Assert.Empty(cs.Site.Dialogs.Seen)
        End Using
    End Sub

    ''' <summary>The dashboard counts the list's tickets; a box's caption lists the tickets it counts.</summary>
    <Fact>
    Public Sub DashboardCountsAndItsOpenBoxListsTheOpenTickets()
        Using cs As New ClientSite
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Dashboard)
            Dim lblCountOpen As LinkLabel = ClientSite.Ctl(Of LinkLabel)(frm, "lblCountOpen")
            Assert.True(ClientSite.Pump(Function() ClientSite.Ctl(Of LinkLabel)(frm, "lblCountDueNextWeek").Text <> "-" And lblCountOpen.Text = "2", 30))
            Assert.Equal("3", ClientSite.Ctl(Of LinkLabel)(frm, "lblCountTotal").Text)
            Assert.Equal("1", ClientSite.Ctl(Of LinkLabel)(frm, "lblCountResolved").Text)

            ClientSite.Raise(frm, "SummaryCaption_LinkClicked", ClientSite.Ctl(Of LinkLabel)(frm, "lblOpen"), Nothing)
            Dim lv As ListView = ClientSite.Ctl(Of ListView)(frm, "lvResult")
            Assert.Equal(2, lv.Items.Count)
            Assert.DoesNotContain("INC-2", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            Assert.Equal("Open", ClientSite.Ctl(Of Label)(frm, "lblActiveSummary").Text)
            frm.Close()
        End Using
    End Sub

    ''' <summary>The summary report (command 15) is built as HTML from the listed tickets.</summary>
    <Fact>
    Public Sub SummaryReportIsBuiltFromTheListedTickets()
        Using cs As New ClientSite
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.SummaryReport)
            Dim editor As AMTWebEditNET.HTMLEditor = ClientSite.Ctl(Of AMTWebEditNET.HTMLEditor)(frm, "wwwReportEditor")
            ClientSite.Ctl(Of Button)(frm, "cmdSearch").PerformClick()
            Assert.True(ClientSite.Pump(Function() (editor.HTML & "").Contains("New laptop for Carol"), 20))
            Assert.Contains("3 " & mLanguages.LANG_TICKETS, editor.HTML)
            Assert.Contains("VPN drops every hour", editor.HTML)
            frm.Close()
        End Using
    End Sub

    ''' <summary>The selected ticket is exported (the Export menu's web page item) to a file.</summary>
    <Fact>
    Public Sub SelectedTicketIsExportedToAWebPage()
        Using cs As New ClientSite
            Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Search)
            Dim lv As ListView = ClientSite.Ctl(Of ListView)(frm, "lvResult")
            ClientSite.Ctl(Of Button)(frm, "cmdSearch").PerformClick()
            Assert.True(ClientSite.Pump(Function() lv.Items.Count = 3, 20))
            lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = "INC-1").Selected = True
            Dim strFile As String = IO.Path.Combine(cs.Site.MailRoot, "INC-1.htm")
            IO.Directory.CreateDirectory(cs.Site.MailRoot)
            frm.ExportToFile("HTM", strFile)
            Assert.True(IO.File.Exists(strFile))
            Assert.Contains("Printer on floor 2 jams", IO.File.ReadAllText(strFile))
            frm.Close()
        End Using
    End Sub

End Class
