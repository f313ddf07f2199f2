Imports System.IO
Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The jobs of the Issue Tracker add-in as a person starts them in Outlook (start-up, the ribbon
''' of the main window, the answers of the programs over the pipe, the breach timer), then the
''' rules they rest on.
''' </summary>
Partial Public Class AddinJobs
    Implements IClassFixture(Of AddinFixture)

    Private ReadOnly F As AddinFixture

    Sub New(objFixture As AddinFixture)
        F = objFixture
        UiThread.DialogHandler = Nothing
    End Sub

    ' ---- jobs ----

    <Fact>
    Public Sub Startup_RunsSubMain_ListensOnThePipe_AndSyncsTheTeamSettingsThroughTheClient()
        UiThread.Run(Sub()
                         Assert.False(AddinFixture.SilentTimer("timerStartup").Enabled)
                         Assert.Equal(1, objTeamSettings.objConfiguredListsMail.DicList.Count)
                     End Sub)
        ' The client (004) was started in its sync mode (14) with the user's name and address.
        Assert.Contains(F.StartupPrograms, Function(p) p.Contains("PeldeNor.IssueTrackerClient.exe 14|"))
        ' The listener is there: a client of the pipe connects.
        Using objPipe As New Pipes.NamedPipeClientStream(".", "PeldeNor.TIT", Pipes.PipeDirection.Out)
            objPipe.Connect(5000)
            Assert.True(objPipe.IsConnected)
        End Using
    End Sub

    <Fact>
    Public Sub AdminSectionButton_StartsTheAdminProgramOnThatSection()
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdSLA").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Assert.EndsWith("PeldeNor.IssueTrackerAdmin.exe 14", AddinFixture.WaitForProgram("Admin", "Admin.exe 14").Trim())
    End Sub

    <Fact>
    Public Sub DashboardButton_StartsTheClientInSearchMode()
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdSearchCasesE").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Assert.NotEqual("", AddinFixture.WaitForProgram("Client", "Client.exe 17|"))
    End Sub

    <Fact>
    Public Sub StatisticsButton_StartsTheOLAPManager()
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdStatisticsE").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Assert.NotEqual("", AddinFixture.WaitForProgram("OLAPManager", "OLAPManager.exe ShowOLAPStatistics|"))
    End Sub

    <Fact>
    Public Sub RaiseTicketIn_OpensATicketFilledFromTheSelectedMail()
        UiThread.Run(Sub()
                         Dim objMail = F.NewMail("Laptop will not start", "ann@example.com")
                         Dim objExplorer = F.SelectItem(F.Inbox, objMail)
                         Dim objButton = F.Ctl(Of ADXRibbonMenu)("dnPublishToE").OpenMenu(objExplorer).OfType(Of ADXRibbonButton)().Single()
                         objButton.PerformClick(objExplorer)
                         ' The team's default (pre-fill) opens the ticket in Outlook, filled from the mail,
                         ' to be raised in the list from its form region.
                         Dim objTicket As Outlook.PostItem = F.App.ActiveInspector().CurrentItem
                         Assert.Equal("IPM.POST.TIT.TICKET", UCase(objTicket.MessageClass))
                         Assert.Equal("Laptop will not start", objTicket.Subject)
                         Assert.Equal("ann@example.com", CStr(objTicket.UserProperties.Find("Ticket.CallerEmail").Value))
                         Assert.Equal(F.ListKey, CStr(objTicket.UserProperties.Find("Ticket.SharePointListKey").Value))
                     End Sub)
    End Sub

    <Fact>
    Public Sub NewEmptyTicket_OpensAnEmptyTicketDraft()
        UiThread.Run(Sub()
                         F.Ctl(Of ADXRibbonButton)("cmdNewIssueE").PerformClick(F.SelectItem(F.Inbox, Nothing))
                         Dim objTicket As Outlook.PostItem = F.App.ActiveInspector().CurrentItem
                         Assert.Equal("IPM.POST.TIT.TICKET", UCase(objTicket.MessageClass))
                         Assert.Equal(CInt(mSharePoint.eTicketMode.NewEmpty), CInt(objTicket.UserProperties.Find("Ticket.Mode").Value))
                         Assert.Equal(mOutlookCode.GetTITDraftFolder(mOutlookCode.eDraftFolder.Ticket).FolderPath, CType(objTicket.Parent, Outlook.MAPIFolder).FolderPath)
                     End Sub)
    End Sub

    <Fact>
    Public Sub ClientAnswer_ThroughThePipe_TagsTheMailWithItsTicket()
        Dim objMail As Outlook.MailItem = Nothing
        Dim strFile = Path.GetTempFileName()
        UiThread.Run(Sub()
                         objMail = F.NewMail("Printer on floor 2 jams", "bob@example.com")
                         ' What the client writes once it raised ticket 42 from this mail (code 9).
                         File.WriteAllText(strFile, objMail.EntryID & "|" & F.Inbox.StoreID & "|42|" & F.ListKey & "|Tickets|0|-1|Tom Tech|")
                     End Sub)
        mCommonCodes.subSendMessage("9|" & strFile & "|")
        Dim strTicketID As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(8000, Function() CStr(mRedemption.GetFieldValueFromItem(objMail, "TicketID", VariantType.String, False)) <> "")
                         strTicketID = CStr(mRedemption.GetFieldValueFromItem(objMail, "TicketID", VariantType.String, False))
                     End Sub)
        Assert.Equal("42", strTicketID)
        Assert.False(File.Exists(strFile))
    End Sub

    <Fact>
    Public Sub BreachTimer_StartsTheProcessThatMailsTheTechnicianOfALapsedTicket()
        ' A ticket assigned to Tom, due three hours ago, and the team's due-date notification on.
        Using ctx As New Microsoft.SharePoint.Client.ClientContext(F.Site.SiteUrl)
            Dim it = ctx.Web.Lists.GetByTitle("Tickets").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
            it("Title") = "Server room too warm"
            it("TITAssignTo") = "Tom Tech"
            it("TITDueDate") = mSharePoint.GetSharePointDate(Now.AddHours(-3))
            it("TITResolved") = 0
            it("TITDueDateTracking") = 1
            it.Update()
            ctx.ExecuteQuery()
        End Using
        UiThread.Run(Sub()
                         objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = -1
                         objTeamSettings.SaveAllGeneralSettingsFromDictionary()
                         Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
                         ReloadBreachCheck()
                         Assert.True(AddinFixture.SilentTimer("timerDueDateLapsedCheck").Enabled)
                         Assert.True(fSilentForm.StartTITMonitoringProcess())
                     End Sub)
        AddinFixture.FlushRegistry()
        Dim objWatch = Stopwatch.StartNew()
        Dim strMails As String = ""
        Do
            Threading.Thread.Sleep(500)
            strMails = String.Join(vbLf, Directory.GetFiles(F.Site.MailRoot, "*", SearchOption.AllDirectories).Select(Function(f) File.ReadAllText(f)))
        Loop Until strMails.Contains("Server room too warm") OrElse objWatch.ElapsedMilliseconds > 90000
        Assert.Contains("tom.tech@helpdesk.test", strMails)
        Assert.Contains("Server room too warm", strMails)
    End Sub

    <Fact>
    Public Sub MonitoredFolder_NewMail_StartsTheClientToRaiseItsTicket()
        UiThread.Run(Sub()
                         Dim objFolder As Outlook.MAPIFolder = F.Inbox.Folders.Add("Support " & Guid.NewGuid.ToString("N").Substring(0, 4))
                         ' What the monitoring dialog saves: the folder, raised in the ticket list.
                         Dim objData As New cMonitoredFolderData With {.FolderPath = objFolder.FolderPath, .SharePointList = F.ListKey, .Active = -1, .DefaultProblemCategory = "Hardware"}
                         objData.objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey2(F.ListKey)
                         objTeamSettings.objMonitoredFolderSettingsList.dicList.Add(objData.FolderPath, objData)
                         RefreshMonitorMailFolders()
                         Dim objMail As Outlook.MailItem = objFolder.Items.Add(Outlook.OlItemType.olMailItem)
                         objMail.Subject = "Scanner offline"
                         objMail.Body = "The scanner on floor 1 is offline."
                         objMail.Save()
                     End Sub)
        ' The client (004) raises it (AutoTicket, 8) with the mail saved as .msg and the folder's defaults.
        Dim strProgram = AddinFixture.WaitForProgram("Client", "Client.exe 8|")
        Assert.Contains(".msg", strProgram)
        Assert.Contains("Hardware", strProgram)
    End Sub

    <Fact>
    Public Sub OutlookQuit_EndsTheProgramsTheAddinStarted()
        UiThread.Run(Sub() F.Ctl(Of ADXRibbonButton)("cmdAdminProblemsListE").PerformClick(F.SelectItem(F.Inbox, Nothing)))
        Dim objWatch = Stopwatch.StartNew()
        Do Until AddinFixture.Programs("Admin.exe 4").Count > 0 OrElse objWatch.ElapsedMilliseconds > 60000
            Threading.Thread.Sleep(100)
        Loop
        Assert.NotEmpty(AddinFixture.Programs("Admin.exe 4"))
        UiThread.Run(Sub()
                         For Each objEvents In F.AddinModule.GetComponents().OfType(Of ADXOutlookAppEvents)()
                             objEvents.RaiseQuit()
                         Next
                     End Sub)
        objWatch.Restart()
        Do While AddinFixture.Programs("Admin.exe 4").Count > 0 AndAlso objWatch.ElapsedMilliseconds < 10000
            Threading.Thread.Sleep(100)
        Loop
        Assert.Empty(AddinFixture.Programs("Admin.exe 4"))
    End Sub

    <Fact>
    Public Sub SharePointActionToken_ThroughThePipe_TellsOfTheNewComment()
        mCommonCodes.subSendMessage("940042")
        Dim strShown As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(8000, Function() fPopupMessage IsNot Nothing AndAlso UiThread.Texts(fPopupMessage).Contains("#42"))
                         strShown = UiThread.Texts(fPopupMessage)
                     End Sub)
        Assert.Contains("New comment added to ticket #42", strShown)
    End Sub

    ' ---- rules ----

    <Fact>
    Public Sub TextMessage_ThroughThePipe_IsShownAsAPopup()
        mCommonCodes.subSendMessage("Ticket INC-7 was removed")
        Dim strShown As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(8000, Function() fPopupMessage IsNot Nothing AndAlso UiThread.Texts(fPopupMessage).Contains("INC-7"))
                         strShown = UiThread.Texts(fPopupMessage)
                     End Sub)
        Assert.Contains("Ticket INC-7 was removed", strShown)
    End Sub

    <Fact>
    Public Sub SettingsSavedMessage_ThroughThePipe_ReloadsTheTeamSettings()
        ' The admin (037) saved a setting into the registry key and says so with 555.
        UiThread.Run(Sub() WriteSettingToRegistry("", "strStatusForNewCase", "Waiting for triage"))
        mCommonCodes.subSendMessage(555)
        Dim strStatus As String = ""
        UiThread.Run(Sub()
                         UiThread.Pump(8000, Function() objTeamSettings.strStatusForNewCase = "Waiting for triage")
                         strStatus = objTeamSettings.strStatusForNewCase
                     End Sub)
        Assert.Equal("Waiting for triage", strStatus)
    End Sub

    <Fact>
    Public Sub BreachTimer_StaysOffWhileNoNotificationIsOn()
        UiThread.Run(Sub()
                         With objTeamSettings
                             Dim arrSaved = {.intNotifyTechnicianOnTicketDueDateLapsed, .intNotifyTechniciansOnRespondDateLapsed, .intNotifyStakeHoldersOnDueDateLapsed, .intNotifyStakeHoldersOnRespondDateLapse, .intNotifySupervisorsOnSLABreachDueDate, .intNotifySupervisorsOnSLABreachRespondDate}
                             .intNotifyTechnicianOnTicketDueDateLapsed = 0 : .intNotifyTechniciansOnRespondDateLapsed = 0 : .intNotifyStakeHoldersOnDueDateLapsed = 0
                             .intNotifyStakeHoldersOnRespondDateLapse = 0 : .intNotifySupervisorsOnSLABreachDueDate = 0 : .intNotifySupervisorsOnSLABreachRespondDate = 0
                             ReloadBreachCheck()
                             Assert.False(AddinFixture.SilentTimer("timerDueDateLapsedCheck").Enabled)
                             .intNotifyTechnicianOnTicketDueDateLapsed = arrSaved(0) : .intNotifyTechniciansOnRespondDateLapsed = arrSaved(1) : .intNotifyStakeHoldersOnDueDateLapsed = arrSaved(2)
                             .intNotifyStakeHoldersOnRespondDateLapse = arrSaved(3) : .intNotifySupervisorsOnSLABreachDueDate = arrSaved(4) : .intNotifySupervisorsOnSLABreachRespondDate = arrSaved(5)
                         End With
                     End Sub)
    End Sub

    <Fact>
    Public Sub BreachDuration_IsZeroWithoutADueDate()
        Assert.Equal("0", fncDurationBetweenTwoDatesDays(CaseDURATION.BREACH_DURATION, Nothing, Now, False))
        Assert.NotEqual("0", fncDurationBetweenTwoDatesDays(CaseDURATION.OPEN_DURATION, Now.AddDays(-2), Now, False))
    End Sub

End Class
