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
    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "tkbsp-addin-" & Guid.NewGuid.ToString("N"))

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
    Private Function RunHost(strControl As String, ByRef strOut As String) As Dictionary(Of Integer, String)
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

    Private Sub CleanUp()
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

End Class
