Imports Microsoft.SharePoint.Client

''' <summary>
''' The background check (006, "DoDueDateLapsedCheck") over a ticket whose due date has passed:
''' the technician gets the due-date notification and the ticket's tracking flag is cleared.
''' </summary>
Public Class DueDateCheckJob

    <Fact>
    Public Sub ProcessNotifiesTheTechnicianOfALapsedDueDate()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            site.AddTicketList()
            site.AddTechnician("Tom Tech", "tom.tech@helpdesk.test")
            objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = -1
            objTeamSettings.SaveAllGeneralSettingsFromDictionary()
            Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())

            ' A ticket entered on the list, assigned to Tom, due three hours ago.
            Dim intID As Integer
            Using ctx As New ClientContext(site.SiteUrl)
                Dim it = ctx.Web.Lists.GetByTitle("Tickets").AddItem(New ListItemCreationInformation)
                it("Title") = "Laptop will not boot"
                it("TITBody") = "<p>Black screen after the logo.</p>"
                it("TITAssignTo") = "Tom Tech"
                it("TITDueDate") = mSharePoint.GetSharePointDate(Now.AddHours(-3))
                it("TITResolved") = 0
                it("TITDueDateTracking") = 1
                it.Update()
                ctx.Load(it)
                ctx.ExecuteQuery()
                intID = it.Id
            End Using

            ' The settings reach the registry store on disk, where the process reads them.
            Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TicketSite.REG_KEY, True)
                k.Flush()
            End Using
            Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(IO.Path.GetDirectoryName(GetType(DueDateCheckJob).Assembly.Location), "PeldeNor.IssueTrackerProcess.exe") & """ DoDueDateLapsedCheck") With {.UseShellExecute = False}
            psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = site.StoreRoot
            psi.EnvironmentVariables("MAILSTORE_ROOT") = site.MailRoot
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(psi)
                Assert.True(p.WaitForExit(120000))
            End Using

            Dim strMails As String = String.Join(vbLf, IO.Directory.GetFiles(site.MailRoot, "*", IO.SearchOption.AllDirectories).Select(Function(f) IO.File.ReadAllText(f)))
            Assert.Contains("tom.tech@helpdesk.test", strMails)
            Assert.Contains("Laptop will not boot", strMails)

            Using ctx As New ClientContext(site.SiteUrl)
                Dim it = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(intID)
                ctx.Load(it)
                ctx.ExecuteQuery()
                Assert.False(CBool(it("TITDueDateTracking")))
            End Using
        End Using
    End Sub

End Class
