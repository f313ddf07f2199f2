Imports Microsoft.SharePoint.Client

''' <summary>A KB article published to the KB list; a notification built from its template.</summary>
Public Class KBAndNotificationJobs

    <Fact>
    Public Sub KBArticleFromAPostIsPublishedToTheKBList()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            Using ctx As New ClientContext(site.SiteUrl)
                Dim lst = ctx.Web.Lists.Add(New ListCreationInformation With {.Title = "Knowledge Base", .TemplateType = ListTemplateType.GenericList})
                lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, "KBAnswer", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), False, AddFieldOptions.AddFieldInternalNameHint)
                ctx.ExecuteQuery()
            End Using
            With objTeamSettings
                .KBListSiteURL = site.SiteUrl
                .KBListName = "Knowledge Base"
                .KBListGUID = ""
                .KBMapping.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
                .KBMapping.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBAnswer"})
                Assert.True(.SaveKBSettings())
            End With

            ' The KB post the add-in saves as a .msg file.
            Dim strMsg As String = IO.Path.Combine(site.MailRoot, "kb.msg")
            IO.Directory.CreateDirectory(site.MailRoot)
            Dim objPost As Object = New Redemption.RDOSession().GetMessageFromMsgFile(strMsg, True)
            objPost.MessageClass = TIT_KB_MESSAGE_CLASSS
            objPost.Subject = "How to reset the VPN token"
            objPost.HTMLBody = "<html><body><p>Open the portal and choose Reset token.</p></body></html>"
            objPost.Save()

            mKB.CreateKBToSharePoint("", "", strMsg)
            Using ctx As New ClientContext(site.SiteUrl)
                Dim items = ctx.Web.Lists.GetByTitle("Knowledge Base").GetItems(CamlQuery.CreateAllItemsQuery())
                ctx.Load(items)
                ctx.ExecuteQuery()
                Assert.Equal(1, items.Count)
                Assert.Equal("How to reset the VPN token", CStr(items(0)("Title")))
                Assert.Contains("Reset token", CStr(items(0)("KBAnswer")))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NotificationIsBuiltFromItsTemplate()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            site.AddTicketList()
            Dim objTicket As New cDataEmpty With {.TicketID = 7}
            objTicket.dicList.Add("Subject", "Monitor flickers")
            objTicket.dicList.Add("HTMLBody", "<p>Since this morning.</p>")
            Dim strTemplate As String = mNotifications.ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketDueDateLapsed)
            Assert.Contains("TIT_TICKET_ID", strTemplate)
            Dim strMail As String = objTicket.ReplacePlaceHolderVariables(strTemplate)
            Assert.DoesNotContain("TIT_TICKET_ID", strMail)
            Assert.Contains("INC-7", strMail)
            Assert.Contains("Monitor flickers", strMail)
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

End Class
