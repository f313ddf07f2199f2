''' <summary>
''' The M365 to MSG jobs as the progress window runs them for each WorkMode, over a local mailbox
''' store signed in to as a Microsoft 365 mailbox (address only; the token comes from the sign-in
''' stand-in), then the rules they rest on.
''' </summary>
Public Class M365ToMsgJobTests

    ''' <summary>
    ''' Simple mode (eBatchAccountToMsg): the checked folders of the mailbox, one .msg per e-mail, in
    ''' a tree under the destination that mirrors the mailbox (without the counts the tree shows).
    ''' </summary>
    <Fact>
    Public Sub BatchExportsCheckedFoldersToMsgFiles()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(objRun.Folder("carol@contoso.example", "Inbox/Projects"), "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))
            Dim tv As New TreeView
            Assert.NotNull(objRun.Connect("Carol@Contoso.example", tv))
            ' As frmBatchConvert.ScanPSTNodes collects them: folder id to the path the tree shows.
            Dim colFolders As New Dictionary(Of String, String)
            For Each objNode As TreeNode In tv.Nodes(0).Nodes.Find("Inbox", False).Concat(tv.Nodes(0).Nodes.Find("Inbox/Projects", True))
                colFolders(objNode.Name) = Replace(objNode.FullPath, "carol@contoso.example\", "")
            Next
            Assert.Equal("Inbox (2)\Projects (1)", colFolders("Inbox/Projects"))
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {{"carol@contoso.example", colFolders}}
            WorkMode = eBatchMode.eBatchAccountToMsg

            Assert.Equal(DialogResult.OK, objRun.RunProgress())

            Dim strOut As String = Path.Combine(objRun.Output, "carol@contoso.example", "Inbox")
            Assert.Equal({"Lunch on Friday", "Quarterly report"}, ProgramRun.Subjects(strOut))
            Assert.True(File.Exists(Path.Combine(strOut, "Projects", "Project plan.msg")))
        End Using
    End Sub

    ''' <summary>
    ''' Advanced mode (eBatchFolderToMsg) with a filter applied: only the messages the search finds
    ''' (keyword "report") of the chosen folder; their Reply-To is cleared.
    ''' </summary>
    <Fact>
    Public Sub AdvancedExportsFilteredFolderToMsgFiles()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Re: figures", "The report is fine.", New DateTime(2026, 3, 3))
            objSelectedMailAccountConnector = objRun.Connect("carol@contoso.example")
            enFilterData = New structFilterData With {.fKeyword = "report", .fTimeValue = "None"}
            blnFilteredApplied = True
            ChosenFolderId = "Inbox"
            ChosenFolderPath = "Inbox"
            WorkMode = eBatchMode.eBatchFolderToMsg

            Assert.Equal(DialogResult.OK, objRun.RunProgress())

            Assert.Equal({"Quarterly report", "Re: figures"}, ProgramRun.Subjects(objRun.Output))
            Assert.Equal(0, GemBox.Email.MailMessage.Load(Path.Combine(objRun.Output, "Re_ figures.msg")).ReplyTo.Count)
        End Using
    End Sub

    ''' <summary>Advanced mode (eBatchEmailsToMsg): the checked e-mails of the list only.</summary>
    <Fact>
    Public Sub AdvancedExportsCheckedEmailsToMsgFiles()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Project plan", "Milestones.", New DateTime(2026, 3, 3))
            objSelectedMailAccountConnector = objRun.Connect("carol@contoso.example")
            Dim lv As New ListView, tbPages As New TextBox, lblFound As New Label
            objSelectedMailAccountConnector.ListMessagesOfFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "Inbox", lv, tbPages, lblFound)
            ' As fMain.cmdSaveSelected_Click takes the checked items: the older one only.
            colItems(lv.Items(1).Name) = lv.Items(1).Text
            WorkMode = eBatchMode.eBatchEmailsToMsg

            Assert.Equal(DialogResult.OK, objRun.RunProgress())

            Assert.Equal({"Quarterly report"}, ProgramRun.Subjects(objRun.Output))
            Assert.Empty(colItems)
        End Using
    End Sub

    ''' <summary>The evaluation copy exports at most 50 messages of a folder and says the cap hit.</summary>
    <Fact>
    Public Sub TrialExportsAtMostFiftyPerFolder()
        Using objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            For i As Integer = 1 To 53
                objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Note " & i, "Text " & i, New DateTime(2026, 1, 1).AddHours(i))
            Next
            Dim objConnector As c365Connector = objRun.Connect("carol@contoso.example")

            Assert.True(ExportFolderToMsgFiles(objConnector, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), objRun.Output, "Inbox"))

            Assert.Equal(50, Directory.GetFiles(objRun.Output, "*.msg").Length)
        End Using
    End Sub

    ''' <summary>E-mails with the same subject never overwrite each other's file.</summary>
    <Fact>
    Public Sub SameSubjectGetsNumberedFile()
        Using objRun As New ProgramRun
            Dim strInbox As String = objRun.Folder("carol@contoso.example", "Inbox")
            objRun.AddMessage(strInbox, "Bob <bob@example.com>", "Status", "One.", New DateTime(2026, 3, 1))
            objRun.AddMessage(strInbox, "Dan <dan@example.com>", "Status", "Two.", New DateTime(2026, 3, 2))
            Dim objConnector As c365Connector = objRun.Connect("carol@contoso.example")

            Assert.False(ExportFolderToMsgFiles(objConnector, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), objRun.Output, "Inbox"))

            Assert.True(File.Exists(Path.Combine(objRun.Output, "Status.msg")))
            Assert.True(File.Exists(Path.Combine(objRun.Output, "Status (1).msg")))
        End Using
    End Sub

    ''' <summary>A mailbox the store does not hold cannot be signed in to.</summary>
    <Fact>
    Public Sub UnknownMailboxIsRefused()
        Using objRun As New ProgramRun
            Assert.False(New c365Connector("nobody@contoso.example").Connected)
        End Using
    End Sub

    ''' <summary>The filter window's "In the last 7 days" sets the last seven days up to today.</summary>
    <Fact>
    Public Sub FilterPeriodOfFilterWindowSetsDates()
        Using objRun As New ProgramRun
            Dim frmFilter As New frmFilters

            GetTimePeriod("In the last 7 days", frmFilter)

            Assert.Equal(Today.AddDays(-7), enFilterData.dteStartDate)
            Assert.Equal(Today, enFilterData.dteEndDate)
        End Using
    End Sub
End Class
