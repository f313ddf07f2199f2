Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Outlook's part, as the host example plays it, for a team whose administrator has set up the
''' publisher: a SharePoint site with the team settings list and a list "Published Mail" configured
''' as the common list for e-mails (Title = Subject, Sender = SenderName, MailBody = Body), and a
''' mail in the Inbox. The add-in module is connected and started. The client program the add-in
''' starts is a process of its own: it reads the same registry key, SharePoint store and mail store
''' (the user's registry values are put back afterwards).
''' </summary>
Public Class AddinFixture
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "spp-addin-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly SiteUrl As String = "http://127.0.0.1/sites/pub" & Guid.NewGuid().ToString("N").Substring(0, 6)
    Public ReadOnly Subject As String = "Offer " & Guid.NewGuid().ToString("N").Substring(0, 6)
    Public App As Outlook.Application
    Public AddinModule As PeldeNor.SharePointPublisherAddin.AddinModule
    Public Inbox As Outlook.MAPIFolder
    Public Mail As Outlook.MailItem
    Private ReadOnly mSavedRegistry As New Dictionary(Of String, Object)
    Private mstrSettingsListGUID As String = ""
    Private mstrConfiguredListsMail As String = ""

    Sub New()
        Using k = Registry.CurrentUser.OpenSubKey(mCommonCodes.strRegistryRoot)
            If k IsNot Nothing Then
                For Each n In k.GetValueNames : mSavedRegistry(n) = k.GetValue(n) : Next
            End If
        End Using
        mCommonCodes.DeleteRootKey()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(Root, "mail"))
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", Path.Combine(Root, "sharepoint"))
        Environment.SetEnvironmentVariable("MONO_IOMAP", "all")
        SiteStore.RootFolder = Path.Combine(Root, "sharepoint")
        LocalMailStore.StoreManager.Reset()
        UiThread.Run(Sub()
                         ConfigureTeam()
                         App = New Outlook.Application()
                         Inbox = App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
                         Mail = Inbox.Items.Add(Outlook.OlItemType.olMailItem)
                         Mail.Subject = Subject
                         Mail.Body = "Please find our offer below."
                         Mail.Save()
                         AddinModule = New PeldeNor.SharePointPublisherAddin.AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(8000, Function() Not fSilentForm.timerStartup.Enabled)
                         UiThread.Pump(300)
                     End Sub)
    End Sub

    ''' <summary>
    ''' What the administrator does with the admin program: the settings list on the site, the list
    ''' with its columns, the mapping of the common list for e-mails.
    ''' </summary>
    Private Sub ConfigureTeam()
        mGenericLang.InitializeLanguagePhrases()
        objMySettings = New cMySettings
        objTeamSettings = New cTeamSettings
        Dim f As New fChooseSharePointList With {.blnSelectSettingsList = True, .blnManagerMode = True}
        Assert.True(f.SelectSettingsList(SiteUrl))
        objMySettings.SharePointSettingsSiteURL = f.SelectedSiteURL
        objMySettings.SettingsListGUID = f.SelectedListGUID
        objMySettings.SaveSettings()

        Dim con As New cSharePointConnection With {.ServerPath = SiteUrl, .ListName = "Published Mail"}
        Assert.True(con.AddList(""))
        Dim colFields As New Collection
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Sender", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "MailBody", Microsoft.SharePoint.Client.FieldType.Note))
        Assert.True(con.AddNewFields(colFields))

        Dim objList As New cConfiguredList With {.ListName = "Published Mail", .ListSiteURL = f.SelectedSiteURL, .ItemType = Outlook.OlItemType.olMailItem}
        objList.dicMappings("Title") = "Subject"
        objList.dicMappings("Sender") = "SenderName"
        objList.dicMappings("MailBody") = "Body"
        Assert.True(objTeamSettings.ReadTeamSettingsFromSharePoint(True))
        objTeamSettings.objConfiguredListsMail.Add(objList)
        Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
        mstrSettingsListGUID = f.SelectedListGUID
        mstrConfiguredListsMail = objTeamSettings.objConfiguredListsMail.ToStringValues
    End Sub

    ''' <summary>A ribbon control of the add-in module by its name (the designer's Friend fields).</summary>
    Public Function Ctl(Of T)(strName As String) As T
        Dim p = AddinModule.GetType().GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return DirectCast(p.GetValue(AddinModule), T)
    End Function

    ''' <summary>Shows the folder in the explorer and selects the item, as a person does.</summary>
    Public Function SelectItem(objFolder As Outlook.MAPIFolder, objItem As Object) As Outlook.Explorer
        Dim objExplorer = objFolder.GetExplorer()
        objExplorer.ClearSelection()
        If objItem IsNot Nothing Then objExplorer.AddToSelection(objItem)
        For Each objEvents In AddinModule.GetComponents().OfType(Of AddinExpress.MSO.ADXOutlookAppEvents)()
            objEvents.RaiseExplorerSelectionChange(objExplorer)
        Next
        Return objExplorer
    End Function

    ''' <summary>
    ''' The items of the SharePoint list whose Title is strTitle, waiting up to a minute for the
    ''' client program (a process of its own) to write them.
    ''' </summary>
    Public Function WaitForListItems(strTitle As String, intExpected As Integer) As List(Of Microsoft.SharePoint.Client.ListItem)
        Dim con As New cSharePointConnection With {.ServerPath = SiteUrl, .ListName = "Published Mail"}
        Dim strQuery = "<Where><Eq><FieldRef Name='Title'/><Value Type='Text'>" & strTitle & "</Value></Eq></Where>"
        Dim objWatch = Stopwatch.StartNew()
        Dim colItems As New List(Of Microsoft.SharePoint.Client.ListItem)
        Do
            ' Read only while no client program writes the list (the store's lock file does not bind
            ' another process under Mono).
            WaitForClients()
            Dim blnAuth As Boolean
            colItems = con.GetListItems(New List(Of String) From {"Title", "Sender", "MailBody"}, strQuery, blnAuth).ToList()
            If colItems.Count = intExpected Then Exit Do
            Threading.Thread.Sleep(500)
        Loop While objWatch.ElapsedMilliseconds < 60000
        Return colItems
    End Function

    ''' <summary>
    ''' A new mail in the Inbox (saved to the mail store the client program reads).
    ''' </summary>
    Public Function NewMail(strSubject As String, strBody As String) As Outlook.MailItem
        Dim objMail As Outlook.MailItem = Inbox.Items.Add(Outlook.OlItemType.olMailItem)
        objMail.Subject = strSubject
        objMail.Body = strBody
        objMail.Save()
        Return objMail
    End Function

    ''' <summary>
    ''' A mail published earlier: its SharePoint item, and the tags the client program leaves on the
    ''' Outlook item (SharePoint ID, site, list).
    ''' </summary>
    Public Function PublishedMail(strSubject As String) As Outlook.MailItem
        Dim objMail = NewMail(strSubject, "First version.")
        Dim con As New cSharePointConnection With {.ServerPath = SiteUrl, .ListName = "Published Mail"}
        Dim dic As New Dictionary(Of String, cNameValuePair)
        dic("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = strSubject}
        dic("MailBody") = New cNameValuePair With {.FieldName = "MailBody", .FieldValue = "First version."}
        Dim blnAuth As Boolean
        Dim intID As Integer = con.AddNewListItem(dic, blnAuth)
        Assert.True(intID > 0)
        objMail.UserProperties.Add("SharePointItemID", Outlook.OlUserPropertyType.olText).Value = CStr(intID)
        objMail.UserProperties.Add("SharePointSite", Outlook.OlUserPropertyType.olText).Value = SiteUrl
        objMail.UserProperties.Add("SharePointList", Outlook.OlUserPropertyType.olText).Value = "Published Mail"
        objMail.Save()
        Return objMail
    End Function

    ''' <summary>
    ''' Waits (up to a minute) until no client program started by an earlier test still runs, so
    ''' two of them never write the same SharePoint list at once.
    ''' </summary>
    Public Sub WaitForClients()
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 60000
            Dim blnRunning = False
            For Each strDir In Directory.GetDirectories("/proc")
                Try
                    If File.ReadAllText(Path.Combine(strDir, "cmdline")).Contains("PeldeNor.SharePointPublisherClient.exe") Then blnRunning = True : Exit For
                Catch
                End Try
            Next
            If Not blnRunning Then Exit Do
            Threading.Thread.Sleep(300)
        Loop
    End Sub

    ''' <summary>
    ''' Before a test: no client program still runs, and the publisher's registry values this user
    ''' needs are on disk. Under Mono each process keeps the registry key in one file that it writes
    ''' whole and a few seconds late, so a client program and the add-in writing at the same time
    ''' can lose each other's values; the team's connection is written again and flushed here.
    ''' </summary>
    Public Sub Settle()
        WaitForClients()
        UiThread.Run(Sub()
                         WriteSettingToRegistry("", "SharePointSettingsSiteURL", SiteUrl)
                         WriteSettingToRegistry("", "SettingsListGUID", mstrSettingsListGUID)
                         WriteSettingToRegistry("", "ConfiguredListsMail", mstrConfiguredListsMail)
                     End Sub)
        Using k = Registry.CurrentUser.CreateSubKey(mCommonCodes.strRegistryRoot)
            k.Flush()
        End Using
        ' What the add-in does on the clients' message 0: it reads its settings again.
        UiThread.Run(Sub() objTeamSettings.ReadAllSettingsFromRegistry())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            WaitForClients()
            ' A client program of this fixture's site still running (waiting for an answer) is ended.
            For Each strDir In Directory.GetDirectories("/proc")
                Try
                    If LCase(File.ReadAllText(Path.Combine(strDir, "cmdline"))).Contains(LCase(SiteUrl)) Then Process.GetProcessById(CInt(Path.GetFileName(strDir))).Kill()
                Catch
                End Try
            Next
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            mCommonCodes.DeleteRootKey()
            If mSavedRegistry.Count > 0 Then
                Using k = Registry.CurrentUser.CreateSubKey(mCommonCodes.strRegistryRoot)
                    For Each kv In mSavedRegistry : k.SetValue(kv.Key, kv.Value) : Next
                End Using
            End If
            Try : Directory.Delete(Root, True) : Catch : End Try
        End Try
    End Sub
End Class
