''' <summary>
''' The M365 to MBOX jobs as fProgress runs them for each WorkMode, over a local mailbox store
''' signed in to as a Microsoft 365 mailbox (address only; the token comes from the sign-in stand-in).
''' </summary>
Public Class M365JobTests

    ''' <summary>
    ''' Simple mode (eBatchMailboxToMbox): the checked folders of the mailbox, one MBOX per folder,
    ''' in a tree under the destination that mirrors the mailbox.
    ''' </summary>
    <Fact>
    Public Sub ExportCheckedFoldersOfMailbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            Dim strProjects As String = objRun.Folder("carol@contoso.example", "Inbox/Projects")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures attached." & vbCrLf & "From the team", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Lunch on Friday", "See you at noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strProjects, "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))
            objGlobalSettings.intCreateMultipleMboxFiles = 0

            Dim tv As New TreeView
            Assert.NotNull(objRun.Connect("Carol@Contoso.example", tv))
            Assert.Equal(2, CollectCheckedFolders(tv))
            strPdfDestinationFolder = Path.Combine(objRun.Root, "out")
            WorkMode = eBatchMode.eBatchMailboxToMbox

            ExportMailboxToMBOXs(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strInboxMbox As String = Path.Combine(strPdfDestinationFolder, "carol@contoso.example", "Inbox.mbox")
            Assert.Equal(2, ProgramRun.CountMessages(strInboxMbox))
            Assert.Contains(">From the team", File.ReadAllText(strInboxMbox))
            Assert.Equal(1, ProgramRun.CountMessages(Path.Combine(strPdfDestinationFolder, "carol@contoso.example", "Inbox", "Projects.mbox")))
        End Using
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchFolderToMbox) with a filter applied: the chosen folder into the chosen
    ''' MBOX file, only the messages the search finds (keyword "report").
    ''' </summary>
    <Fact>
    Public Sub ExportFilteredFolderToMbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Re: figures", "The report is fine.", New DateTime(2026, 3, 3))
            objGlobalSettings.intCreateMultipleMboxFiles = 0
            objSelectedMailAccountConnector = objRun.Connect("carol@contoso.example")
            enFilterData = New structFilterData With {.fKeyword = "report", .fTimeValue = "None"}
            blnFilteredApplied = True
            ChosenFolderId = "Inbox"
            ChosenFolderPath = "Inbox"
            ChosenMboxFile = Path.Combine(objRun.Root, "Report.mbox")
            WorkMode = eBatchMode.eBatchFolderToMbox

            ProcessFolderToMBOX(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Assert.Equal(2, ProgramRun.CountMessages(ChosenMboxFile))
            Assert.DoesNotContain("Lunch on Friday", File.ReadAllText(ChosenMboxFile))
        End Using
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchEmailsToMbox): the checked e-mails are appended to an existing MBOX.
    ''' </summary>
    <Fact>
    Public Sub AppendCheckedEmailsToExistingMbox()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))
            ChosenMboxFile = Path.Combine(objRun.Root, "Existing.mbox")
            File.WriteAllText(ChosenMboxFile, "From old@example.com Mon Jan  5 10:00:00 2026" & vbLf & "From: old@example.com" & vbLf &
                              "Subject: Kept message" & vbLf & vbLf & "Old body." & vbLf & vbLf)
            objSelectedMailAccountConnector = objRun.Connect("carol@contoso.example")
            Dim lv As New ListView, tbPages As New TextBox, lblFound As New Label
            objSelectedMailAccountConnector.ListMessagesOfFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "Inbox", lv, tbPages, lblFound)
            Assert.Equal("2 found", lblFound.Text)
            Assert.Equal("1-2 of 2", tbPages.Text)
            ' As fMain.cmdSaveSelected_Click takes the checked items: the older one only.
            colItems(lv.Items(1).Name) = lv.Items(1).Text
            WorkMode = eBatchMode.eBatchEmailsToMbox

            ExportEmailsToExistingMBOX(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strMbox As String = File.ReadAllText(ChosenMboxFile)
            Assert.Equal(2, ProgramRun.CountMessages(ChosenMboxFile))
            Assert.Contains("Kept message", strMbox)
            Assert.Contains("Quarterly report", strMbox)
        End Using
    End Sub

    ''' <summary>
    ''' The split option "by count" writes one MBOX per intEmailsCount messages, named with the
    ''' range it holds.
    ''' </summary>
    <Fact>
    Public Sub SplitByCountWritesRanges()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            For i As Integer = 1 To 5
                objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Note " & i, "Text " & i, New DateTime(2026, 1, 1).AddHours(i))
            Next
            objGlobalSettings.intCreateMultipleMboxFiles = 1
            objGlobalSettings.intMboxCopies = 1
            objGlobalSettings.intEmailsCount = 2
            Dim objConnector As c365Connector = objRun.Connect("carol@contoso.example")
            Dim strMboxFile As String = Path.Combine(objRun.Root, "Inbox.mbox")

            ExportFolderToMBOX(objConnector, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), strMboxFile, "Inbox", True)

            Dim arrFiles() As String = Directory.GetFiles(objRun.Root, "Inbox*.mbox").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
            Assert.Equal(3, arrFiles.Length)
            Assert.Equal(5, arrFiles.Sum(Function(f) ProgramRun.CountMessages(Path.Combine(objRun.Root, f))))
            Assert.Contains("Inbox [1 to 2].mbox", arrFiles)
        End Using
    End Sub

    ''' <summary>The evaluation copy exports at most 50 messages of a folder and says so.</summary>
    <Fact>
    Public Sub TrialExportsAtMostFiftyPerFolder()
        Using objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            For i As Integer = 1 To 53
                objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Note " & i, "Text " & i, New DateTime(2026, 1, 1).AddHours(i))
            Next
            objGlobalSettings.intCreateMultipleMboxFiles = 0
            Dim objConnector As c365Connector = objRun.Connect("carol@contoso.example")
            Dim strMboxFile As String = Path.Combine(objRun.Root, "Inbox.mbox")

            ' As the batch export calls it (its one trial prompt comes after all mailboxes).
            Assert.True(ExportFolderToMBOX(objConnector, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), strMboxFile, "Inbox", True))

            Assert.Equal(50, ProgramRun.CountMessages(strMboxFile))
        End Using
    End Sub

    ''' <summary>A mailbox the store does not hold cannot be signed in to.</summary>
    <Fact>
    Public Sub UnknownMailboxIsRefused()
        Using objRun As New ProgramRun
            Dim tv As New TreeView
            Assert.Null(objRun.Connect("nobody@contoso.example", tv))
            Assert.Equal(0, tv.Nodes.Count)
        End Using
    End Sub
End Class
