Imports System.Reflection
Imports PeldeNor.TeamTimeSheetManager

''' <summary>
''' The Manager's search window prints its report on the machine's default printer: the summary
''' report from the report editor (tabs 0/1) and the spread sheet (tab 3, after the print dialog).
''' </summary>
<Collection("registry")>
Public Class PrintJobs

    ''' <summary>Answers the print dialog with OK, as a person clicking Print; records it.</summary>
    Private Shared Function AnswerPrintDialog(ByVal lstSeen As List(Of String)) As Timer
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each d As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                     Dim fld As FieldInfo = d.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance)
                                     If d.Visible AndAlso d.Tag Is Nothing AndAlso fld IsNot Nothing AndAlso TypeOf fld.GetValue(d) Is PrintDialog Then
                                         d.Tag = "answered"
                                         lstSeen.Add(d.Text)
                                         d.DialogResult = DialogResult.OK
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    ''' <summary>Finds the entry, refreshes the report on the given tab and clicks the report's Print.</summary>
    Private Shared Function PrintReport(ByVal intTab As Integer, ByVal strSubject As String, ByVal lstSeen As List(Of String)) As String
        OpenTeamDatabase()
        ReportAppointment(strSubject, 90, "Website", "Carl Member")
        Dim dtStart As Date = Now
        Dim tmr As Timer = AnswerPrintDialog(lstSeen)
        ApprovalJobs.OnFoundEntry(eAdminSections.ManagerReportDefaults,
            Sub(f)
                CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = intTab
                CType(f.Controls.Find("cmdRefreshReport", True)(0), Button).PerformClick()
                CType(f.Controls.Find("cmdPrintReport", True)(0), Button).PerformClick()
            End Sub)
        tmr.Dispose()
        Assert.Empty(ErrorReports)
        Return PrintedText(dtStart, strSubject)
    End Function

    ''' <summary>What was printed since dtStart, once the job holding strSubject is among it.</summary>
    Private Shared Function PrintedText(ByVal dtStart As Date, ByVal strSubject As String) As String
        ' other programs print on the same queue: read again until this job's text is among them
        Dim dtEnd As Date = Now.AddSeconds(90)
        Do
            Dim strText As String = PrintedPages.TextPrintedSince(dtStart, 60)
            If strText.Contains(strSubject) OrElse Now > dtEnd Then Return strText
            Threading.Thread.Sleep(1000)
        Loop
    End Function

    ''' <summary>Tab 1 prints the editor; tab 2's browser cannot print here (Mono) and the editor prints.</summary>
    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub SummaryReportPrintsFromTheEditor(intTab As Integer)
        Dim strSubject As String = "Roadmap sync " & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim lstSeen As New List(Of String)
        Assert.Contains(strSubject, PrintReport(intTab, strSubject, lstSeen))
        Assert.Empty(lstSeen)
    End Sub

    <Fact>
    Public Sub SpreadReportPrintsAfterThePrintDialog()
        Dim strSubject As String = "Budget audit " & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Dim lstSeen As New List(Of String)
        Assert.Contains(strSubject, PrintReport(3, strSubject, lstSeen))
        Assert.Single(lstSeen)
    End Sub

    ''' <summary>The list's Print: the print template filled with the selected entry, printed.</summary>
    <Fact>
    Public Sub SelectedEntryPrintsTheFilledTemplate()
        Dim strSubject As String = "Vendor call " & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        OpenTeamDatabase()
        ReportAppointment(strSubject, 90, "Website", "Carl Member")
        Dim dtStart As Date = Now
        Dim lstSeen As New List(Of String)
        Dim tmr As Timer = AnswerPrintDialog(lstSeen)
        ApprovalJobs.OnFoundEntry(eAdminSections.ManagerReportDefaults, Sub(f) ApprovalJobs.Item(f, "cmdPrint").PerformClick())
        tmr.Dispose()
        Assert.Empty(ErrorReports)
        Assert.Contains(strSubject, PrintedText(dtStart, strSubject))
    End Sub
End Class
