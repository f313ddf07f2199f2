''' <summary>
''' The Exchange to MBOX jobs as fProgress runs them for each WorkMode, over a local mailbox store
''' signed in to as an on-premises Exchange account.
''' </summary>
Public Class ExchangeJobTests

    ''' <summary>
    ''' Simple mode (eBatchMailboxToMbox): the checked folders of the mailbox, one MBOX per folder,
    ''' in a tree under the destination that mirrors the mailbox.
    ''' </summary>
    <Fact>
    Public Sub ExportCheckedFoldersOfMailbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("alice@example.com", "Inbox", "s3cret")
            Dim strProjects As String = objRun.Folder("alice@example.com", "Inbox/Projects")
            objRun.Folder("alice@example.com", "Drafts")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures attached." & vbCrLf & "From the team", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Carol <carol@example.com>", "Lunch on Friday", "See you at noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strProjects, "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))

            Dim tv As New TreeView
            Assert.NotNull(objRun.Connect("alice@example.com", "s3cret", tv))
            ' Non-empty folders start checked; the empty Drafts does not.
            Assert.Equal(2, CollectCheckedFolders(tv))
            strPdfDestinationFolder = Path.Combine(objRun.Root, "out")
            WorkMode = eBatchMode.eBatchMailboxToMbox

            ExportMailboxToMBOXs(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strInboxMbox As String = Path.Combine(strPdfDestinationFolder, "alice@example.com", "Inbox.mbox")
            Dim strProjectsMbox As String = Path.Combine(strPdfDestinationFolder, "alice@example.com", "Inbox", "Projects.mbox")
            Assert.Equal(2, ProgramRun.CountMessages(strInboxMbox))
            Dim strMbox As String = File.ReadAllText(strInboxMbox)
            Assert.Contains("Quarterly report", strMbox)
            Assert.Contains("Lunch on Friday", strMbox)
            ' A body line starting with "From " is quoted so it does not start a new message.
            Assert.Contains(">From the team", strMbox)
            Assert.Equal(1, ProgramRun.CountMessages(strProjectsMbox))
            Assert.False(File.Exists(Path.Combine(strPdfDestinationFolder, "alice@example.com", "Drafts.mbox")))
        End Using
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchFolderToMbox) with a filter applied: the chosen folder into the chosen
    ''' MBOX file, only the messages the search finds (from Bob).
    ''' </summary>
    <Fact>
    Public Sub ExportFilteredFolderToMbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("alice@example.com", "Inbox", "s3cret")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Carol <carol@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Re: Quarterly report", "Thanks.", New DateTime(2026, 3, 3))

            objSelectedMailAccountConnector = objRun.Connect("alice@example.com", "s3cret")
            enFilterData = New structFilterData With {.fFrom = "bob@example.com", .fTimeValue = "None"}
            blnFilteredApplied = True
            ChosenFolderId = "Inbox"
            ChosenFolderPath = "Inbox"
            ChosenMboxFile = Path.Combine(objRun.Root, "Bob.mbox")
            WorkMode = eBatchMode.eBatchFolderToMbox

            ProcessFolderToMBOX(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Assert.Equal(2, ProgramRun.CountMessages(ChosenMboxFile))
            Assert.DoesNotContain("Lunch on Friday", File.ReadAllText(ChosenMboxFile))
        End Using
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchEmailsToMbox): the checked e-mails of the listed page are appended to
    ''' an existing MBOX file, which keeps what it held.
    ''' </summary>
    <Fact>
    Public Sub AppendCheckedEmailsToExistingMbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("alice@example.com", "Inbox", "s3cret")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Carol <carol@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))
            ChosenMboxFile = Path.Combine(objRun.Root, "Existing.mbox")
            File.WriteAllText(ChosenMboxFile, "From old@example.com Mon Jan  5 10:00:00 2026" & vbLf & "From: old@example.com" & vbLf &
                              "Subject: Kept message" & vbLf & vbLf & "Old body." & vbLf & vbLf)

            objSelectedMailAccountConnector = objRun.Connect("alice@example.com", "s3cret")
            Dim lv As New ListView, tbPages As New TextBox, lblFound As New Label
            objSelectedMailAccountConnector.ListMessagesOfFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "Inbox", lv, tbPages, lblFound)
            Assert.Equal("3 found", lblFound.Text)
            ' Newest first; the user unchecks the newest.
            Assert.Equal("Project plan", lv.Items(0).Text)
            lv.Items(0).Checked = False
            ' As fMain.cmdSaveSelected_Click takes the checked items (the list here has no window).
            For Each objItem As ListViewItem In lv.Items.Cast(Of ListViewItem).Where(Function(i) i.Checked)
                colItems(objItem.Name) = objItem.Text
            Next
            WorkMode = eBatchMode.eBatchEmailsToMbox

            ExportEmailsToExistingMBOX(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strMbox As String = File.ReadAllText(ChosenMboxFile)
            Assert.Equal(3, ProgramRun.CountMessages(ChosenMboxFile))
            Assert.Contains("Kept message", strMbox)
            Assert.Contains("Quarterly report", strMbox)
            Assert.DoesNotContain("Project plan", strMbox)
        End Using
    End Sub

    ''' <summary>The evaluation copy exports at most 50 messages of a folder.</summary>
    <Fact>
    Public Sub TrialExportsAtMostFiftyPerFolder()
        Using objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            Dim strInbox As String = objRun.Folder("alice@example.com", "Inbox")
            For i As Integer = 1 To 53
                objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Note " & i, "Text " & i, New DateTime(2026, 1, 1).AddHours(i))
            Next
            Dim objConnector As cExchangeConnector = objRun.Connect("alice@example.com", "")
            Dim strMboxFile As String = Path.Combine(objRun.Root, "Inbox.mbox")

            ExportFolderToMBOX(objConnector, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), strMboxFile, "Inbox")

            Assert.Equal(50, ProgramRun.CountMessages(strMboxFile))
        End Using
    End Sub

    ''' <summary>A wrong password is refused: no connector is kept and no folder is listed.</summary>
    <Fact>
    Public Sub WrongPasswordIsRefused()
        Using objRun As New ProgramRun
            objRun.Folder("alice@example.com", "Inbox", "s3cret")
            Dim tv As New TreeView
            Assert.Null(objRun.Connect("alice@example.com", "wrong", tv))
            Assert.Equal(0, tv.Nodes.Count)
            Assert.False(objMailAccountConnectors.ContainsKey("alice@example.com"))
        End Using
    End Sub

    ''' <summary>The filter's keyword, sender and date terms become one search query.</summary>
    <Fact>
    Public Sub FilterBuildsSearchQuery()
        Using objRun As New ProgramRun
            objRun.Folder("alice@example.com", "Inbox")
            Dim objConnector As cExchangeConnector = objRun.Connect("alice@example.com", "")
            enFilterData = New structFilterData With {.fKeyword = "report", .fIn = 0, .fFrom = "bob", .fTimeValue = "On", .dteStartDate = New Date(2026, 3, 1)}
            Assert.Equal("subject:""report"" AND from:""bob"" AND received:03/01/2026", objConnector.getSearchQuery())
        End Using
    End Sub

    ''' <summary>
    ''' An Office 365 account signs in with an OAuth token from the identity platform (its stand-in
    ''' here) instead of a password, and its folders are listed.
    ''' </summary>
    <Fact>
    Public Sub Office365AccountSignsInWithToken()
        Using objRun As New ProgramRun
            objRun.Folder("alice@example.com", "Inbox", "s3cret")
            Dim objAccount As New cAccount With {.Email = "alice@example.com", .ExchangeType = enExchangeType.eOffice365ExchangeOnline}
            Dim tv As New TreeView
            Dim objConnector As cExchangeConnector = ConnectMailbox(objAccount, tv)
            Assert.NotNull(objConnector)
            Assert.Equal("Inbox", tv.Nodes("alice@example.com").Nodes(0).Name)
        End Using
    End Sub
End Class
