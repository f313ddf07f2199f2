''' <summary>
''' The three EML jobs of the IMAP to EML Converter as fProgress runs them (by WorkMode), against
''' dovecot on 127.0.0.1 through the IMAP connector of 083, plus the rules they rest on.
''' </summary>
Public Class ImapToEmlJobTests

    Private Function NewServer(intMessages As Integer) As DovecotServer
        Dim objServer As New DovecotServer
        Dim strInbox As String = objServer.AddUser("alice@example.com", "secret")
        Dim strArchive As String = objServer.Maildir("alice@example.com", "Archive")
        For i As Integer = 1 To intMessages
            objServer.AddMessage(strInbox, i, "Bob <bob@example.com>", "Report " & i, "Body " & i, New DateTime(2026, 3, 1).AddDays(i))
        Next
        objServer.AddMessage(strArchive, 900, "Carol <carol@example.com>", "Old minutes", "Minutes.", New DateTime(2025, 1, 5))
        objServer.Start()
        Return objServer
    End Function

    Private Function NewOutputFolder(objServer As DovecotServer) As String
        Dim strOut As String = Path.Combine(objServer.Root, "out")
        Directory.CreateDirectory(strOut)
        Return strOut
    End Function

    ''' <summary>
    ''' eBatchPstToPDF (Simple Mode's Export to EML): every message of the checked folders becomes
    ''' an EML file under destination\account\folder, named from its subject.
    ''' </summary>
    <Fact>
    Public Sub CheckedFoldersToEmlFiles()
        Using objServer As DovecotServer = NewServer(2), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "secret")
            Assert.True(ic.Connected)
            Dim tv As New TreeView
            ic.ListImapFoldersToTreeview(tv)
            Assert.Equal({"Archive", "INBOX"}, tv.Nodes("alice@example.com").Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).OrderBy(Function(s) s).ToArray())

            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}, {"Archive", "Archive"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchPstToPDF
            ProcessMailboxToPdf(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strInbox As String = Path.Combine(strPdfDestinationFolder, "alice@example.com", "INBOX")
            Assert.Equal({"Report 1.eml", "Report 2.eml"}, Directory.GetFiles(strInbox).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray())
            Dim objMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(Path.Combine(strInbox, "Report 2.eml"))
            Assert.Equal("Report 2", objMessage.Subject)
            Assert.Equal("bob@example.com", objMessage.From(0).Address)
            Assert.True(File.Exists(Path.Combine(strPdfDestinationFolder, "alice@example.com", "Archive", "Old minutes.eml")))
        End Using
    End Sub

    ''' <summary>
    ''' eBatchEmailsToPDF (Advanced Mode's Emails to EML): the checked e-mails of the list, whose
    ''' UIDs are the keys of colItems, are saved in the destination folder.
    ''' </summary>
    <Fact>
    Public Sub CheckedEmailsToEmlFiles()
        Using objServer As DovecotServer = NewServer(3), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "secret")
            Dim lv As New ListView
            ic.ListMessagesOfImapFolder(objRun.NewWorker(), Nothing, "INBOX", lv, New TextBox, New Label)
            Assert.Equal(3, lv.Items.Count)
            objSelectedImapConnector = ic
            colItems = New Dictionary(Of String, String)
            For Each objItem As ListViewItem In lv.Items
                If objItem.Text <> "Report 2" Then colItems(objItem.Name) = objItem.Text
            Next
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchEmailsToPDF
            ProcesEmailsToPdfs(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Assert.Equal({"Report 1.eml", "Report 3.eml"}, Directory.GetFiles(strPdfDestinationFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray())
        End Using
    End Sub

    ''' <summary>eSingleEmailToPDF (Save Email As): the e-mail shown is saved as the chosen file.</summary>
    <Fact>
    Public Sub SelectedEmailToChosenFile()
        Using objServer As DovecotServer = NewServer(1), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "secret")
            Dim lv As New ListView
            ic.ListMessagesOfImapFolder(objRun.NewWorker(), Nothing, "INBOX", lv, New TextBox, New Label)
            objSelectedEmail = ic.GetImapMailMessage(lv.Items(0).Name)
            strOutputEmailPdfFile = Path.Combine(NewOutputFolder(objServer), "chosen.eml")
            WorkMode = eBatchMode.eSingleEmailToPDF
            ProcessEmailToPdf(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Assert.Contains("Subject: Report 1", File.ReadAllText(strOutputEmlOrFail(strOutputEmailPdfFile)))
        End Using
    End Sub

    Private Function strOutputEmlOrFail(strFile As String) As String
        Assert.True(File.Exists(strFile), strFile & " was not written")
        Return strFile
    End Function

    ''' <summary>An evaluation copy saves at most 50 e-mails of a folder.</summary>
    <Fact>
    Public Sub TrialSavesAtMost50PerFolder()
        Using objServer As DovecotServer = NewServer(52), objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "secret")
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            ProcessMailboxToPdf(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))
            Assert.Equal(50, Directory.GetFiles(Path.Combine(strPdfDestinationFolder, "alice@example.com", "INBOX")).Length)
        End Using
    End Sub

    ''' <summary>
    ''' With a filter applied (sender), the folder export takes only the IMAP search's matches; two
    ''' e-mails of the same subject get a numbered second file instead of overwriting the first.
    ''' </summary>
    <Fact>
    Public Sub FilteredExportTakesMatchesAndKeepsSameNames()
        Using objServer As New DovecotServer, objRun As New ProgramRun
            Dim strInbox As String = objServer.AddUser("alice@example.com", "secret")
            objServer.AddMessage(strInbox, 1, "Bob <bob@example.com>", "Weekly", "One.", New DateTime(2026, 3, 1))
            objServer.AddMessage(strInbox, 2, "Carol <carol@example.com>", "Lunch", "Noon.", New DateTime(2026, 3, 2))
            objServer.AddMessage(strInbox, 3, "Bob <bob@example.com>", "Weekly", "Two.", New DateTime(2026, 3, 3))
            objServer.Start()
            objRun.OpenAccount(objServer, "alice@example.com", "secret")
            enFilterData = New structFilterData With {.fFrom = "bob@example.com", .fTimeValue = "None"}
            blnFilteredApplied = True
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            ProcessMailboxToPdf(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim arrFiles() As String = Directory.GetFiles(Path.Combine(strPdfDestinationFolder, "alice@example.com", "INBOX")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray()
            Assert.Equal({"Weekly.eml", "Weekly001.eml"}, arrFiles)
        End Using
    End Sub

    ''' <summary>
    ''' The list shows a folder in pages of 100, newest first (as fMain pages it): 105 messages
    ''' give two pages, the second holding the 5 oldest, captioned "101-105 of 105".
    ''' </summary>
    <Fact>
    Public Sub FolderListIsPagedBy100()
        Using objServer As DovecotServer = NewServer(105), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "secret")
            Dim lv As New ListView
            Dim strCaption As String = ic.ListMessagesOfImapFolder(objRun.NewWorker(), Nothing, "INBOX", lv, New TextBox, New Label)
            Assert.Equal(100, lv.Items.Count)
            Assert.Equal(2, intTotalPages)
            Assert.Equal("Report 105", lv.Items(0).Text)
            strCaption = ic.ListMessagesOfImapFolderPage(objRun.NewWorker(), Nothing, 2, lv)
            Assert.Equal("101-105 of 105", strCaption)
            Assert.Equal({"Report 1", "Report 2", "Report 3", "Report 4", "Report 5"}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray())
        End Using
    End Sub

End Class
