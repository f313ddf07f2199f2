Imports AddinExpress.OL
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The ticket form region (adxTicketForm) on a ticket the client opened from the list (its post,
''' handed to the add-in as a .msg with code 2): resolve, reject and "publish as KB" from the form.
''' </summary>
Partial Public Class AddinJobs

    Private Shared Function FormControl(Of T)(objForm As Object, strName As String) As T
        Return CType(objForm.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).GetValue(objForm), T)
    End Function

    ''' <summary>A ticket raised in the list, opened in Outlook as the client opens it, with its form region.</summary>
    Private Function OpenTicketForm(strSubject As String, ByRef intID As Integer) As adxTicketForm
        Dim objForm As adxTicketForm = Nothing
        Dim intNew As Integer
        UiThread.Run(Sub()
                         objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(F.ListKey)
                         Dim objTicket As New cDataEmpty
                         objTicket.dicList.Add("Subject", strSubject)
                         objTicket.dicList.Add("HTMLBody", "<p>" & strSubject & "</p>")
                         objTicket.dicList.Add("SenderEmailAddress", "dan@example.com")
                         objTicket.dicList.Add("Resolved", False)
                         intNew = objTicket.ToSharePoint(mSharePoint.SharePointActionMode.Create, 0, False)
                         ' The client's "open ticket" (23): the ticket as a post .msg, handed over with code 2.
                         Dim objEdit As New cDataEmpty With {.TicketID = intNew}
                         objEdit.GetEditedPostItemTicketFromSharePoint()
                         UiThread.Pump(15000, Function() F.App.ActiveInspector() IsNot Nothing AndAlso CStr(F.App.ActiveInspector().CurrentItem.Subject) = strSubject)
                         Dim objInspector As Outlook.Inspector = F.App.ActiveInspector()
                         Assert.Equal(strSubject, CStr(objInspector.CurrentItem.Subject))
                         objForm = CType(F.Ctl(Of ADXOlFormsCollectionItem)("TicketForm").ShowForm(F.App, Nothing, objInspector, Nothing), adxTicketForm)
                     End Sub)
        intID = intNew
        Return objForm
    End Function

    ''' <summary>The list's ticket, read as the client reads it.</summary>
    Private Function ReadTicket(intID As Integer) As cDataEmpty
        Dim objTicket As New cDataEmpty
        UiThread.Run(Sub()
                         objSelectedConfigureList = objTeamSettings.GetCommonConfigureListFromKey(F.ListKey)
                         Assert.True(objTicket.FromSharePointTicket(intID))
                     End Sub)
        Return objTicket
    End Function

    ''' <summary>Waits (up to 90 s) for the client started with strArgs to end on its own.</summary>
    Private Shared Sub WaitForClientToEnd(strArgs As String)
        Dim objWatch = Stopwatch.StartNew()
        Do Until AddinFixture.Programs("Client").Any(Function(p) p.Contains(strArgs)) OrElse objWatch.ElapsedMilliseconds > 30000
            Threading.Thread.Sleep(100)
        Loop
        Do While AddinFixture.Programs("Client").Any(Function(p) p.Contains(strArgs)) AndAlso objWatch.ElapsedMilliseconds < 90000
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    <Fact>
    Public Sub TicketForm_Resolve_ResolvesTheOpenedTicketInTheList()
        Dim intID As Integer
        UiThread.Run(Sub()
                         objTeamSettings.intPromptToCustomizeAlertOnTicketClosure = 0
                         objTeamSettings.SaveAllGeneralSettingsFromDictionary()
                         Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
                     End Sub)
        F.Settle()
        Dim objForm = OpenTicketForm("Projector shows no signal", intID)
        UiThread.Run(Sub() FormControl(Of Button)(objForm, "cmdMarkComplete").PerformClick())
        WaitForClientToEnd("Client.exe 10|")
        F.Settle()
        Assert.True(CBool(ReadTicket(intID).dicList("Resolved")))
    End Sub

    <Fact>
    Public Sub TicketForm_Reject_RejectsTheOpenedTicketInTheList()
        ' The team allows rejection and the admin maps the list's "Rejected" column (TITRejected).
        UiThread.Run(Sub()
                         Using ctx As New Microsoft.SharePoint.Client.ClientContext(F.Site.SiteUrl)
                             ctx.Web.Lists.GetByTitle("Tickets").Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, "TITRejected", mSharePoint.GetEquivalentSharePointDataType("Boolean"), True), False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
                             ctx.ExecuteQuery()
                         End Using
                         Dim objList = objTeamSettings.GetCommonConfigureListFromKey(F.ListKey)
                         If Not objList.Mappings.dicList.ContainsKey("Rejected") Then objList.Mappings.dicList.Add("Rejected", New cMapping With {.OutlookField = "Rejected", .SharePointField = "TITRejected"})
                         Assert.True(CBool(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues)))
                         ' saved as the admin saves them: a settings reload by a program's answer keeps them
                         objTeamSettings.intAllowRejectWorkflow = -1
                         objTeamSettings.intPromptToCustomizeAlertOnTicketRejection = 0
                         objTeamSettings.SaveAllGeneralSettingsFromDictionary()
                         Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
                     End Sub)
        F.Settle()
        Dim intID As Integer
        Dim objForm = OpenTicketForm("Badge reader refuses my card", intID)
        UiThread.Run(Sub()
                         Assert.True(FormControl(Of Button)(objForm, "cmdReject").Visible, String.Join(" ## ", UiThread.SeenWindows) & " panel=" & FormControl(Of Panel)(objForm, "panelReject").Visible & " form=" & objForm.Visible)
                         FormControl(Of Button)(objForm, "cmdReject").PerformClick()
                     End Sub)
        WaitForClientToEnd("Client.exe 10|")
        F.Settle()
        Assert.True(CBool(ReadTicket(intID).dicList("Rejected")))
    End Sub

    <Fact>
    Public Sub TicketForm_PublishAsKB_AddsTheArticleToTheKBList()
        ' The team's KB list "Knowledge Base" (subject and answer mapped).
        UiThread.Run(Sub()
                         Using ctx As New Microsoft.SharePoint.Client.ClientContext(F.Site.SiteUrl)
                             Dim lst = ctx.Web.Lists.Add(New Microsoft.SharePoint.Client.ListCreationInformation With {.Title = "Knowledge Base", .TemplateType = Microsoft.SharePoint.Client.ListTemplateType.GenericList})
                             lst.Fields.AddFieldAsXml(mSharePoint.NewFieldSP(False, "KBAnswer", Microsoft.SharePoint.Client.FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml), False, Microsoft.SharePoint.Client.AddFieldOptions.AddFieldInternalNameHint)
                             ctx.ExecuteQuery()
                         End Using
                         With objTeamSettings
                             .KBListSiteURL = F.Site.SiteUrl
                             .KBListName = "Knowledge Base"
                             .KBListGUID = ""
                             .KBMapping.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
                             .KBMapping.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBAnswer"})
                             Assert.True(.SaveKBSettings())
                         End With
                     End Sub)
        F.Settle()
        Dim intID As Integer
        Dim objForm = OpenTicketForm("Outlook asks for the password again", intID)
        UiThread.Run(Sub()
                         FormControl(Of Button)(objForm, "cmdGenerateKB").PerformClick()
                         ' The KB draft opens in its window with the KB form region; the technician publishes it.
                         Dim objInspector As Outlook.Inspector = F.App.ActiveInspector()
                         Assert.Equal("IPM.POST.TIT.KB", UCase(CStr(objInspector.CurrentItem.MessageClass)))
                         Dim objKBForm = F.Ctl(Of ADXOlFormsCollectionItem)("KBForm").ShowForm(F.App, Nothing, objInspector, Nothing)
                         FormControl(Of Button)(objKBForm, "cbPublishKB").PerformClick()
                     End Sub)
        WaitForClientToEnd("Client.exe 6|")
        F.Settle()
        Using ctx As New Microsoft.SharePoint.Client.ClientContext(F.Site.SiteUrl)
            Dim items = ctx.Web.Lists.GetByTitle("Knowledge Base").GetItems(Microsoft.SharePoint.Client.CamlQuery.CreateAllItemsQuery())
            ctx.Load(items)
            ctx.ExecuteQuery()
            Assert.Contains(items.Cast(Of Microsoft.SharePoint.Client.ListItem)(), Function(i) CStr(i("Title")) = "Outlook asks for the password again")
        End Using
    End Sub

    ' ---- rules ----

    ''' <summary>
    ''' The client's answer for a ticket raised from a post of its own (no source mail, empty entry
    ''' ID): there is no mail to tag, and no error is reported.
    ''' </summary>
    <Fact>
    Public Sub ClientAnswer_ForATicketWithoutASourceMail_TagsNothing()
        Dim strFile = IO.Path.GetTempFileName()
        IO.File.WriteAllText(strFile, "|" & "|44|" & F.ListKey & "|Tickets|-1|Tom Tech|")
        Dim intSeen As Integer = UiThread.SeenWindows.Count
        mCommonCodes.subSendMessage("11|" & strFile & "|")
        UiThread.Run(Sub() UiThread.Pump(8000, Function() Not IO.File.Exists(strFile)))
        UiThread.Run(Sub() UiThread.Pump(1000))
        Assert.False(IO.File.Exists(strFile))
        Assert.DoesNotContain(UiThread.SeenWindows.Skip(intSeen), Function(w) w.Contains("TagMailWithTicket"))
    End Sub

End Class
