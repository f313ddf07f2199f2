Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The add-in's own code run in this process: a mail arriving in a monitored folder (raised through
''' the client), the answers the programs send over the pipe, and the rules these rest on.
''' </summary>
Public Class AddinRules

    <Fact>
    Public Sub NewMailInAMonitoredFolderIsRaisedAsATicket()
        Using site As New TeamSite
            mMain.blnValidSession = True
            Dim objInbox As Outlook.MAPIFolder = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim objData As New cMonitoredFolderData With {.FolderPath = objInbox.FolderPath, .SharePointList = site.ListKey, .Active = 1, .ActionMode = LANG_BOTH,
                                                          .objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(site.ListKey)}
            mMain.colFolderMonitors = New Collection
            Assert.True(mMain.SetupFolderMonitoring(objInbox, objData))
            Try
                Dim objMail As Outlook.MailItem = objInbox.Items.Add(Outlook.OlItemType.olMailItem)
                objMail.Subject = "VPN drops every hour"
                objMail.SenderEmailAddress = "bob@example.com"
                objMail.HTMLBody = "<p>The VPN drops every hour.</p>"
                objMail.Save()
                ' the add-in marks the mail as taken and starts the client, which raises the ticket
                Assert.Equal("Processing", CStr(objMail.BillingInformation))
                Dim dtUntil As Date = Date.Now.AddSeconds(180)
                Do Until site.TicketTitles().Contains("VPN drops every hour") OrElse Date.Now > dtUntil
                    Threading.Thread.Sleep(1000)
                Loop
                Assert.Contains("VPN drops every hour", site.TicketTitles())
                Assert.DoesNotContain(site.MailSubject, site.TicketTitles())
            Finally
                mMain.StopAutomatedMonitoring()
            End Try
        End Using
    End Sub

    ''' <summary>A mail that already carries a ticket key in braces is not raised again.</summary>
    <Fact>
    Public Sub MailWithATicketKeyInItsSubjectIsNotRaisedAgain()
        Using site As New TeamSite
            mMain.blnValidSession = True
            Dim objInbox As Outlook.MAPIFolder = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim objData As New cMonitoredFolderData With {.FolderPath = objInbox.FolderPath, .SharePointList = site.ListKey, .Active = 1, .ActionMode = LANG_NEW,
                                                          .objConfiguredList = objTeamSettings.GetCommonConfigureListFromKey(site.ListKey)}
            mMain.colFolderMonitors = New Collection
            Assert.True(mMain.SetupFolderMonitoring(objInbox, objData))
            Try
                Dim objMail As Outlook.MailItem = objInbox.Items.Add(Outlook.OlItemType.olMailItem)
                objMail.Subject = "RE: Printer {HD-1}"
                objMail.Save()
                Assert.Equal("", CStr(objMail.BillingInformation & ""))
            Finally
                mMain.StopAutomatedMonitoring()
            End Try
        End Using
    End Sub

    ''' <summary>A line a program writes on the pipe (049 subSendMessage) reaches the add-in.</summary>
    <Fact>
    Public Sub TheAnswerOfAProgramReachesTheAddinOverThePipe()
        mMain.strLastPipeMessage = ""
        Dim objThread As New Threading.Thread(AddressOf PipeServer.createPipeServer) With {.IsBackground = True}
        objThread.Start()
        Try
            Dim strAnswer As String = "Ticket #7 successfully removed from 'helpdesk-tickets'!"
            Dim dtUntil As Date = Date.Now.AddSeconds(20)
            Do
                mCommonCodes.subSendMessage(strAnswer)
                Threading.Thread.Sleep(300)
            Loop Until mMain.strLastPipeMessage = strAnswer OrElse Date.Now > dtUntil
            Assert.Equal(strAnswer, mMain.strLastPipeMessage)
            ' the listener serves the next program too
            dtUntil = Date.Now.AddSeconds(20)
            Do
                mCommonCodes.subSendMessage("555")
                Threading.Thread.Sleep(300)
            Loop Until mMain.strLastPipeMessage = "555" OrElse Date.Now > dtUntil
            Assert.Equal("555", mMain.strLastPipeMessage)
        Finally
            ' the listener ends, so that the answers of programs started by later tests (a popup on
            ' this thread) do not reach this process
            objThread.Abort()
            Try : mCommonCodes.subSendMessage("555") : Catch : End Try ' wakes a listener still waiting; none may be left to answer
            objThread.Join(5000)
        End Try
    End Sub

    ''' <summary>A number from the admin or client (settings saved) reloads the team settings from the registry cache; a notice or a SharePoint action code does not.</summary>
    <Fact>
    Public Sub ANumberOnThePipeReloadsTheTeamSettingsCache()
        Using site As New TeamSite
            objTeamSettings.KBListName = "KB"
            mCommonCodes.WriteSettingToRegistry("", "KBListName", "Knowledge Base")
            mMain.InterProcessMessages("555|")
            Assert.Equal("Knowledge Base", objTeamSettings.KBListName)
            ' a text is a notice, not a reload
            mCommonCodes.WriteSettingToRegistry("", "KBListName", "Articles")
            mMain.InterProcessMessages("Please configure the KB list first")
            Assert.Equal("Knowledge Base", objTeamSettings.KBListName)
            ' nor is the client's "ticket 1 raised" (9100 and the ID)
            mMain.InterProcessMessages("91001|")
            Assert.Equal("Knowledge Base", objTeamSettings.KBListName)
        End Using
    End Sub

    ''' <summary>Without the team's settings site nothing is started: the user is told to set the data source.</summary>
    <Fact>
    Public Sub WithoutTheSettingsSiteTheAddinStartsNothing()
        mCommonCodes.DeleteRootKey()
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromLocalCache()
        Assert.False(mMain.CheckIfConnectedToExistingSettings())
    End Sub

    ''' <summary>The hourly due-date check (077) runs only for an admin and when a notification asks for it.</summary>
    <Fact>
    Public Sub TheDueDateCheckTimerRunsOnlyWhenANotificationAsksForIt()
        Using site As New TeamSite
            objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = 0
            objTeamSettings.intNotifyTechniciansOnRespondDateLapsed = 0
            objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed = 0
            objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse = 0
            objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = 0
            objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate = 0
            mMain.ReloadBreachCheck()
            Assert.False(DueDateTimer().Enabled)
            objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = 1
            mMain.ReloadBreachCheck()
            ' the admin program and the process (077) sit beside the add-in
            Assert.True(DueDateTimer().Enabled)
            DueDateTimer().Enabled = False
        End Using
    End Sub

    ''' <summary>The hidden window's hourly timer (a Friend control of the designer).</summary>
    Private Shared Function DueDateTimer() As Timer
        Return CType(GetType(fSilent).GetProperty("timerDueDateLapsedCheck", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(mMain.fSilentForm), Timer)
    End Function

End Class
