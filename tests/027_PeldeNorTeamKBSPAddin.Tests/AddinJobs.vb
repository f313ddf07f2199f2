Imports System.IO
Imports TIT = PeldeNor.TeamIssueTrackerHelper

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in in Outlook (the host example): "Search KBs" and "Publish KB In..." > a KB list start
''' the team KB client (019) with the command line it parses ("mode|user|e-mail|..."), once the
''' team's settings site is known.
''' </summary>
Public Class AddinJobs

    Private Shared ReadOnly strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)
    Friend ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "tkbsp-addin-" & Guid.NewGuid.ToString("N"))

    ''' <summary>The team KB programs started by this test's Outlook (found by their mail store), by process ID and command line.</summary>
    Private Function OurPrograms() As Dictionary(Of Integer, String)
        Dim dic As New Dictionary(Of Integer, String)
        For Each strDir As String In Directory.GetDirectories("/proc")
            Dim intPid As Integer
            If Not Integer.TryParse(Path.GetFileName(strDir), intPid) Then Continue For
            Try
                Dim strCmd As String = File.ReadAllText(Path.Combine(strDir, "cmdline")).Replace(ChrW(0), " ")
                If strCmd.Contains("PeldeNor.TeamKBSP") AndAlso File.ReadAllText(Path.Combine(strDir, "environ")).Contains(strRoot) Then dic(intPid) = strCmd
            Catch
            End Try
        Next
        Return dic
    End Function

    ''' <summary>Outlook with the add-in, the control clicked; the team KB programs seen while it ran
    ''' (each ended afterwards: a dialog of theirs has no one to answer it).</summary>
    Private Function RunHost(strControl As String, ByRef strOut As String, Optional intLetProgramsEndSeconds As Integer = 0) As Dictionary(Of Integer, String)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.TeamKBSPAddin.dll") & """ """ & strControl & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = Path.Combine(strRoot, "mail")
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = Path.Combine(strRoot, "sp")
        Dim sbOut As New Text.StringBuilder
        Dim dicSeen As New Dictionary(Of Integer, String)
        Using p As New Process With {.StartInfo = psi}
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock sbOut
                                                     sbOut.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.Start()
            p.BeginOutputReadLine()
            Dim dtUntil As Date = Date.Now.AddSeconds(120)
            Do Until p.WaitForExit(100) OrElse Date.Now > dtUntil
                For Each kv In OurPrograms()
                    dicSeen(kv.Key) = kv.Value
                Next
            Loop
            If Not p.HasExited Then p.Kill()
            Assert.True(p.HasExited, "Outlook did not end")
        End Using
        Threading.Thread.Sleep(1500)
        Dim dtEnd As Date = Date.Now.AddSeconds(intLetProgramsEndSeconds)
        Do While Date.Now < dtEnd AndAlso OurPrograms().Count > 0
            Threading.Thread.Sleep(200)
        Loop
        For Each kv In OurPrograms()
            dicSeen(kv.Key) = kv.Value
        Next
        For Each intPid As Integer In dicSeen.Keys
            Try
                Process.GetProcessById(intPid).Kill()
            Catch
            End Try
        Next
        SyncLock sbOut
            strOut = sbOut.ToString()
        End SyncLock
        Return dicSeen
    End Function

    Friend Sub CleanUp()
        TIT.mCommonCodes.DeleteRootKey()
        Try : Directory.Delete(strRoot, True) : Catch : End Try
    End Sub

    <Fact>
    Public Sub SearchKBsStartsTheClientInSearchMode()
        Try
            ' the team's settings site, as "Connect to Team Settings" keeps it
            TIT.mCommonCodes.DeleteRootKey()
            TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6))
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\PeldeNor\TIT")
                k.Flush()
            End Using

            Dim strOut As String = ""
            Dim dicRun As Dictionary(Of Integer, String) = RunHost("cmdSearchKBE", strOut)
            Assert.Contains("Click: cmdSearchKBE", strOut)
            Dim strClient As String = dicRun.Values.FirstOrDefault(Function(s) s.Contains("PeldeNor.TeamKBSPClient.exe"))
            Assert.True(strClient IsNot Nothing, strOut)
            ' 019's Main reads "mode|user|e-mail|": mode 4 is the KB search
            Assert.Matches("PeldeNor\.TeamKBSPClient\.exe 4\|[^|]*\|[^|]*\|", strClient)
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub PublishKBInHandsTheSelectedMailToTheClient()
        Try
            ' the team's settings as the add-in keeps them: the settings site, one KB list, no
            ' pre-filled KB form for a selected mail (it goes straight to the client)
            TIT.mCommonCodes.DeleteRootKey()
            Dim strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)
            TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", strSite)
            Dim objLists As New TIT.cConfiguredLists
            Dim objList As New TIT.cConfiguredList With {.ListSiteURL = strSite, .ListName = "Team KB", .ListGUID = "{" & Guid.NewGuid.ToString & "}", .PrefixCode = "KB", .Mappings = New TIT.cMappings}
            Dim strKey As String = TIT.mCommonCodes.GetKeyFromConfiguredListObject(objList)
            objLists.DicList.Add(strKey, objList)
            TIT.mCommonCodes.WriteSettingToRegistry("", "ConfiguredListsMail", objLists.ToStringValues)
            TIT.mCommonCodes.WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", "0")
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\PeldeNor\TIT")
                k.Flush()
            End Using

            ' the member's mail in the Inbox
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
            LocalMailStore.StoreManager.Reset()
            Dim app As New Microsoft.Office.Interop.Outlook.Application
            Dim mail As Microsoft.Office.Interop.Outlook.MailItem = app.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            mail.Subject = "Printer offline after sleep"
            mail.Save()

            Dim strOut As String = ""
            Dim dicRun As Dictionary(Of Integer, String) = RunHost("dnPublishToE/" & strKey, strOut)
            Dim strClient As String = dicRun.Values.FirstOrDefault(Function(s) s.Contains("PeldeNor.TeamKBSPClient.exe"))
            Assert.True(strClient IsNot Nothing, strOut)
            ' mode 2 (one item): user, e-mail, folder, its store and entry IDs, the mail's entry ID, the list
            Assert.Matches("PeldeNor\.TeamKBSPClient\.exe 2\|", strClient)
            Assert.Contains("|" & mail.EntryID & "|", strClient)
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub SearchKBsWaitsForTheTeamSettingsDataSource()
        Try
            TIT.mCommonCodes.DeleteRootKey()
            Dim strOut As String = ""
            Dim dicRun As Dictionary(Of Integer, String) = RunHost("cmdSearchKBE", strOut)
            Assert.Contains("Click: cmdSearchKBE", strOut)
            ' without a settings site the add-in asks for one first and starts no search
            Assert.DoesNotContain(dicRun.Values, Function(s) s.Contains("PeldeNor.TeamKBSPClient.exe 4|"))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>
    ''' The team's settings list and one KB list "Team KB" (Subject -> Title, HTMLBody -> KBBody) in
    ''' the SharePoint stand-in, as the admin (033) leaves them; the list's key.
    ''' </summary>
    Friend Function NewTeamKBSite() As String
        Microsoft.SharePoint.Client.LocalStore.SiteStore.RootFolder = Path.Combine(strRoot, "sp")
        ' Mono writes a dropped registry key's values back when it is finalized: let the keys of
        ' earlier tests do so now (into a key that exists), before this test's settings are written
        TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", "")
        GC.Collect()
        GC.WaitForPendingFinalizers()
        TIT.mCommonCodes.DeleteRootKey()
        Dim strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)
        TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", strSite)
        TIT.mCommonCodes.WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", "0")
        TIT.mGenericLang.InitializeLanguagePhrases()
        TIT.mVariables.objMySettings = New TIT.cMySettings
        TIT.mVariables.objMySettings.ReadSettings()
        TIT.mVariables.objSettingsDataSharePoint = Nothing
        TIT.mVariables.objUISettings = New TIT.cUISettings
        TIT.mSharePoint.SettingsItemID = 0
        TIT.mLicense.strLicenseXML = ""
        TIT.mVariables.objTeamSettings = New TIT.cTeamSettings
        Assert.True(TIT.mVariables.objTeamSettings.ReadSettingsData())
        Dim objConnection As New TIT.cSharePointConnection With {.ServerPath = strSite}
        Assert.True(objConnection.CreateNewList("Team KB", "Team knowledge base", Microsoft.SharePoint.Client.ListTemplateType.GenericList))
        objConnection.ListName = "Team KB"
        Assert.True(objConnection.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBBody", Microsoft.SharePoint.Client.FieldType.Note, False, TIT.mSharePoint.SPNoteFieldType.RichTextFullHtml)}))
        Dim objList As New TIT.cConfiguredList With {.ListSiteURL = strSite, .ListName = "Team KB", .ListGUID = "", .PrefixCode = "KB", .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add("HTMLBody", New TIT.cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBBody"})
        Dim strKey As String = TIT.mCommonCodes.GetKeyFromConfiguredListObject(objList)
        TIT.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objList)
        Assert.True(TIT.mVariables.objTeamSettings.SaveConfiguredList("strTPS1", TIT.mVariables.objTeamSettings.objConfiguredListsMail.ToStringValues))
        TIT.mVariables.objTeamSettings.SaveTeamSettingsToRegistry()
        TIT.mCommonCodes.WriteSettingToRegistry("", "ConfiguredListsMail", TIT.mVariables.objTeamSettings.objConfiguredListsMail.ToStringValues)
        FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
        Return strKey
    End Function

    Private Shared Sub FlushRegistry(key As Microsoft.Win32.RegistryKey)
        If key Is Nothing Then Exit Sub
        For Each strSub As String In key.GetSubKeyNames()
            FlushRegistry(key.OpenSubKey(strSub, True))
        Next
        Try
            key.Flush()
        Catch ex As IO.IOException
            ' another run of the suite removed the key meanwhile; its next write re-creates it
        End Try
        key.Close()
    End Sub

    ''' <summary>The titles of the items of the KB list in the SharePoint stand-in.</summary>
    Friend Function KBTitles() As List(Of String)
        Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
        Dim colItems = ctx.Web.Lists.GetByTitle("Team KB").GetItems(Microsoft.SharePoint.Client.CamlQuery.CreateAllItemsQuery())
        ctx.Load(colItems)
        ctx.ExecuteQuery()
        Return colItems.Cast(Of Microsoft.SharePoint.Client.ListItem).Select(Function(x) CStr(x("Title"))).ToList()
    End Function

    <Fact>
    Public Sub PublishKBInPutsTheSelectedMailIntoTheKBList()
        Try
            Dim strKey As String = NewTeamKBSite()
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
            LocalMailStore.StoreManager.Reset()
            Dim app As New Microsoft.Office.Interop.Outlook.Application
            Dim mail As Microsoft.Office.Interop.Outlook.MailItem = app.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
            mail.Subject = "VPN drops every hour"
            mail.Body = "Renew the certificate."
            mail.Save()

            Dim strOut As String = ""
            Dim dicRun As Dictionary(Of Integer, String) = RunHost("dnPublishToE/" & strKey, strOut, 90)
            ' mode 2: 019 writes the mail as a KB item of the list
            Assert.True(KBTitles().SequenceEqual({"VPN drops every hour"}), strOut & String.Join(vbLf, dicRun.Values))
        Finally
            CleanUp()
        End Try
    End Sub

    ''' <summary>The add-in's registry cache as Mono keeps it on disk (read from the file: the started programs write it).</summary>
    Private Shared Function RegistryCacheText() As String
        Dim strFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".mono/registry/CurrentUser/software/peldenor/tit/values.xml")
        If Not File.Exists(strFile) Then Return ""
        Return File.ReadAllText(strFile)
    End Function

    ''' <summary>The client started as the add-in starts it (its command line, this test's stores); waits for its end.</summary>
    Private Sub RunClient(strCmd As String)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "PeldeNor.TeamKBSPClient.exe") & """ " & Replace(strCmd, " ", "*")) With {.UseShellExecute = False}
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = Path.Combine(strRoot, "sp")
        psi.EnvironmentVariables("MAILSTORE_ROOT") = Path.Combine(strRoot, "mail")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(60000) Then p.Kill()
            Assert.True(p.HasExited, "the client did not end")
        End Using
    End Sub

    ''' <summary>
    ''' "Synchronize Settings" (mode 9, started here as the add-in starts it: under Mono each process
    ''' keeps its own copy of the registry, and the add-in in the host writes its copy back at its end).
    ''' </summary>
    <Fact>
    Public Sub SyncModeBringsTheTeamsKBListsIntoTheAddinCache()
        Try
            NewTeamKBSite()
            ' this member's cache does not know the team's KB list yet
            TIT.mCommonCodes.WriteSettingToRegistry("", "ConfiguredListsMail", "")
            FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            Assert.DoesNotContain("|Team KB|", RegistryCacheText())
            ' as the add-in's LoadTeamDataSourcePanel(SyncMode) builds it: mode|user|e-mail|
            RunClient("9|" & TIT.mCommonCodes.EncodeValue("Ann Tech") & "|" & TIT.mCommonCodes.EncodeValue("ann@example.com") & "|")
            Assert.Contains("|Team KB|", RegistryCacheText())
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub DeleteModeRemovesTheKBFromTheList()
        Try
            Dim strKey As String = NewTeamKBSite()
            Dim ctx As New Microsoft.SharePoint.Client.ClientContext(TIT.mVariables.objMySettings.SharePointSettingsSiteURL)
            Dim objItem = ctx.Web.Lists.GetByTitle("Team KB").AddItem(New Microsoft.SharePoint.Client.ListItemCreationInformation)
            objItem("Title") = "Outdated VPN article"
            objItem.Update()
            ctx.ExecuteQuery()
            Assert.Equal({"Outdated VPN article"}, KBTitles())
            ' as the add-in's DeleteKBFromSharePointList builds it: mode|user|e-mail|||||list key|KB ID|
            RunClient("8|" & TIT.mCommonCodes.EncodeValue("Ann Tech") & "|" & TIT.mCommonCodes.EncodeValue("ann@example.com") & "|||||" & TIT.mCommonCodes.EncodeValue(strKey) & "|" & objItem.Id & "|")
            Assert.Empty(KBTitles())
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub PublishFolderModePutsEveryMailOfTheFolderIntoTheKBList()
        Try
            Dim strKey As String = NewTeamKBSite()
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
            LocalMailStore.StoreManager.Reset()
            Dim app As New Microsoft.Office.Interop.Outlook.Application
            Dim fld As Microsoft.Office.Interop.Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
            For Each strSubject As String In {"Reset a locked account", "Map the team drive"}
                Dim mail As Microsoft.Office.Interop.Outlook.MailItem = fld.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                mail.Subject = strSubject
                mail.Save()
            Next
            ' as the add-in's subPublishItems builds it for a folder: mode|user|e-mail|folder path|store|entry||list key||skip flag|||
            RunClient("1|" & TIT.mCommonCodes.EncodeValue("Ann Tech") & "|" & TIT.mCommonCodes.EncodeValue("ann@example.com") & "|" & TIT.mCommonCodes.EncodeValue(fld.FolderPath) & "|" & fld.StoreID & "|" & fld.EntryID & "||" & TIT.mCommonCodes.EncodeValue(strKey) & "||0|||")
            Assert.Equal({"Map the team drive", "Reset a locked account"}, KBTitles().OrderBy(Function(x) x))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub PublishDraftModePutsTheKBDraftIntoTheKBList()
        Try
            Dim strKey As String = NewTeamKBSite()
            Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strRoot, "mail"))
            LocalMailStore.StoreManager.Reset()
            Dim app As New Microsoft.Office.Interop.Outlook.Application
            Dim fld As Microsoft.Office.Interop.Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)
            Dim post As Microsoft.Office.Interop.Outlook.PostItem = fld.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olPostItem)
            post.Subject = "Clear the Teams cache"
            post.Body = "Quit Teams, delete the cache folder."
            post.Save()
            ' as the add-in's RaiseNewTicketInSharePointFromOutlookEmail builds it: mode|user|e-mail|draft store|draft entry|mail store|mail entry|list key|
            RunClient("7|" & TIT.mCommonCodes.EncodeValue("Ann Tech") & "|" & TIT.mCommonCodes.EncodeValue("ann@example.com") & "|" & fld.StoreID & "|" & post.EntryID & "|||" & TIT.mCommonCodes.EncodeValue(strKey) & "|")
            Assert.Equal({"Clear the Teams cache"}, KBTitles())
        Finally
            CleanUp()
        End Try
    End Sub

End Class
