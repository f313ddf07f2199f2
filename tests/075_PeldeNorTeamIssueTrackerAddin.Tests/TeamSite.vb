Imports System.IO
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

' The add-in, the client it starts and this test share one pipe name and the registry key.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the admin (093) leaves behind and what a technician has in Outlook: a SharePoint site (local
''' store) with the team settings list and the ticket list "Tickets" (prefix HD) configured for mail,
''' the settings also in the registry cache; a mailbox (local mail store) with one mail in the Inbox.
''' RunHost plays Outlook with the add-in (the host example) and clicks one control.
''' </summary>
Public Class TeamSite
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "tit-addin-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/helpdesk" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Public ReadOnly MailSubject As String = "Printer jams on floor " & Guid.NewGuid.ToString("N").Substring(0, 4)
    Public ReadOnly ListKey As String
    Public Shared ReadOnly BinFolder As String = Path.GetDirectoryName(GetType(TeamSite).Assembly.Location)

    Public ReadOnly Property StoreRoot As String
        Get
            Return Path.Combine(Root, "sharepoint")
        End Get
    End Property

    Public ReadOnly Property MailRoot As String
        Get
            Return Path.Combine(Root, "mail")
        End Get
    End Property

    Public Sub New(Optional ByVal blnKBList As Boolean = True)
        SiteStore.RootFolder = StoreRoot
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", StoreRoot)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", MailRoot)
        mCommonCodes.DeleteRootKey()
        mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", SiteUrl)
        mGenericLang.InitializeLanguagePhrases()
        mVariables.objMySettings = New cMySettings
        mVariables.objMySettings.ReadSettings()
        mVariables.objSettingsDataSharePoint = Nothing
        mVariables.objUISettings = New cUISettings
        mSharePoint.SettingsItemID = 0
        mVariables.objTeamSettings = New cTeamSettings
        Assert.True(mVariables.objTeamSettings.ReadSettingsData())

        Dim objConnection As New cSharePointConnection With {.ServerPath = SiteUrl}
        Assert.True(objConnection.CreateNewList("Tickets", "Helpdesk tickets", ListTemplateType.GenericList))
        objConnection.ListName = "Tickets"
        Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITBody", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), mSharePoint.NewFieldSP(False, "TITResolved", FieldType.Boolean), mSharePoint.NewFieldSP(False, "TITRejected", FieldType.Boolean)}))
        Dim objList As New cConfiguredList With {.ListSiteURL = SiteUrl, .ListName = "Tickets", .ListGUID = "", .PrefixCode = "HD", .Mappings = New cMappings}
        objList.Mappings.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "TITBody"})
        objList.Mappings.dicList.Add("Resolved", New cMapping With {.OutlookField = "Resolved", .SharePointField = "TITResolved"})
        objList.Mappings.dicList.Add("Rejected", New cMapping With {.OutlookField = "Rejected", .SharePointField = "TITRejected"})
        ListKey = GetKeyName(SiteUrl, "Tickets")
        objTeamSettings.objConfiguredListsMail.DicList.Add(ListKey, objList)
        Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
        If blnKBList Then
            objTeamSettings.KBListSiteURL = SiteUrl
            objTeamSettings.KBListName = "KB"
        End If
        objTeamSettings.intAllowRejectWorkflow = 1
        objTeamSettings.SaveTeamSettingsToRegistry()
        FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))

        LocalMailStore.StoreManager.Reset()
        Dim objMail As Outlook.MailItem = InboxItems().Add(Outlook.OlItemType.olMailItem)
        objMail.Subject = MailSubject
        objMail.SenderName = "Ann Caller"
        objMail.SenderEmailAddress = "ann@example.com"
        objMail.HTMLBody = "<p>The printer on floor 2 jams on every second page.</p>"
        objMail.Save()
    End Sub

    Public Function InboxItems() As Outlook.Items
        Return New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Items
    End Function

    ''' <summary>The items of a draft folder the add-in keeps under Drafts ("Issue Tracker KB", "Issue Tracker Tickets"), read fresh from the store.</summary>
    Public Function DraftItems(ByVal strFolder As String) As List(Of Object)
        LocalMailStore.StoreManager.Reset()
        Dim objDrafts As Outlook.MAPIFolder = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        Dim lst As New List(Of Object)
        For Each objFolder As Outlook.MAPIFolder In objDrafts.Folders
            If objFolder.Name = strFolder Then
                For Each objItem As Object In objFolder.Items : lst.Add(objItem) : Next
            End If
        Next
        Return lst
    End Function

    ''' <summary>The titles of the tickets in the list "Tickets".</summary>
    Public Function TicketTitles() As List(Of String)
        Dim ctx As New ClientContext(SiteUrl)
        Dim colItems As ListItemCollection = ctx.Web.Lists.GetByTitle("Tickets").GetItems(CamlQuery.CreateAllItemsQuery())
        ctx.Load(colItems)
        ctx.ExecuteQuery()
        Return colItems.Cast(Of ListItem).Select(Function(i) CStr(i("Title"))).ToList
    End Function

    ''' <summary>Outlook with the add-in (stubs/OutlookHost): start-up, then a click on strControl; its output.</summary>
    Public Function RunHost(ByVal strControl As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, "OutlookHost.exe") & """ """ & Path.Combine(BinFolder, "PeldeNor.TeamIssueTrackerAddin.dll") & """" & If(strControl = "", "", " """ & strControl & """"))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = MailRoot
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = StoreRoot
        psi.EnvironmentVariables("OUTLOOKHOST_SETTLE_MS") = "7000"
        Dim sbOut As New Text.StringBuilder
        Using p As New Process With {.StartInfo = psi}
            AddHandler p.OutputDataReceived, Sub(s, e)
                                                 SyncLock sbOut
                                                     sbOut.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.Start()
            p.BeginOutputReadLine()
            Assert.True(p.WaitForExit(120000), "Outlook did not end")
        End Using
        Threading.Thread.Sleep(500)
        SyncLock sbOut
            Return sbOut.ToString()
        End SyncLock
    End Function

    ''' <summary>Mono keeps registry writes in memory until a key is flushed; the programs started read them.</summary>
    Public Shared Sub FlushRegistry(key As Microsoft.Win32.RegistryKey)
        If key Is Nothing Then Exit Sub
        ' Mono keeps a key in a folder of ~/.mono/registry; one deleted on disk meanwhile is made again
        Directory.CreateDirectory(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".mono", "registry", "CurrentUser", key.Name.Substring(key.Name.IndexOf("\"c) + 1).ToLowerInvariant().Replace("\"c, "/"c)))
        key.Flush()
        For Each strSub As String In key.GetSubKeyNames()
            FlushRegistry(key.OpenSubKey(strSub, True))
        Next
        key.Flush()
        key.Close()
    End Sub

    ''' <summary>Waits (up to a minute) for the programs the add-in started from this folder to end.</summary>
    Public Shared Sub WaitForPrograms()
        Dim dtUntil As Date = Date.Now.AddSeconds(60)
        Do While Date.Now < dtUntil
            Dim blnRunning As Boolean = False
            For Each strProc As String In Directory.GetDirectories("/proc")
                Try
                    Dim strCmd As String = IO.File.ReadAllText(Path.Combine(strProc, "cmdline")).Replace(ChrW(0), " ")
                    If strCmd.Contains(Path.Combine(BinFolder, "PeldeNor.TeamIssueTracker")) Then blnRunning = True : Exit For
                Catch
                End Try
            Next
            If Not blnRunning Then Exit Do
            Threading.Thread.Sleep(500)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        WaitForPrograms()
        mCommonCodes.DeleteRootKey()
        LocalMailStore.StoreManager.Reset()
        Try
            Directory.Delete(Root, True)
        Catch
        End Try
    End Sub
End Class
