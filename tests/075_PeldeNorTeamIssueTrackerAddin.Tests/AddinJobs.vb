''' <summary>
''' The add-in in Outlook (the host example), as a technician uses it: start-up, raising a ticket
''' from the selected mail in a list (through the client, 036), a new empty KB article and a KB
''' article from the mail (draft posts), the about box.
''' </summary>
Public Class AddinJobs

    <Fact>
    Public Sub StartUpRunsMainAfterFiveSecondsAndMakesTheDraftFolders()
        Using site As New TeamSite
            Dim strOut As String = site.RunHost("")
            Assert.Contains("Team Issue Tracker (", strOut)
            Assert.Contains("dnPublishToE", strOut)
            ' mMain.subMain (started by fSilent's 5 s timer) sets up the ticket and KB draft folders
            Assert.Empty(site.DraftItems("Issue Tracker Tickets"))
            Assert.Empty(site.DraftItems("Issue Tracker KB"))
            Assert.Contains("Issue Tracker KB", IO.Directory.GetDirectories(IO.Path.Combine(site.MailRoot, "Mailbox", "Drafts")).Select(Function(d) IO.Path.GetFileName(d)))
        End Using
    End Sub

    <Fact>
    Public Sub RaiseTicketInTheListPublishesTheSelectedMailThroughTheClient()
        Using site As New TeamSite
            Dim strOut As String = site.RunHost("dnPublishToE/" & site.ListKey)
            Assert.Contains("Click: dnPublishToE/", strOut)
            Dim dtUntil As Date = Date.Now.AddSeconds(180)
            Do Until site.TicketTitles().Contains(site.MailSubject) OrElse Date.Now > dtUntil
                Threading.Thread.Sleep(1000)
            Loop
            Assert.Contains(site.MailSubject, site.TicketTitles())
        End Using
    End Sub

    <Fact>
    Public Sub NewEmptyKBOpensAKBDraftPost()
        Using site As New TeamSite
            site.RunHost("cmdNewKBE")
            Dim colKB = site.DraftItems("Issue Tracker KB")
            Assert.Single(colKB)
            Assert.Equal(TIT_KB_MESSAGE_CLASSS, CStr(colKB(0).MessageClass))
        End Using
    End Sub

    <Fact>
    Public Sub ConvertToKBMakesAKBDraftFromTheSelectedMail()
        Using site As New TeamSite
            site.RunHost("cmdConvertToKBE")
            Dim colKB = site.DraftItems("Issue Tracker KB")
            Assert.Single(colKB)
            Assert.Equal(site.MailSubject, CStr(colKB(0).Subject))
            Assert.Contains("jams on every second page", CStr(colKB(0).HTMLBody))
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Using site As New TeamSite
            Dim strOut As String = site.RunHost("cmdAboutE")
            Assert.Contains("[window] About", strOut)
            Assert.Contains("Version " & GetType(AddinModule).Assembly.GetName().Version.ToString, strOut)
        End Using
    End Sub

    ''' <summary>Without a KB list the team has not set one up: no draft is made.</summary>
    <Fact>
    Public Sub NewKBWithoutAKBListMakesNoDraft()
        Using site As New TeamSite(blnKBList:=False)
            Dim strOut As String = site.RunHost("cmdNewKBE")
            Assert.Contains("Click: cmdNewKBE", strOut)
            Assert.Empty(site.DraftItems("Issue Tracker KB"))
        End Using
    End Sub

    ''' <summary>
    ''' E-mail monitoring: the Inbox is monitored for the list and its unprocessed mail is published
    ''' at start-up (My Options > Tickets Automation).
    ''' </summary>
    <Fact>
    Public Sub MonitoredFolderPublishesItsMailAtStartUp()
        Using site As New TeamSite
            objTeamSettings.objMonitoredFolderSettingsList = New cMonitoredFolderDataList
            objTeamSettings.objMonitoredFolderSettingsList.dicList.Add("\\Mailbox\Inbox", New cMonitoredFolderData With {.FolderPath = "\\Mailbox\Inbox", .SharePointList = site.ListKey, .Active = 1, .ActionMode = LANG_BOTH})
            objTeamSettings.SaveMonitoredFolderListToRegistry()
            mCommonCodes.WriteSettingToRegistry("", "intPublishUnprocessedItemsAtStartup", "1")
            TeamSite.FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            site.RunHost("")
            Dim dtUntil As Date = Date.Now.AddSeconds(180)
            Do Until site.TicketTitles().Contains(site.MailSubject) OrElse Date.Now > dtUntil
                Threading.Thread.Sleep(1000)
            Loop
            Assert.Contains(site.MailSubject, site.TicketTitles())
        End Using
    End Sub

End Class
