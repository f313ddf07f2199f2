''' <summary>The search window's print jobs, printed on the machine's printer (the PDF queue) and read back.</summary>
Public Class PrintJobs

    ''' <summary>The summary report (command 15) searched, with the tab given selected.</summary>
    Private Shared Function ShowReport(cs As ClientSite, intTab As Integer) As frmSearch
        Dim frm As frmSearch = cs.ShowSearch(enSearchMode.SummaryReport)
        Dim editor As AMTWebEditNET.HTMLEditor = ClientSite.Ctl(Of AMTWebEditNET.HTMLEditor)(frm, "wwwReportEditor")
        ClientSite.Ctl(Of Button)(frm, "cmdSearch").PerformClick()
        Assert.True(ClientSite.Pump(Function() (editor.HTML & "").Contains("New laptop for Carol"), 20))
        ClientSite.Ctl(Of TabControl)(frm, "tabMain").SelectedIndex = intTab
        Return frm
    End Function

    ''' <summary>Report's Print on the HTML tab prints the report editor's page; on the editable tab the browser's print fails here (Mono) and the editor prints.</summary>
    <Theory>
    <InlineData(0)>
    <InlineData(2)>
    Public Sub ReportPrintOnTheHtmlTabPrintsTheReport(intTab As Integer)
        Using cs As New ClientSite
            Dim frm As frmSearch = ShowReport(cs, intTab)
            Dim dtStart As Date = Now
            ClientSite.Ctl(Of Button)(frm, "cmdPrintReport").PerformClick()
            frm.Close()
            Assert.Empty(cs.Site.Dialogs.Seen)
            Dim strPrinted As String = PrintedPages.TextPrintedSince(dtStart, 60)
            Assert.Contains("New laptop for Carol", strPrinted)
            Assert.Contains("VPN drops every hour", strPrinted)
        End Using
    End Sub

    ''' <summary>Report's Print on the Grid tab asks for the printer (answered OK) and prints the sheet.</summary>
    <Fact>
    Public Sub ReportPrintOnTheGridTabPrintsTheSheet()
        Using cs As New ClientSite
            Dim frm As frmSearch = ShowReport(cs, 3)
            cs.Site.Dialogs.Dispose()
            Dim lstSeen As New List(Of String)
            Dim dtStart As Date = Now
            Using tmr As New Timer With {.Interval = 150}
                AddHandler tmr.Tick, Sub()
                                         For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                             If Not f.Visible OrElse Not f.Modal OrElse f.DialogResult <> DialogResult.None Then Continue For
                                             lstSeen.Add(f.Text & ": " & UiThread.Texts(f))
                                             f.DialogResult = If(TypeOf f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f) Is PrintDialog, DialogResult.OK, DialogResult.Cancel)
                                         Next
                                     End Sub
                tmr.Start()
                ClientSite.Ctl(Of Button)(frm, "cmdPrintReport").PerformClick()
            End Using
            frm.Close()
            Assert.True(lstSeen.Count = 1 AndAlso lstSeen(0).StartsWith("Print"), String.Join(vbLf, lstSeen))
            Dim strPrinted As String = PrintedPages.TextPrintedSince(dtStart, 60)
            Assert.Contains("VPN drops every hour", strPrinted)
            Assert.Contains("New laptop for Carol", strPrinted)
        End Using
    End Sub

    ''' <summary>The toolbar's Print prints the selected ticket's page.</summary>
    <Fact>
    Public Sub PrintPrintsTheSelectedTicket()
        Using cs As New ClientSite
            Dim frm As frmSearch = SearchJobs.SearchAndSelect(cs, "INC-3")
            Dim dtStart As Date = Now
            ClientSite.Ctl(Of ToolStripButton)(frm, "cmdPrint").PerformClick()
            frm.Close()
            Assert.Empty(cs.Site.Dialogs.Seen)
            Dim strPrinted As String = PrintedPages.TextPrintedSince(dtStart, 60)
            Assert.Contains("New laptop for Carol", strPrinted)
            Assert.Contains("caller2@example.org", strPrinted)
        End Using
    End Sub

End Class
