Imports System.Reflection

''' <summary>
''' The client's "search reported items" section (modMain.subLoadSection, as the add-in starts it)
''' opens the library's search window on the team's SharePoint list; the entry the client reported
''' is found there and printed on the machine's default printer: the selected entry and the summary
''' report from the report editor.
''' </summary>
Public Class SearchPrintJobs

    Private ReadOnly job As New PublishTimeEntryJob

    ''' <summary>Reports a meeting of today through the client, then opens the search section in this process.</summary>
    Private Function PrintFoundEntry(ByVal strSubject As String, ByVal act As Action(Of frmSearch)) As String
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", PublishTimeEntryJob.strMail)
        job.ConfigureTeam()
        job.RunClient(job.SelectedAppointmentArgs(strSubject, Today.AddHours(9)))
        ' the member's settings as modMain.Main reads them (the client stored the team's mapping locally)
        strCurrentUserName = "Jane Doe"
        strCurrentUserEmail = "jane@example.com"
        objMySettings = New cMySettings
        objMySettings.ReadSettings()
        objGlobalSettings = New cDBSettings
        Assert.True(objGlobalSettings.LoadGlobalSettings())
        objUISettings = New cUISettings

        Dim dtStart As Date = Now
        Dim blnShown As Boolean = False
        Dim intFound As Integer = 0
        Dim tmr As New Timer With {.Interval = 200}
        Dim intTicks As Integer = 0
        AddHandler tmr.Tick, Sub()
                                 intTicks += 1
                                 For Each f As frmSearch In Application.OpenForms.OfType(Of frmSearch)().ToList()
                                     If Not f.Visible Then Continue For
                                     Dim lv As ListView = CType(f.Controls.Find("lvResult", True)(0), ListView)
                                     If Not blnShown Then
                                         blnShown = True
                                         CType(f.Controls.Find("optAppointments", True)(0), RadioButton).Checked = True
                                         CType(f.Controls.Find("cboTimePeriod", True)(0), ComboBox).Text = mLanguages.LANG_THIS_WEEK
                                         CType(f.Controls.Find("cmdSearch", True)(0), Button).PerformClick()
                                         intTicks = 0
                                     ElseIf lv.Items.Count > 0 OrElse intTicks > 300 Then
                                         tmr.Stop()
                                         intFound = lv.Items.Count
                                         If intFound > 0 Then lv.Items(0).Selected = True : act(f)
                                         f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            GetType(frmMyRate).Assembly.GetType("PeldeNor.TeamTimeSheetClientSP.modMain").GetMethod("subLoadSection").Invoke(Nothing, New Object() {eAdminSections.SearchReportedItems})
        Finally
            tmr.Dispose()
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
        Assert.True(blnShown, "the search window did not show")
        Assert.Equal(1, intFound)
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

    ''' <summary>The list's Print: the print template filled with the selected entry, printed.</summary>
    <Fact>
    Public Sub SelectedEntryPrints()
        Dim strSubject As String = "Status call " & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
        Assert.Contains(strSubject, PrintFoundEntry(strSubject, Sub(f) CType(GetType(frmSearch).GetField("_cmdPrint", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()))
    End Sub

    ''' <summary>The summary report refreshed on the editor's tab and printed from it.</summary>
    <Fact>
    Public Sub SummaryReportPrintsFromTheEditor()
        Dim strSubject As String = "Roadmap " & Guid.NewGuid().ToString("N").Substring(0, 8).ToUpper()
        Assert.Contains(strSubject, PrintFoundEntry(strSubject,
            Sub(f)
                CType(f.Controls.Find("tabMain", True)(0), TabControl).SelectedIndex = 1
                CType(f.Controls.Find("cmdRefreshReport", True)(0), Button).PerformClick()
                CType(f.Controls.Find("cmdPrintReport", True)(0), Button).PerformClick()
            End Sub))
    End Sub
End Class
