''' <summary>
''' The IMAP jobs of the Gmail to MBOX Converter against dovecot on 127.0.0.1, with the account's
''' server and port set through the program's own account settings.
''' </summary>
Public Class ImapJobTests

    Private Function OpenConnector(objServer As DovecotServer) As cImapConnector
        WriteSettingToRegistry("Account", "ImapServer", "127.0.0.1")
        WriteSettingToRegistry("Account", "ImapPort", CStr(objServer.Port))
        ' As fMain.cmdOpen_Click does for the app-password type.
        Return New cImapConnector("alice@example.com", "abcdefghijklmnop")
    End Function

    <Fact>
    Public Sub ListFoldersAndFetchMessage()
        Using objRun As New ProgramRun, objServer As New DovecotServer
            Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
            objServer.Maildir("alice@example.com", "Archive")
            objServer.AddMessage(strInbox, 1, "Bob <bob@example.com>", "Quarterly report", "Figures attached." & vbCrLf & "From the team", New DateTime(2026, 3, 1))
            objServer.AddMessage(strInbox, 2, "Carol <carol@example.com>", "Lunch on Friday", "See you at noon.", New DateTime(2026, 3, 2))
            objServer.Start()

            ' The account's header cache starts empty, as on a fresh installation.
            Dim strCache As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "PeldeNor", "PeldeNor Gmail to MBOX Converter", "Databases", "alice@example.com.sqlite")
            File.Delete(strCache)

            Dim ic As cImapConnector = OpenConnector(objServer)
            Assert.True(ic.Connected)

            Dim tv As New TreeView
            ic.ListImapFoldersToTreeview(tv)
            Dim objAccount As TreeNode = tv.Nodes("alice@example.com")
            Assert.NotNull(objAccount)
            Assert.Equal({"Archive", "INBOX"}, objAccount.Nodes.Cast(Of TreeNode).Select(Function(n) n.Name).OrderBy(Function(s) s).ToArray())

            Dim lv As New ListView, tb As New TextBox, lbl As New Label
            Dim strCaption As String = ic.ListMessagesOfImapFolder(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), "INBOX", lv, tb, lbl)
            Assert.Equal("2 found", lbl.Text)
            Assert.Equal(2, lv.Items.Count)
            ' Newest first, as the list shows it.
            Assert.Equal("Lunch on Friday", lv.Items(0).Text)

            Dim objMessage As GemBox.Email.MailMessage = ic.GetImapMailMessage(lv.Items(1).Name)
            Assert.Equal("Quarterly report", objMessage.Subject)
            Assert.Equal("bob@example.com", objMessage.From(0).Address)
            Assert.Contains("Figures attached.", objMessage.BodyText)
            ic.Disconnect()
            File.Delete(strCache)
        End Using
    End Sub

    ''' <summary>
    ''' The folder export as fProgress runs it for WorkMode eBatchFolderToMbox: the chosen folder of
    ''' the selected account into the chosen MBOX file (single-file setting).
    ''' </summary>
    <Fact>
    Public Sub ExportFolderToMbox()
        Using objRun As New ProgramRun, objServer As New DovecotServer
            Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
            objServer.AddMessage(strInbox, 1, "Bob <bob@example.com>", "Quarterly report", "Figures attached." & vbCrLf & "From the team", New DateTime(2026, 3, 1))
            objServer.AddMessage(strInbox, 2, "Carol <carol@example.com>", "Lunch on Friday", "See you at noon.", New DateTime(2026, 3, 2))
            objServer.AddMessage(strInbox, 3, "Bob <bob@example.com>", "Re: Quarterly report", "Thanks.", New DateTime(2026, 3, 3))
            objServer.Start()

            objSelectedImapConnector = OpenConnector(objServer)
            objGlobalSettings.intCreateMultipleMboxFiles = 0
            blnFilteredApplied = False
            ChosenFolderPath = "INBOX"
            ChosenMboxFile = Path.Combine(objServer.Root, "out", "Inbox.mbox")
            Directory.CreateDirectory(Path.GetDirectoryName(ChosenMboxFile))
            WorkMode = eBatchMode.eBatchFolderToMbox

            ProcessFolderToMBOX(objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing))

            Dim strMbox As String = File.ReadAllText(ChosenMboxFile)
            Dim arrLines() As String = strMbox.Split(CChar(vbLf))
            Assert.Equal(3, arrLines.Count(Function(l) l.StartsWith("From ")))
            Assert.Contains("Subject: Quarterly report", strMbox)
            Assert.Contains("Subject: Lunch on Friday", strMbox)
            Assert.Contains("Subject: Re: Quarterly report", strMbox)
            ' A body line starting with "From " is quoted so it does not start a new message.
            Assert.Contains(">From the team", strMbox)
            objSelectedImapConnector.Disconnect()
        End Using
    End Sub

    ''' <summary>
    ''' With a filter applied, the folder export takes only the messages the IMAP search finds
    ''' (here: from Bob).
    ''' </summary>
    <Fact>
    Public Sub FilteredExportTakesOnlyMatches()
        Using objRun As New ProgramRun, objServer As New DovecotServer
            Dim strInbox As String = objServer.AddUser("alice@example.com", "abcdefghijklmnop")
            objServer.AddMessage(strInbox, 1, "Bob <bob@example.com>", "Quarterly report", "Figures.", New DateTime(2026, 3, 1))
            objServer.AddMessage(strInbox, 2, "Carol <carol@example.com>", "Lunch on Friday", "Noon.", New DateTime(2026, 3, 2))
            objServer.AddMessage(strInbox, 3, "Bob <bob@example.com>", "Re: Quarterly report", "Thanks.", New DateTime(2026, 3, 3))
            objServer.Start()

            Dim ic As cImapConnector = OpenConnector(objServer)
            objGlobalSettings.intCreateMultipleMboxFiles = 0
            enFilterData = New structFilterData With {.fFrom = "bob@example.com", .fTimeValue = "None"}
            blnFilteredApplied = True
            Dim strMboxFile As String = Path.Combine(objServer.Root, "Bob.mbox")
            Try
                Assert.False(ExportFolderToMBOX_Filtered(ic, objRun.NewWorker(), New ComponentModel.DoWorkEventArgs(Nothing), strMboxFile, "INBOX"))
            Finally
                blnFilteredApplied = False
                enFilterData = Nothing
            End Try

            Dim strMbox As String = File.ReadAllText(strMboxFile)
            Assert.Equal(2, strMbox.Split(CChar(vbLf)).Count(Function(l) l.StartsWith("From ")))
            Assert.DoesNotContain("Lunch on Friday", strMbox)
            ic.Disconnect()
        End Using
    End Sub

End Class
