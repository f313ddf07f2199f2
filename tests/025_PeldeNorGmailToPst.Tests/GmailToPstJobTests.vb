''' <summary>
''' The PST jobs of the Gmail to PST Converter as frmBatchConvert sets them up and fProgress runs
''' them (by WorkMode), against dovecot on 127.0.0.1 (the Gmail server of the account settings
''' pointed at it); each PST is read back through the Redemption stand-in. Then the rules they
''' rest on: the filter, the trial cap and a failed login.
''' </summary>
<Collection("GmailToPst")>
Public Class GmailToPstJobTests

    Private Const USER As String = "alice@example.com", PASSWORD As String = "abcdefghijklmnop"

    Private Function NewServer(intMessages As Integer) As DovecotServer
        Dim objServer As New DovecotServer
        Dim strInbox As String = objServer.AddUser(USER, PASSWORD)
        For i As Integer = 1 To intMessages
            objServer.AddMessage(strInbox, i, "Bob <bob@example.com>", "Report " & i, "Body " & i, New DateTime(2026, 3, 1).AddDays(i Mod 28))
        Next
        objServer.AddMessage(objServer.Maildir(USER, "Archive"), 9000, "Carol <carol@example.com>", "Old minutes", "Minutes.", New DateTime(2025, 1, 5))
        objServer.Start()
        Return objServer
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, strName As String) As T
        Return CType(f.GetType().GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(f), T)
    End Function

    Private Function OutFile(objServer As DovecotServer, strName As String) As String
        Directory.CreateDirectory(Path.Combine(objServer.Root, "out"))
        Return Path.Combine(objServer.Root, "out", strName)
    End Function

    ''' <summary>eBatchAccountToPst through fProgress: the checked folders of the account into one new PST.</summary>
    <Fact>
    Public Sub CheckedFoldersOfAccountsToNewPst()
        Using objServer = NewServer(2), objRun As New ProgramRun
            Assert.True(objRun.OpenAccount(objServer, USER, PASSWORD).Connected)
            colFoldersCollection = New Dictionary(Of String, Dictionary(Of String, String)) From {
                {USER, New Dictionary(Of String, String) From {{"INBOX", "INBOX"}, {"Archive", "Archive"}}}}
            OutputPstFile = OutFile(objServer, "alice.pst")
            Assert.Equal(DialogResult.OK, objRun.RunProgress(eBatchMode.eBatchAccountToPst))
            Assert.Empty(objRun.Texts)
            Assert.Equal({"Archive:Old minutes", "INBOX:Report 1", "INBOX:Report 2"}, ProgramRun.ReadPst(OutputPstFile))
        End Using
    End Sub

    ''' <summary>eBatchFolderToPst into an existing PST: the folder chosen in frmPST receives the chosen Gmail folder.</summary>
    <Fact>
    Public Sub FolderToExistingPstFolderChosenInFrmPst()
        Using objServer = NewServer(3), objRun As New ProgramRun
            objSelectedImapConnector = objRun.OpenAccount(objServer, USER, PASSWORD)
            Dim strPst As String = OutFile(objServer, "existing.pst")
            Dim s As New Redemption.RDOSession()
            s.LogonPstStore(strPst, 2, "Existing").IPMRootFolder.Folders.Add("Imported")
            s.Logoff()
            Dim objFolder As New frmPST With {.PstFile = strPst}
            Dim objResult As DialogResult
            objRun.Answering(Sub() objResult = objFolder.ShowDialog(),
                             Function(f)
                                 Dim tv = Ctl(Of TreeView)(f, "tvPST")
                                 Dim n = tv.Nodes.Find(tv.Nodes.Cast(Of TreeNode).SelectMany(Function(r) r.Nodes.Cast(Of TreeNode)).FirstOrDefault(Function(x) x.Text.StartsWith("Imported"))?.Name, True)
                                 If n.Length > 0 Then tv.SelectedNode = n(0) : Ctl(Of Button)(f, "cmdOK").PerformClick()
                                 Return True
                             End Function)
            Assert.Equal(DialogResult.OK, objResult)
            RdoFolderPath = objFolder.RdoFolderPath
            ChosenFolderPath = "INBOX"
            Assert.Equal(DialogResult.OK, objRun.RunProgress(eBatchMode.eBatchFolderToPst))
            Assert.Contains(objRun.Texts, Function(t) t.Contains("3 emails successfully exported to the PST folder"))
            Assert.Equal({"Imported:Report 1", "Imported:Report 2", "Imported:Report 3"}, ProgramRun.ReadPst(strPst))
        End Using
    End Sub

    ''' <summary>eBatchFolderToPst into a new PST (blnCreateNewPstFile): the folder lands in its Inbox.</summary>
    <Fact>
    Public Sub FolderToNewPst()
        Using objServer = NewServer(2), objRun As New ProgramRun
            objSelectedImapConnector = objRun.OpenAccount(objServer, USER, PASSWORD)
            ChosenFolderPath = "Archive"
            OutputPstFile = OutFile(objServer, "Archive.pst")
            blnCreateNewPstFile = True
            Assert.Equal(DialogResult.OK, objRun.RunProgress(eBatchMode.eBatchFolderToPst))
            Assert.Contains(objRun.Texts, Function(t) t.Contains("1 emails successfully exported to new PST file 'Archive.pst'"))
            Assert.Equal({"Inbox:Old minutes"}, ProgramRun.ReadPst(OutputPstFile))
        End Using
    End Sub

    ''' <summary>
    ''' Filter (the batch form's filter button, frmFilters: subject keyword and sender): the export
    ''' then takes only the IMAP search's matches.
    ''' </summary>
    <Fact>
    Public Sub FilteredFolderExportTakesOnlyMatches()
        Using objServer = NewServer(3), objRun As New ProgramRun
            objSelectedImapConnector = objRun.OpenAccount(objServer, USER, PASSWORD)
            Dim objBatch As New frmBatchConvert
            objRun.Answering(Sub() GetType(frmBatchConvert).GetMethod("cbFilterPst_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(objBatch, {Nothing, EventArgs.Empty}),
                             Function(f)
                                 If Not TypeOf f Is frmFilters Then Return False
                                 Ctl(Of TextBox)(f, "tbKeywords").Text = "Report 2"
                                 Ctl(Of TextBox)(f, "tbFrom").Text = "bob@example.com"
                                 Ctl(Of Button)(f, "cmdOK").PerformClick()
                                 Return True
                             End Function)
            objBatch.Dispose()
            Assert.True(blnFilteredApplied)
            ChosenFolderPath = "INBOX"
            OutputPstFile = OutFile(objServer, "filtered.pst")
            blnCreateNewPstFile = True
            objRun.RunProgress(eBatchMode.eBatchFolderToPst)
            Assert.Equal({"Inbox:Report 2"}, ProgramRun.ReadPst(OutputPstFile))
        End Using
    End Sub

    ''' <summary>An evaluation copy exports at most 500 messages of a folder.</summary>
    <Fact>
    Public Sub TrialExportsAtMost500MessagesPerFolder()
        Using objServer = NewServer(501), objRun As New ProgramRun
            Assert.True(blnEval And Not blnRegistered)
            objSelectedImapConnector = objRun.OpenAccount(objServer, USER, PASSWORD)
            ChosenFolderPath = "INBOX"
            OutputPstFile = OutFile(objServer, "trial.pst")
            blnCreateNewPstFile = True
            objRun.RunProgress(eBatchMode.eBatchFolderToPst)
            Assert.Equal(500, ProgramRun.ReadPst(OutputPstFile).Length)
        End Using
    End Sub

    ''' <summary>
    ''' Add account (frmBatchConvert, frmLogin with Remember): a login the server refuses is
    ''' reported, opens no connector and takes the just-saved account off the stored list again.
    ''' </summary>
    <Fact>
    Public Sub FailedLoginRemovesTheSavedAccount()
        Using objServer = NewServer(1), objRun As New ProgramRun
            objRun.PointAtServer(objServer)
            Dim objBatch As New frmBatchConvert
            Dim mi = GetType(frmBatchConvert).GetMethod("cmdAddAccounts_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            objRun.Answering(Sub() mi.Invoke(objBatch, {Nothing, EventArgs.Empty}),
                             Function(f)
                                 If Not TypeOf f Is frmLogin Then Return False
                                 Ctl(Of TextBox)(f, "tbUserName").Text = "bob@example.com"
                                 Ctl(Of ComboBox)(f, "cbTypes").SelectedIndex = 1
                                 Ctl(Of TextBox)(f, "PasswordTextBox").Text = "wrongwrongwrong1"
                                 Ctl(Of CheckBox)(f, "chkRember").Checked = True
                                 Ctl(Of Button)(f, "cmdLogin").PerformClick()
                                 Return True
                             End Function)
            Assert.Contains(objRun.Texts, Function(t) t.Contains("There was a problem connecting to Gmail account 'bob@example.com'"))
            Assert.Empty(objImapConnectors)
            Assert.False(objGlobalSettings.Accounts.dicList.ContainsKey("bob@example.com"))
            objGlobalSettings.ReadSettings()
            Assert.False(objGlobalSettings.Accounts.dicList.ContainsKey("bob@example.com"))
            objBatch.Dispose()
        End Using
    End Sub
End Class

''' <summary>The tests share the program's module state, so they run one after another; the work folder goes at the end.</summary>
<CollectionDefinition("GmailToPst")>
Public Class GmailToPstCollection
    Implements ICollectionFixture(Of WorkDirCleanup)
End Class

Public Class WorkDirCleanup
    Implements IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Directory.Exists(ProgramRun.WorkDir) Then Directory.Delete(ProgramRun.WorkDir, True)
        Catch
        End Try
    End Sub
End Class
