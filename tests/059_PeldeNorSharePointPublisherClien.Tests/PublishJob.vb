Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The client program's job: the add-in starts it for a selected e-mail; it reads the team
''' settings from the settings list (a CAML query), finds the common list configured for e-mails
''' and adds the mail to it with the mapped fields and its attachment. Publishing the same mail
''' again updates the same SharePoint item.
''' </summary>
Public Class PublishJob

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "spp-store-" & Guid.NewGuid.ToString("N"))
    ' The Outlook stand-in keeps the stores it opened, so all tests of the run share one mail store.
    Private Shared ReadOnly strMail As String = IO.Path.Combine(IO.Path.GetTempPath(), "spp-mail-" & Guid.NewGuid.ToString("N"))
    Private strSite As String = "http://127.0.0.1/sites/pub" & Guid.NewGuid.ToString("N").Substring(0, 6)

    ''' <summary>
    ''' What the admin program leaves behind: the settings list, and a common list for e-mails
    ''' mapping Subject, SenderName and Body.
    ''' </summary>
    Private Function ConfigureTeam() As cConfiguredList
        SiteStore.RootFolder = strStore
        mGenericLang.InitializeLanguagePhrases()
        objMySettings = New cMySettings
        objTeamSettings = New cTeamSettings
        Dim f As New fChooseSharePointList With {.blnSelectSettingsList = True, .blnManagerMode = True}
        Assert.True(f.SelectSettingsList(strSite))
        objMySettings.SharePointSettingsSiteURL = f.SelectedSiteURL
        objMySettings.SettingsListGUID = f.SelectedListGUID
        objMySettings.SaveSettings()

        Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Published Mail"}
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
        Return objList
    End Function

    Private Function RunClient(strArgs As String) As Integer
        Dim psi As New ProcessStartInfo("mono", "PeldeNor.SharePointPublisherClient.exe """ & strArgs & """")
        psi.WorkingDirectory = IO.Path.GetDirectoryName(GetType(PublishJob).Assembly.Location)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Mono keeps registry writes in memory until the key is flushed; the client reads them at start
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mCommonCodes.strRegistryRoot, True)
            If k IsNot Nothing Then k.Flush()
        End Using
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>
    ''' A mail with an attachment in the Inbox, and the add-in's command line for it (action, user,
    ''' e-mail, folder, store, folder ID, item ID, list key, common-list flag, old ID, skip flag, type).
    ''' </summary>
    Private Function SelectedMailArgs(objList As cConfiguredList, intAction As EnActionMode, intOldID As Integer, ByRef strSenderName As String) As String
        Dim app As New Outlook.Application
        Dim inbox As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Dim mail As Outlook.MailItem = inbox.Items.Add(Outlook.OlItemType.olMailItem)
        mail.Subject = "Quarterly figures"
        mail.Body = "The figures are attached."
        Dim strAttachment As String = IO.Path.Combine(strStore, "figures.txt")
        IO.File.WriteAllText(strAttachment, "Q1;Q2")
        mail.Attachments.Add(strAttachment)
        mail.Save()
        strSenderName = mail.SenderName
        Dim strKey As String = GetKeyName(objList.ListSiteURL, objList.ListName)
        Return String.Join("|", {CInt(intAction), "user", "user_COLON_mail", Replace(inbox.FolderPath, " ", "*"), inbox.StoreID, inbox.EntryID, mail.EntryID, Replace(strKey, " ", "*"), "True", intOldID, "0", "0"})
    End Function

    Private Const QUERY_FIGURES As String = "<Where><Eq><FieldRef Name='Title'/><Value Type='Text'>Quarterly figures</Value></Eq></Where>"

    <Fact>
    Public Sub SelectedMailIsPublishedToTheCommonListAndUpdatedOnRepublish()
        Dim strSaved As Dictionary(Of String, Object) = SaveRegistry()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim objList = ConfigureTeam()
            Dim strSender As String = ""
            Dim strArgs As String = SelectedMailArgs(objList, EnActionMode.PublishToSharePoint, 0, strSender)
            Assert.Equal(0, RunClient(strArgs))

            Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Published Mail"}
            Dim blnAuth As Boolean
            Dim item = Assert.Single(con.GetListItems(New List(Of String) From {"Title", "Sender", "MailBody"}, QUERY_FIGURES, blnAuth))
            Assert.Equal("The figures are attached.", CStr(item("MailBody")))
            Assert.Equal(strSender, CStr(item("Sender")))
            Assert.True(CBool(item("Attachments")))

            ' The second run finds the SharePoint item's ID on the Outlook item and updates that item.
            Assert.Equal(0, RunClient(strArgs))
            Assert.Equal(item.Id, Assert.Single(con.GetListItems(New List(Of String) From {"Title"}, QUERY_FIGURES, blnAuth)).Id)
        Finally
            Cleanup(strSaved)
        End Try
    End Sub

    <Fact>
    Public Sub PublishedItemIsWithdrawn()
        Dim strSaved As Dictionary(Of String, Object) = SaveRegistry()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim objList = ConfigureTeam()
            Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Published Mail"}
            Dim blnAuth As Boolean
            Dim dic As New Dictionary(Of String, cNameValuePair)
            dic("Title") = New cNameValuePair With {.FieldName = "Title", .FieldValue = "Quarterly figures"}
            Dim intID As Integer = con.AddNewListItem(dic, blnAuth)
            Assert.True(intID > 0)

            Assert.Equal(0, RunClient(SelectedMailArgs(objList, EnActionMode.DeleteItemFromSharePoint, intID, "")))
            Assert.Empty(con.GetListItems(New List(Of String) From {"Title"}, QUERY_FIGURES, blnAuth))
        Finally
            Cleanup(strSaved)
        End Try
    End Sub

    <Fact>
    Public Sub TeamOptionUploadsTheMailAsMsgBesideItsAttachments()
        Dim strSaved As Dictionary(Of String, Object) = SaveRegistry()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Using srv As New SharePointServer.LocalServer()
            srv.Start()
            strSite = srv.BaseUrl & "/sites/pub"
            Try
                Dim objList = ConfigureTeam()
                objTeamSettings.intUploadOutlookItemAsMSG = -1
                Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
                Assert.Equal(0, RunClient(SelectedMailArgs(objList, EnActionMode.PublishToSharePoint, 0, "")))

                Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "Published Mail"}
                Dim blnAuth As Boolean
                Dim item = Assert.Single(con.GetListItems(New List(Of String) From {"Title"}, QUERY_FIGURES, blnAuth))
                Dim svc As New ListService.Lists With {.Url = strSite & "/_vti_bin/lists.asmx"}
                Dim names = svc.GetAttachmentCollection("Published Mail", CStr(item.Id)).ChildNodes.Cast(Of Xml.XmlNode).Select(Function(n) Uri.UnescapeDataString(n.InnerText.Split("/"c).Last)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray
                Assert.Equal({"Quarterly figures.msg", "figures.txt"}, names)
            Finally
                Cleanup(strSaved)
            End Try
        End Using
    End Sub

    Private Sub Cleanup(strSaved As Dictionary(Of String, Object))
        RestoreRegistry(strSaved)
        Try
            IO.Directory.Delete(strStore, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The client program reads the publisher's own registry key; the user's values are put back
    ''' after the test.
    ''' </summary>
    Private Function SaveRegistry() As Dictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(mCommonCodes.strRegistryRoot)
            If k IsNot Nothing Then
                For Each n In k.GetValueNames : d(n) = k.GetValue(n) : Next
            End If
        End Using
        Return d
    End Function

    Private Sub RestoreRegistry(d As Dictionary(Of String, Object))
        mCommonCodes.DeleteRootKey()
        If d.Count = 0 Then Return
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(mCommonCodes.strRegistryRoot)
            For Each kv In d : k.SetValue(kv.Key, kv.Value) : Next
        End Using
    End Sub

End Class
