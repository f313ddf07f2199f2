Imports Microsoft.SharePoint.Client
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports TIT = PeldeNor.TeamIssueTrackerHelper

Partial Public Class PublishKBJob

    Private Shared ReadOnly colPipeLines As New List(Of String)
    Private Shared thPipe As Threading.Thread

    ''' <summary>The add-in's end of the pipe "PeldeNor.TIT" (one listener for the class): the lines the client sends from now on.</summary>
    Private Shared Function ListenAsTheAddin() As List(Of String)
        SyncLock colPipeLines
            colPipeLines.Clear()
        End SyncLock
        If thPipe IsNot Nothing Then Return colPipeLines
        thPipe = New Threading.Thread(Sub()
                                          Try
                                              Do
                                                  Using pipe As New IO.Pipes.NamedPipeServerStream("PeldeNor.TIT", IO.Pipes.PipeDirection.In)
                                                      pipe.WaitForConnection()
                                                      Using sr As New IO.StreamReader(pipe)
                                                          Dim strLine As String = sr.ReadLine()
                                                          SyncLock colPipeLines
                                                              colPipeLines.Add(strLine)
                                                          End SyncLock
                                                      End Using
                                                  End Using
                                              Loop
                                          Catch
                                          End Try
                                      End Sub) With {.IsBackground = True}
        thPipe.Start()
        Return colPipeLines
    End Function

    ''' <summary>Command 7 (058 subPublishItems on a folder): every mail of the folder becomes a KB article in the list.</summary>
    <Fact>
    Public Sub WholeFolderIsPublishedIntoTheSharePointList()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim strKey As String = ConfigureKBList()
            Dim app As New Outlook.Application
            Dim inbox As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim fld As Outlook.MAPIFolder = inbox.Folders.Add("KB " & Guid.NewGuid.ToString("N").Substring(0, 6))
            For Each strSubject As String In {"VPN drops every hour", "Printer QX7 jams"}
                Dim mail As Outlook.MailItem = fld.Items.Add(Outlook.OlItemType.olMailItem)
                mail.Subject = strSubject
                mail.Body = "Answer to " & strSubject
                mail.Save()
            Next

            ' 058 subPublishItems on a folder: 7, user, e-mail, folder path, store, folder ID, -, list key, -, skip processed, -, -, view
            Assert.Equal(0, RunClient(String.Join("|", {"7", "Jane Doe", TIT.mCommonCodes.EncodeValue("jane@example.com"), TIT.mCommonCodes.EncodeValue(fld.FolderPath), fld.StoreID, fld.EntryID, "", TIT.mCommonCodes.EncodeValue(strKey), "", "0", "", "", ""})))

            Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
            Dim blnAuth As Boolean
            Dim colTitles = con.GetListItems(New List(Of String) From {"ID", "Title"}, "", blnAuth).Select(Function(i) CStr(i("Title"))).ToList()
            Assert.Equal({"Printer QX7 jams", "VPN drops every hour"}, colTitles.OrderBy(Function(s) s).ToArray())
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

    ''' <summary>Command 2 (message sync) of a mail already published: the mail's KB is updated, none is added.</summary>
    <Fact>
    Public Sub MailSyncedTwiceUpdatesItsKB()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim strKey As String = ConfigureKBList()
            Dim app As New Outlook.Application
            Dim inbox As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
            Dim mail As Outlook.MailItem = inbox.Items.Add(Outlook.OlItemType.olMailItem)
            mail.Subject = "VPN drops every hour"
            mail.Body = "Restart the router."
            mail.Save()
            Dim strArgs As String = String.Join("|", {"2", "Jane Doe", TIT.mCommonCodes.EncodeValue("jane@example.com"), "Inbox", inbox.StoreID, inbox.EntryID, TIT.mCommonCodes.EncodeValue(mail.EntryID), TIT.mCommonCodes.EncodeValue(strKey)})
            Assert.Equal(0, RunClient(strArgs))
            Dim intID As Integer = CInt(Assert.Single(KBItems())("ID"))

            ' the mail as the client left it, with a new answer, synced again
            LocalMailStore.StoreManager.Reset()
            app = New Outlook.Application
            mail = app.GetNamespace("MAPI").GetItemFromID(mail.EntryID, inbox.StoreID)
            mail.Body = "Renew the DHCP lease: ipconfig /renew"
            mail.Save()
            Assert.Equal(0, RunClient(strArgs))

            Dim item As ListItem = Assert.Single(KBItems())
            Assert.Equal(intID, CInt(item("ID")))
            Assert.Contains("ipconfig /renew", CStr(item("KBBody")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

    ''' <summary>
    ''' Command 4 (058 frmOpenTicketID, open a KB by number) puts the article into a KB draft; the
    ''' person changes it and publishes (command 3): the list item itself changes, none is added.
    ''' </summary>
    <Fact>
    Public Sub EditedKBChangesTheListItem()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            Dim strKey As String = ConfigureKBList("HTMLBody")
            Dim con As New TIT.cSharePointConnection With {.ServerPath = strSite, .ListName = "Personal KB"}
            Dim blnAuth As Boolean
            Dim dic As New Dictionary(Of String, TIT.cNameValuePair)
            dic("Title") = New TIT.cNameValuePair With {.FieldName = "Title", .FieldValue = "VPN drops every hour"}
            dic("KBBody") = New TIT.cNameValuePair With {.FieldName = "KBBody", .FieldValue = "<p>Restart the router.</p>"}
            Dim intID As Integer = con.AddNewListItem(dic, blnAuth)

            Dim colSent As List(Of String) = ListenAsTheAddin()
            ' 058 frmOpenTicketID: 4, user, e-mail, KB number, list key, list name, site
            Assert.Equal(0, RunClient(String.Join("|", {"4", "Jane Doe", "jane@example.com", CStr(intID), TIT.mCommonCodes.EncodeValue(strKey), "Personal KB", TIT.mCommonCodes.EncodeValue(strSite), ""})))

            ' the KB draft the client made is read from the store as it is now
            LocalMailStore.StoreManager.Reset()
            Dim app As New Outlook.Application
            Dim drafts As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
            Assert.True(drafts.Folders.Cast(Of Outlook.MAPIFolder).Any(Function(f) f.Name = "Team KB"), String.Join(vbLf, colSent))
            Dim post As Object = drafts.Folders("Team KB").Items(1)
            Assert.Contains("Restart the router.", CStr(post.HTMLBody))
            post.HTMLBody = "<p>Renew the DHCP lease: ipconfig /renew</p>"
            post.Save()

            ' the KB form's Publish of the edited draft (command 3)
            Assert.Equal(0, RunClient(String.Join("|", {"3", "Jane Doe", "jane@example.com", drafts.StoreID, CStr(post.EntryID), "", "", TIT.mCommonCodes.EncodeValue(strKey), ""})))

            Dim item As ListItem = Assert.Single(KBItems())
            Assert.Equal(intID, CInt(item("ID")))
            Assert.Contains("ipconfig /renew", CStr(item("KBBody")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(PKS_KEY, False)
        End Try
    End Sub

End Class
