Imports System.IO

''' <summary>
''' The client program (041) as the add-in starts it (its command line), on the team database the
''' admin set up.
''' </summary>
<Collection("registry")>
Public Class ClientJobs

    ''' <summary>
    ''' The client's registry cache, read from Mono's store of the current user (the client is
    ''' another process).
    ''' </summary>
    Private Function CachedValue(ByVal strName As String) As String
        Dim strFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono", "registry", "CurrentUser", mCommonCodes.REG_ROOT.Replace("\", "/").ToLowerInvariant(), "values.xml")
        Dim x As XElement = XElement.Load(strFile)
        Return x.Elements("value").Where(Function(v) CStr(v.@name) = strName).Select(Function(v) v.Value).FirstOrDefault()
    End Function

    Private Sub RunClient(ByVal strArgs As String)
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mCommonCodes.REG_ROOT, True).Flush()
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(ClientJobs).Assembly.Location), "PeldeNor.PelviVanClient.exe") & """ """ & strArgs & """")
        psi.UseShellExecute = False
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(60000), "the client did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub MemberReloadsTheTeamListsFromTheDatabase()
        OpenTeamDatabase()
        RunSection(Of frmListManager)(eAdminSections.eAS_Lists,
            Sub(f)
                f.AddCategory("Network")
                f.AddType("VPN")
            End Sub, "cmdOK")
        ' the member's cache starts empty
        mCommonCodes.WriteSettingToRegistry("", "ProblemCategories", "")
        mCommonCodes.WriteSettingToRegistry("", "ProblemTypes", "")

        ' enActionMode.aSettingsKnowledgeBase, user and e-mail
        RunClient("2|Jane*Doe|jane@example.com")
        Assert.Equal("Network", CachedValue("ProblemCategories"))
        Assert.Equal("Network;VPN", CachedValue("ProblemTypes"))
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub MemberSavesAMailAsAKBArticleWithTheNextID()
        Dim strFolder As String = OpenTeamDatabase()
        ' the member's mailbox (the Outlook store stand-in): a mail in the Inbox, a KB folder
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objMail = objSession.GetDefaultFolder(6).Items.Add("IPM.Note")
        objMail.Subject = "VPN drops every hour"
        objMail.Body = "Reconnect the client after the update."
        objMail.Save()
        Dim objKBFolder = objSession.Stores.DefaultStore.IPMRootFolder.Folders.OpenOrAdd("Team KB")

        ' enActionMode.aCreateKBByDrop: user, e-mail, root folder, store, entry IDs, KB folder
        RunClient("1|Jane*Doe|jane@example.com||" & objMail.StoreID & "||" & objMail.EntryID & "|" & Replace(objKBFolder.FolderPath, " ", "*"))

        LocalMailStore.StoreManager.Reset() ' read the store again as the client left it
        Dim objRead As New Redemption.RDOSession
        objRead.Logon()
        Dim objItems = objRead.GetFolderFromPath(objKBFolder.FolderPath).Items
        Assert.Equal(1, objItems.Count)
        Dim objKB = objItems(1)
        Assert.Equal(KB_MESSAGE_CLASSS, objKB.MessageClass)
        Assert.Equal("1001", CStr(objKB.UserProperties.Find(KB_ID).Value))
        Assert.Contains("VPN drops every hour", CStr(objKB.Subject))
        Assert.Equal("Reconnect the client after the update.", CStr(objKB.Body))
        ' the team's KB counter in the database moved on
        Dim dt As DataTable = ReadTable(Path.Combine(strFolder, mDBFunctions.DB_ACCESS), "SELECT KeyVal FROM tCounterSettings WHERE KeyID='KBIDCount'")
        Assert.Equal("1001", CStr(dt.Rows(0)(0)))
    End Sub
End Class
