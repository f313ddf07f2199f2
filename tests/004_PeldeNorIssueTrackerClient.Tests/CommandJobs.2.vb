Imports Microsoft.SharePoint.Client

''' <summary>
''' The client's folder, draft and KB commands as the add-in sends them (066's command lines).
''' </summary>
Partial Public Class CommandJobs

    ''' <summary>A mail or post saved as a .msg file in the site's mail folder, as the add-in saves them.</summary>
    Private Shared Function SaveMsg(cs As ClientSite, strName As String, strClass As String, strSubject As String, strHtml As String) As Object
        IO.Directory.CreateDirectory(cs.Site.MailRoot)
        mRedemption.funcStartRedemption()
        mRedemption.StartRdoSession()
        Dim objItem As Object = mRedemption.objRdoSession.CreateMessageFromMsgFile(IO.Path.Combine(cs.Site.MailRoot, strName), strClass)
        objItem.Subject = strSubject
        objItem.HTMLBody = "<html><body>" & strHtml & "</body></html>"
        Return objItem
    End Function

    ''' <summary>The team's KB list "Knowledge Base" (subject, answer, category and type mapped), saved to the registry cache.</summary>
    Private Shared Sub AddKBList(cs As ClientSite)
        Using ctx As New ClientContext(cs.Site.SiteUrl)
            Dim lst = ctx.Web.Lists.Add(New ListCreationInformation With {.Title = "Knowledge Base", .TemplateType = ListTemplateType.GenericList})
            lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, "KBAnswer", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), False, AddFieldOptions.AddFieldInternalNameHint)
            For Each strField As String In {"KBCategory", "KBType"}
                lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, strField, FieldType.Text), False, AddFieldOptions.AddFieldInternalNameHint)
            Next
            ctx.ExecuteQuery()
        End Using
        With objTeamSettings
            .KBListSiteURL = cs.Site.SiteUrl
            .KBListName = "Knowledge Base"
            .KBListGUID = ""
            .KBMapping.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
            .KBMapping.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBAnswer"})
            .KBMapping.dicList.Add("ProblemCategory", New cMapping With {.OutlookField = "ProblemCategory", .SharePointField = "KBCategory"})
            .KBMapping.dicList.Add("ProblemType", New cMapping With {.OutlookField = "ProblemType", .SharePointField = "KBType"})
            Assert.True(.SaveKBSettings())
            .SaveTeamSettingsToRegistry()
        End With
    End Sub

    Private Shared Function KBItems(cs As ClientSite) As ListItemCollection
        Using ctx As New ClientContext(cs.Site.SiteUrl)
            Dim items = ctx.Web.Lists.GetByTitle("Knowledge Base").GetItems(CamlQuery.CreateAllItemsQuery())
            ctx.Load(items)
            ctx.ExecuteQuery()
            Return items
        End Using
    End Function

    ''' <summary>
    ''' Command 3 (the add-in's "publish the whole folder") raises a ticket from each mail of the
    ''' folder, found by its store and entry IDs.
    ''' </summary>
    <Fact>
    Public Sub WholeFolderCommandRaisesATicketFromEachMail()
        Using cs As New ClientSite
            LocalMailStore.StoreManager.Reset()
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objFolder As Object = mRedemption.objRdoSession.GetDefaultFolder(6).Folders.Add("Support")
            For Each strSubject In {"Monitor flickers", "Keyboard missing keys"}
                Dim objMail As Object = objFolder.Items.Add("IPM.Note")
                objMail.Subject = strSubject
                objMail.HTMLBody = "<html><body><p>" & strSubject & " since Monday.</p></body></html>"
                objMail.Save()
            Next
            Assert.Equal(0, cs.RunClient(Cmd(3, mCommonCodes.EncodeValue(CStr(objFolder.FolderPath)) & "|" & CStr(objFolder.StoreID) & "|" & CStr(objFolder.EntryID) & "||" & mCommonCodes.EncodeValue(cs.Key) & "||0|||")))
            Dim arrSubjects = {4, 5}.Select(Function(i) cs.ReadTicket(i)).Where(Function(t) t IsNot Nothing).Select(Function(t) CStr(t.dicList("Subject"))).ToList()
            Assert.Contains("Monitor flickers", arrSubjects)
            Assert.Contains("Keyboard missing keys", arrSubjects)
        End Using
    End Sub

    ''' <summary>
    ''' Command 10 (the add-in's "raise the ticket drafted in Outlook", the draft post as .msg)
    ''' raises the ticket in the list and tells the add-in its new ID (11|file and 9100+ID).
    ''' </summary>
    <Fact>
    Public Sub DraftCommandRaisesTheTicketDraftedInOutlook()
        Using cs As New ClientSite
            Dim objPost As Object = SaveMsg(cs, "draft.msg", TIT_TICKET_MESSAGE_CLASSS, "Wi-Fi weak in meeting room", "<p>No signal near the window.</p>")
            objPost.Fields(objPost.GetIDsFromNames("{00020329-0000-0000-C000-000000000046}", "Ticket.CallerEmail")) = "erin@example.org"
            objPost.Save()
            Dim lstMessages As List(Of String) = RunAndListen(cs, Cmd(10, "||||" & mCommonCodes.EncodeValue(cs.Key) & "|0|0|0|" & IO.Path.Combine(cs.Site.MailRoot, "draft.msg") & "||"))
            Dim objTicket As cDataEmpty = cs.ReadTicket(4)
            Assert.True(objTicket IsNot Nothing, String.Join(" ; ", lstMessages))
            Assert.Equal("Wi-Fi weak in meeting room", CStr(objTicket.dicList("Subject")))
            Assert.Contains("No signal near the window.", CStr(objTicket.dicList("HTMLBody")))
            Assert.Contains("91004|", lstMessages)
        End Using
    End Sub

    ''' <summary>Command 6 (the add-in's "publish KB" from the KB form) adds the article to the KB list.</summary>
    <Fact>
    Public Sub NewKBCommandPublishesTheArticle()
        Using cs As New ClientSite
            AddKBList(cs)
            Dim objPost As Object = SaveMsg(cs, "kb.msg", TIT_KB_MESSAGE_CLASSS, "Clearing the print queue", "<p>Restart the spooler service.</p>")
            objPost.Save()
            Assert.Equal(0, cs.RunClient(Cmd(6, "STORE1|POST1|" & mCommonCodes.EncodeValue(IO.Path.Combine(cs.Site.MailRoot, "kb.msg")) & "|")))
            Dim items = KBItems(cs)
            Assert.Equal(1, items.Count)
            Assert.Equal("Clearing the print queue", CStr(items(0)("Title")))
            Assert.Contains("Restart the spooler service.", CStr(items(0)("KBAnswer")))
        End Using
    End Sub

    ''' <summary>
    ''' Command 22 (the add-in's "open KB ID") writes the article as a KB post (.msg) and hands it to
    ''' the add-in to open (code 3); command 12 (delete KB) then removes it from the list.
    ''' </summary>
    <Fact>
    Public Sub EditKBCommandHandsTheArticle_DeleteKBCommandRemovesIt()
        Using cs As New ClientSite
            AddKBList(cs)
            Using ctx As New ClientContext(cs.Site.SiteUrl)
                Dim it = ctx.Web.Lists.GetByTitle("Knowledge Base").AddItem(New ListItemCreationInformation)
                it("Title") = "Mapping a network drive"
                it("KBAnswer") = "<p>Use \\files\share.</p>"
                it.Update()
                ctx.ExecuteQuery()
            End Using
            Dim lstMessages As List(Of String) = RunAndListen(cs, Cmd(22, "1|"))
            Dim strPost As String = lstMessages.SingleOrDefault(Function(m) m.StartsWith("3|"))
            Assert.True(strPost IsNot Nothing, String.Join(" ; ", lstMessages))
            mRedemption.funcStartRedemption()
            mRedemption.StartRdoSession()
            Dim objPost As Object = mRedemption.objRdoSession.GetMessageFromMsgFile(strPost.Split("|"c)(1))
            Assert.Equal("Mapping a network drive", CStr(objPost.Subject))

            Assert.Equal(0, cs.RunClient(Cmd(12, "|||||1|")))
            Assert.Equal(0, KBItems(cs).Count)
        End Using
    End Sub

End Class
