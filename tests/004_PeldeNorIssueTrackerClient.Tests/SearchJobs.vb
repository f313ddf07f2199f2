''' <summary>The search window's jobs (command 17, 15 and the dashboard) on the ticket list.</summary>
Public Class SearchJobs

    ''' <summary>
    ''' Clicks the Export menu's item strItem with Mono's save dialog answered by strFile and waits
    ''' for the file; other windows are closed and their texts returned. The site's DialogWatcher
    ''' is stopped first: it would cancel the save dialog.
    ''' </summary>
    Friend Shared Function ExportTo(cs As ClientSite, frm As frmSearch, strItem As String, strFile As String) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim setAnswered As New HashSet(Of Form)
        cs.Site.Dialogs.Dispose()
        Using tmr As New Timer With {.Interval = 150}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Not f.Visible OrElse Not f.Modal OrElse Not setAnswered.Add(f) Then Continue For
                                         Dim owner = f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)
                                         If TypeOf owner Is FileDialog Then
                                             CType(GetType(FileDialog).GetField("fileNameComboBox", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(owner), ComboBox).Text = strFile
                                             f.BeginInvoke(New Action(Sub() GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(owner, New Object() {Nothing, EventArgs.Empty})))
                                         Else
                                             lstSeen.Add(f.GetType().Name & ": " & UiThread.Texts(f))
                                             f.DialogResult = DialogResult.Cancel
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            Dim objItem As ToolStripMenuItem = ClientSite.Ctl(Of ToolStripMenuItem)(frm, strItem)
            Assert.True(objItem.Enabled, strItem & " is not enabled")
            objItem.PerformClick()
            ClientSite.Pump(Function() IO.File.Exists(strFile), 60)
        End Using
        Return lstSeen
    End Function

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

    ''' <summary>The search window with the list searched and the ticket strTicket (prefix-ID) selected.</summary>
    Friend Shared Function SearchAndSelect(cs As ClientSite, strTicket As String) As frmSearch
        Dim frm As frmSearch = cs.ShowSearch(enSearchMode.Search)
        Dim lv As ListView = ClientSite.Ctl(Of ListView)(frm, "lvResult")
        ClientSite.Ctl(Of Button)(frm, "cmdSearch").PerformClick()
        Assert.True(ClientSite.Pump(Function() lv.Items.Count = 3, 20))
        lv.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(1).Text = strTicket).Selected = True
        IO.Directory.CreateDirectory(cs.Site.MailRoot)
        Return frm
    End Function

    ''' <summary>Sheet formats (here XLS from the Export menu) write the ticket's fields from the grid to the file chosen.</summary>
    <Fact>
    Public Sub ExportMenuWritesTheSelectedTicketToAWorkbook()
        Using cs As New ClientSite
            Dim frm As frmSearch = SearchAndSelect(cs, "INC-1")
            Dim strFile As String = IO.Path.Combine(cs.Site.MailRoot, "INC-1.xls")
            Dim lstSeen As List(Of String) = ExportTo(cs, frm, "ExportAsExcelSheetXLSToolStripMenuItem", strFile)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Using fs As New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.Read)
                Dim objSheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
                Dim lstCells As New List(Of String)
                For r As Integer = 0 To objSheet.LastRowNum
                    If objSheet.GetRow(r) IsNot Nothing Then lstCells.AddRange(objSheet.GetRow(r).Cells.Select(Function(c) c.ToString))
                Next
                Assert.Contains("Printer on floor 2 jams", lstCells)
                Assert.Contains("caller0@example.org", lstCells)
            End Using
        End Using
    End Sub

    ''' <summary>Word formats (here RTF from the Export menu) convert the ticket's page through Word into the folder chosen.</summary>
    <Fact>
    Public Sub ExportMenuWritesTheSelectedTicketToARichTextDocument()
        Using cs As New ClientSite
            Dim frm As frmSearch = SearchAndSelect(cs, "INC-2")
            Dim strFile As String = IO.Path.Combine(cs.Site.MailRoot, "INC-2.rtf")
            Dim lstSeen As List(Of String) = ExportTo(cs, frm, "ExportAsRichTextRTFToolStripMenuItem", strFile)
            frm.Close()
            Assert.True(IO.File.Exists(strFile), String.Join(vbLf, lstSeen))
            Dim strRtf As String = IO.File.ReadAllText(strFile)
            Assert.StartsWith("{\rtf", strRtf)
            Assert.Contains("VPN drops every hour", strRtf)
        End Using
    End Sub

End Class
