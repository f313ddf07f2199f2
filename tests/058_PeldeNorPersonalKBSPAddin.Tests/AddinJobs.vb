Imports System.IO
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PKS = PeldeNor.PersonalKBSPHelper

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The add-in in Outlook (the host example): the user selects a mail in the Inbox and clicks
''' "Raise KB In..." > the configured SharePoint KB list; the add-in starts the client (082) with
''' command 2 and the mail becomes a KB item in that list.
''' </summary>
Public Class AddinJobs

    Private Const PKS_KEY As String = "Software\PeldeNor\PKS"
    Private Shared ReadOnly strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)
    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "pks-addin-" & Guid.NewGuid.ToString("N"))
    Friend ReadOnly strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)

    Friend ReadOnly Property strSPStore As String
        Get
            Return Path.Combine(strRoot, "sp")
        End Get
    End Property
    Friend ReadOnly Property strMailStore As String
        Get
            Return Path.Combine(strRoot, "mail")
        End Get
    End Property

    ''' <summary>The KB list on the site and the list in the add-in's settings, as the client's
    ''' "Configure SharePoint KB Lists" keeps it: site, name, prefix code, field mappings.</summary>
    Friend Function ConfigureKBList(Optional blnPreFill As Boolean = True) As String
        SiteStore.RootFolder = strSPStore
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite}
        Dim strGUID As String = ""
        Assert.True(con.CreateNewList("Personal KB", "KB articles", ListTemplateType.GenericList, strGUID))
        con.ListName = "Personal KB"
        Assert.True(con.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBBody", FieldType.Note, False, TIT.mSharePoint.SPNoteFieldType.RichTextFullHtml)}))

        PKS.mVariables.objTeamSettings = New PKS.cTeamSettings
        PKS.mVariables.objTeamSettings.ReadSettingsFromRegistry()
        Dim objList As New PKS.cConfiguredList With {.ListSiteURL = strSite, .ListName = "Personal KB", .ListGUID = strGUID, .PrefixCode = "KB", .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add("Body", New TIT.cMapping With {.OutlookField = "Body", .SharePointField = "KBBody"})
        Dim strKey As String = PKS.mCommonCodes.GetKeyFromConfiguredListObject(objList)
        PKS.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objList)
        PKS.mVariables.objTeamSettings.SaveSettingsToRegistry(PKS.mVariables.eAdminSections.ConfiguredFolders)
        ' Advanced Options: "open a pre-filled KB form for a selected mail" on or off
        PKS.mVariables.objTeamSettings.intAllowPreFillOnTicketFromMail = If(blnPreFill, 1, 0)
        PKS.mVariables.objTeamSettings.SaveSettingsToRegistry(PKS.mVariables.eAdminSections.Settings)
        FlushSettings()
        Return strKey
    End Function

    ''' <summary>Mono keeps registry writes in memory until the key is flushed; Outlook reads the file.</summary>
    Private Shared Sub FlushSettings()
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PKS_KEY)
            k.Flush()
        End Using
    End Sub

    Friend Sub PutMailInInbox(strSubject As String, strBody As String)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMailStore)
        LocalMailStore.StoreManager.Reset()
        Dim app As New Outlook.Application
        Dim mail As Outlook.MailItem = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Items.Add(Outlook.OlItemType.olMailItem)
        mail.Subject = strSubject
        mail.Body = strBody
        mail.Save()
    End Sub

    ''' <summary>The client programs started by this test's Outlook (found by their mail store): process ID, command line.</summary>
    Private Function OurClients() As Dictionary(Of Integer, String)
        Dim dic As New Dictionary(Of Integer, String)
        For Each strDir As String In Directory.GetDirectories("/proc")
            Dim intPid As Integer
            If Not Integer.TryParse(Path.GetFileName(strDir), intPid) Then Continue For
            Try
                Dim strCmd As String = IO.File.ReadAllText(Path.Combine(strDir, "cmdline")).Replace(ChrW(0), " ")
                If strCmd.Contains("PeldeNor.PersonalKBSPClient.exe") AndAlso IO.File.ReadAllText(Path.Combine(strDir, "environ")).Contains(strRoot) Then dic(intPid) = strCmd
            Catch
            End Try
        Next
        Return dic
    End Function

    Friend Shared Function IsClient(strProcDir As String) As Boolean
        Try
            Return IO.File.ReadAllText(Path.Combine(strProcDir, "cmdline")).Contains("PeldeNor.PersonalKBSPClient.exe")
        Catch
            Return False
        End Try
    End Function

    ''' <summary>Outlook with the add-in; the control clicked (none: the controls listed); returns the
    ''' exit code and what it printed. The clients seen while it ran are in dicClients; those still
    ''' running on a dialog of their own are ended, unless blnLetClientsFinish.</summary>
    Private Function RunHost(strControl As String, ByRef strOut As String, Optional dicClients As Dictionary(Of Integer, String) = Nothing, Optional blnLetClientsFinish As Boolean = False) As Integer
        If dicClients Is Nothing Then dicClients = New Dictionary(Of Integer, String)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.PersonalKBSPAddin.dll") & """" & If(strControl = "", "", " """ & strControl & """"))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMailStore
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strSPStore
        Dim sbOut As New Text.StringBuilder
        Using p As New Process With {.StartInfo = psi}
            Dim h As DataReceivedEventHandler = Sub(s, e)
                                                    SyncLock sbOut
                                                        sbOut.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
            AddHandler p.OutputDataReceived, h
            AddHandler p.ErrorDataReceived, h
            p.Start()
            p.BeginOutputReadLine()
            p.BeginErrorReadLine()
            Dim dtUntil As Date = Date.Now.AddSeconds(120)
            Do Until p.WaitForExit(100) OrElse Date.Now > dtUntil
                For Each kv In OurClients()
                    dicClients(kv.Key) = kv.Value
                Next
            Loop
            If Not p.HasExited Then p.Kill()
            Assert.True(p.HasExited, "Outlook did not end")
            ' a client holds Outlook's output open while it runs: it is ended before the output is read to its end
            For Each kv In OurClients()
                dicClients(kv.Key) = kv.Value
                If Not blnLetClientsFinish Then
                    Try
                        Process.GetProcessById(kv.Key).Kill()
                    Catch
                    End Try
                End If
            Next
            p.WaitForExit()
            SyncLock sbOut
                strOut = sbOut.ToString()
            End SyncLock
            Return p.ExitCode
        End Using
    End Function

    Friend Sub CleanUp()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        Try : Directory.Delete(strRoot, True) : Catch : End Try
    End Sub

    ''' <summary>The list's items of that title (Nothing: all).</summary>
    Friend Function KBItems(strTitle As String) As List(Of ListItem)
        Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
        Dim blnAuth As Boolean
        Return con.GetListItems(New List(Of String) From {"ID", "Title", "KBBody"}, If(strTitle Is Nothing, "<Query></Query>", "<Query><Where><Eq><FieldRef Name='Title'/><Value Type='Text'>" & strTitle & "</Value></Eq></Where></Query>"), blnAuth).ToList()
    End Function

    <Fact>
    Public Sub RaiseKBInSavesTheSelectedMailInTheSharePointKBList()
        Try
            Dim strKey As String = ConfigureKBList(blnPreFill:=False)
            PutMailInInbox("Outlook search finds nothing", "Rebuild the search index:" & vbCrLf & "Indexing Options > Advanced > Rebuild")

            Dim strOut As String = ""
            Assert.Equal(0, RunHost("dnPublishToE/" & strKey, strOut, blnLetClientsFinish:=True))
            Assert.Contains("Click: dnPublishToE/" & strKey, strOut)

            ' the client started by the add-in writes the KB item into the list
            Dim colItems As List(Of ListItem) = Nothing
            Dim dtUntil As Date = Date.Now.AddSeconds(90)
            Do
                Threading.Thread.Sleep(1000)
                colItems = KBItems("Outlook search finds nothing")
            Loop Until colItems.Count > 0 OrElse Date.Now > dtUntil
            Assert.True(colItems.Count = 1, strOut)
            Dim item As ListItem = colItems(0)
            Assert.Contains("Rebuild the search index", CStr(item("KBBody")))
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub ReplyWithAKBStartsTheClientOnTheSelectedMail()
        Try
            ConfigureKBList()
            PutMailInInbox("Where is the VPN guide?", "Please send me the VPN guide.")
            Dim app As New Outlook.Application
            Dim strEntryID As String = CStr(app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Items(1).EntryID)

            Dim strOut As String = ""
            Dim dicClients As New Dictionary(Of Integer, String)
            Assert.Equal(0, RunHost("cmdReplyWithKBE2", strOut, dicClients))
            ' the client's command 13 (pick a KB, then reply with it): user, e-mail, the mail's store and entry IDs
            Dim strClient As String = dicClients.Values.FirstOrDefault()
            Assert.True(strClient IsNot Nothing, strOut)
            Assert.Matches("PeldeNor\.PersonalKBSPClient\.exe 13\|[^|]*\|[^|]*\|[^|]+\|" & strEntryID & "\|", strClient)
        Finally
            CleanUp()
        End Try
    End Sub

    <Fact>
    Public Sub RaiseKBInListsEachConfiguredKBListAndNothingWithoutOne()
        Try
            Dim strOut As String = ""
            SiteStore.RootFolder = strSPStore
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
            Assert.Equal(0, RunHost("", strOut))
            Assert.DoesNotContain("dnPublishToE/", strOut)

            Dim strKey As String = ConfigureKBList()
            Assert.Equal(0, RunHost("", strOut))
            Assert.Single(strOut.Split({vbLf}, StringSplitOptions.None).Where(Function(l) l.Contains("dnPublishToE/")))
            Assert.Contains("dnPublishToE/" & strKey, strOut)
        Finally
            CleanUp()
        End Try
    End Sub

End Class
