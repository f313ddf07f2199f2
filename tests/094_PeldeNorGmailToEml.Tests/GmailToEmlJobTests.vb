''' <summary>
''' The three EML jobs of the Gmail to EML Converter as fProgress runs them (by WorkMode), against
''' dovecot on 127.0.0.1 (the Gmail server of the account settings pointed at it), plus the rules
''' they rest on.
''' </summary>
Public Class GmailToEmlJobTests

    Private Function NewServer(intMessages As Integer) As DovecotServer
        Dim objServer As New DovecotServer
        Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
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

    Private Function FileNames(strFolder As String) As String()
        Return Directory.GetFiles(strFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(s) s).ToArray()
    End Function

    ''' <summary>eBatchAccountToEml: the checked folders of all accounts, under destination\account\folder.</summary>
    <Fact>
    Public Sub CheckedFoldersToEmlFiles()
        Using objServer As DovecotServer = NewServer(2), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Assert.True(ic.Connected)
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {"alice@example.com", New Dictionary(Of String, String) From {{"INBOX", "INBOX"}, {"Archive", "Archive"}}}}
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchAccountToEml
            ProcessMailboxToMsgFiles(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strInbox As String = Path.Combine(strPdfDestinationFolder, "alice@example.com", "INBOX")
            Assert.Equal({"Report 1.eml", "Report 2.eml"}, FileNames(strInbox))
            Dim objMessage As GemBox.Email.MailMessage = GemBox.Email.MailMessage.Load(Path.Combine(strInbox, "Report 1.eml"))
            Assert.Equal("bob@example.com", objMessage.From(0).Address)
            Assert.Equal({"Old minutes.eml"}, FileNames(Path.Combine(strPdfDestinationFolder, "alice@example.com", "Archive")))
        End Using
    End Sub

    ''' <summary>eBatchFolderToEml: the folder chosen in the tree, straight into the destination.</summary>
    <Fact>
    Public Sub ChosenFolderToEmlFiles()
        Using objServer As DovecotServer = NewServer(3), objRun As New ProgramRun
            objSelectedImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            ChosenFolderPath = "INBOX"
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchFolderToEml
            ProcessFolderToMsgFiles(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))
            Assert.Equal({"Report 1.eml", "Report 2.eml", "Report 3.eml"}, FileNames(strPdfDestinationFolder))
        End Using
    End Sub

    ''' <summary>eBatchEmailsToEml: the checked e-mails of the list (UIDs in colItems).</summary>
    <Fact>
    Public Sub CheckedEmailsToEmlFiles()
        Using objServer As DovecotServer = NewServer(3), objRun As New ProgramRun
            Dim ic As cImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            Dim lv As New ListView
            ic.ListMessagesOfImapFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "INBOX", lv, New TextBox, New Label)
            Assert.Equal(3, lv.Items.Count)
            objSelectedImapConnector = ic
            colItems = New Dictionary(Of String, String)
            For Each objItem As ListViewItem In lv.Items
                If objItem.Text = "Report 2" Then colItems(objItem.Name) = objItem.Text
            Next
            strPdfDestinationFolder = NewOutputFolder(objServer)
            WorkMode = eBatchMode.eBatchEmailsToEml
            ProcesEmailsToMsgFiles(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))
            Assert.Equal({"Report 2.eml"}, FileNames(strPdfDestinationFolder))
        End Using
    End Sub

    ''' <summary>
    ''' With a filter applied (a subject keyword), the folder export takes only the IMAP search's
    ''' matches.
    ''' </summary>
    <Fact>
    Public Sub FilteredFolderExportTakesOnlyMatches()
        Using objServer As DovecotServer = NewServer(3), objRun As New ProgramRun
            objSelectedImapConnector = objRun.OpenAccount(objServer, "alice@example.com", "abcdefghijklmnop")
            enFilterData = New structFilterData With {.fKeyword = "Report 3", .fIn = 0, .fTimeValue = "None"}
            blnFilteredApplied = True
            ChosenFolderPath = "INBOX"
            strPdfDestinationFolder = NewOutputFolder(objServer)
            ProcessFolderToMsgFiles(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))
            Assert.Equal({"Report 3.eml"}, FileNames(strPdfDestinationFolder))
        End Using
    End Sub

End Class
