Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports PKS = PeldeNor.PersonalKBSPHelper

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The client's jobs as the add-in (058) starts them: a selected mail becomes a KB article in the
''' configured SharePoint KB list (command 2), and a KB is removed from the list (command 6).
''' </summary>
Partial Public Class PublishKBJob

    Private Const PKS_KEY As String = "Software\PeldeNor\PKS"
    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "pks-store-" & Guid.NewGuid.ToString("N"))
    Private Shared ReadOnly strMail As String = IO.Path.Combine(IO.Path.GetTempPath(), "pks-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6)

    ''' <summary>
    ''' The KB list on the site (Title and an HTML body column) and the list as the add-in's
    ''' settings keep it: site, name, prefix code and the Outlook-to-SharePoint field mappings.
    ''' </summary>
    Private Function ConfigureKBList(Optional strBodyField As String = "Body", Optional blnKBFormFields As Boolean = False) As String
        SiteStore.RootFolder = strStore
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite}
        Dim strGUID As String = ""
        Assert.True(con.CreateNewList("Personal KB", "KB articles", ListTemplateType.GenericList, strGUID))
        con.ListName = "Personal KB"
        Assert.True(con.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBBody", FieldType.Note, False, TIT.mSharePoint.SPNoteFieldType.RichTextFullHtml)}))
        If blnKBFormFields Then Assert.True(con.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBCategory", FieldType.Text), TIT.mSharePoint.NewFieldSP(False, "KBType", FieldType.Text), TIT.mSharePoint.NewFieldSP(False, "KBNotReady", FieldType.Boolean)}))

        PKS.mVariables.objTeamSettings = New PKS.cTeamSettings
        PKS.mVariables.objTeamSettings.ReadSettingsFromRegistry()
        Dim objList As New PKS.cConfiguredList With {.ListSiteURL = strSite, .ListName = "Personal KB", .ListGUID = strGUID, .PrefixCode = "KB", .Mappings = New TIT.cMappings}
        objList.Mappings.dicList.Add("Subject", New TIT.cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
        objList.Mappings.dicList.Add(strBodyField, New TIT.cMapping With {.OutlookField = strBodyField, .SharePointField = "KBBody"})
        ' the KB form's category, type and "not ready for use" flag, which the KB picker reads
        If blnKBFormFields Then
            objList.Mappings.dicList.Add("ProblemCategory", New TIT.cMapping With {.OutlookField = "ProblemCategory", .SharePointField = "KBCategory"})
            objList.Mappings.dicList.Add("ProblemType", New TIT.cMapping With {.OutlookField = "ProblemType", .SharePointField = "KBType"})
            objList.Mappings.dicList.Add("NotReadyForUse", New TIT.cMapping With {.OutlookField = "NotReadyForUse", .SharePointField = "KBNotReady"})
        End If
        Dim strKey As String = PKS.mCommonCodes.GetKeyFromConfiguredListObject(objList)
        PKS.mVariables.objTeamSettings.objConfiguredListsMail.DicList.Add(strKey, objList)
        PKS.mVariables.objTeamSettings.SaveSettingsToRegistry(PKS.mVariables.eAdminSections.ConfiguredFolders)
        ' Mono keeps registry writes in memory until the key is flushed; the client reads the file.
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PKS_KEY, True)
            k.Flush()
        End Using
        Return strKey
    End Function

    Private Function RunClient(strArgs As String) As Integer
        Dim psi As New ProcessStartInfo("mono", "PeldeNor.PersonalKBSPClient.exe """ & Replace(strArgs, " ", "*") & """")
        psi.WorkingDirectory = IO.Path.GetDirectoryName(GetType(PublishKBJob).Assembly.Location)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' A client stopped on a dialog is ended, and the test fails instead of waiting.
            Dim blnDone As Boolean = p.WaitForExit(60000)
            If Not blnDone Then p.Kill()
            Assert.True(blnDone)
            Return p.ExitCode
        End Using
    End Function

    Private Function KBItems() As IEnumerable(Of ListItem)
        Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
        Dim blnAuth As Boolean
        Return con.GetListItems(New List(Of String) From {"ID", "Title", "KBBody"}, "<Query><Where><Eq><FieldRef Name='Title'/><Value Type='Text'>VPN drops every hour</Value></Eq></Where></Query>", blnAuth)
    End Function

    <Fact>
    Public Sub SelectedMailIsSavedAsKBArticleInTheSharePointList()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim strKey As String = ConfigureKBList()
            Dim app As New Outlook.Application
            Dim inbox As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim mail As Outlook.MailItem = inbox.Items.Add(Outlook.OlItemType.olMailItem)
            mail.Subject = "VPN drops every hour"
            mail.Body = "Renew the DHCP lease:" & vbCrLf & "ipconfig /renew"
            mail.Save()

            ' 058 mMain.subPublishItems: section 2, user, e-mail, folder, store, folder ID, item IDs, list key
            Dim strArgs As String = String.Join("|", {"2", "Jane Doe", TIT.mCommonCodes.EncodeValue("jane@example.com"), "Inbox", inbox.StoreID, inbox.EntryID, TIT.mCommonCodes.EncodeValue(mail.EntryID), TIT.mCommonCodes.EncodeValue(strKey)})
            Assert.Equal(0, RunClient(strArgs))

            Dim item As ListItem = Assert.Single(KBItems())
            Assert.Contains("ipconfig /renew", CStr(item("KBBody")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

    <Fact>
    Public Sub KBDraftIsPublishedWithItsTitleAndBody()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            ' The KB body of a draft goes to the column mapped to the Outlook field "HTMLBody".
            Dim strKey As String = ConfigureKBList("HTMLBody")
            Dim app As New Outlook.Application
            Dim drafts As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
            Dim post As Outlook.PostItem = drafts.Items.Add(Outlook.OlItemType.olPostItem)
            post.Subject = "VPN drops every hour"
            post.Body = "Renew the DHCP lease:" & vbCrLf & "ipconfig /renew"
            post.Save()

            ' 058 KB form's Publish: section 3, user, e-mail, draft store, draft ID, two empty fields, list key
            Assert.Equal(0, RunClient(String.Join("|", {"3", "Jane Doe", "jane@example.com", drafts.StoreID, post.EntryID, "", "", TIT.mCommonCodes.EncodeValue(strKey), ""})))

            Dim item As ListItem = Assert.Single(KBItems())
            Assert.Contains("ipconfig /renew", CStr(item("KBBody")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

    <Fact>
    Public Sub KBDraftWithACustomFieldIsPublishedWithItsTitleAndTheFieldValue()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim strKey As String = ConfigureKBList("HTMLBody")
            Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
            Assert.True(con.AddNewFields(New Collection From {TIT.mSharePoint.NewFieldSP(False, "KBVersion", FieldType.Text)}))
            ' the field as 058's Custom Fields dialog saves it, mapped to a list column
            PKS.mVariables.objTeamSettings.objCustomFields.FromString("Affected Version;Text")
            PKS.mVariables.objTeamSettings.SaveSettingsToRegistry(PKS.mVariables.eAdminSections.CustomFields)
            PKS.mVariables.objTeamSettings.objConfiguredListsMail.DicList(strKey).Mappings.dicList.Add("CF_Affected Version", New TIT.cMapping With {.OutlookField = "CF_Affected Version", .SharePointField = "KBVersion"})
            PKS.mVariables.objTeamSettings.SaveSettingsToRegistry(PKS.mVariables.eAdminSections.ConfiguredFolders)
            Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PKS_KEY, True)
                k.Flush()
            End Using
            Dim drafts As Outlook.MAPIFolder = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
            Dim post As Outlook.PostItem = drafts.Items.Add(Outlook.OlItemType.olPostItem)
            post.Subject = "VPN drops every hour"
            post.Body = "Renew the DHCP lease"
            post.UserProperties.Add("Ticket.AffectedVersion", Outlook.OlUserPropertyType.olText).Value = "4.2 RC7"
            post.Save()

            Assert.Equal(0, RunClient(String.Join("|", {"3", "Jane Doe", "jane@example.com", drafts.StoreID, post.EntryID, "", "", TIT.mCommonCodes.EncodeValue(strKey), ""})))

            Dim blnAuth As Boolean
            Dim item As ListItem = Assert.Single(con.GetListItems(New List(Of String) From {"ID", "Title", "KBVersion"}, "<Query><Where><Eq><FieldRef Name='Title'/><Value Type='Text'>VPN drops every hour</Value></Eq></Where></Query>", blnAuth))
            Assert.Equal("4.2 RC7", CStr(item("KBVersion")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

    <Fact>
    Public Sub KBIsRemovedFromTheSharePointList()
        Try
            Dim strKey As String = ConfigureKBList()
            Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
            Dim blnAuth As Boolean
            Dim dic As New Dictionary(Of String, TIT.cNameValuePair)
            dic("Title") = New TIT.cNameValuePair With {.FieldName = "Title", .FieldValue = "VPN drops every hour"}
            Dim intID As Integer = con.AddNewListItem(dic, blnAuth)
            Assert.True(intID > 0)

            ' 058 mMain.DeleteKBFromSharePointList: section 6, user, e-mail, five empty fields, list key, KB number
            Assert.Equal(0, RunClient("6|Jane Doe|jane@example.com|||||" & TIT.mCommonCodes.EncodeValue(strKey) & "|" & intID & "|"))
            Assert.Empty(KBItems())
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

End Class
