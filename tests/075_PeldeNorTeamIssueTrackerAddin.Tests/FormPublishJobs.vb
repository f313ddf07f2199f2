Imports Microsoft.SharePoint.Client
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The KB and ticket form regions on a raised item: publishing a KB article (client mode 7),
''' resolving, rejecting and deleting a ticket (the confirmation answered, then the client updates
''' the list), raising one, the due-date appointment and task for the assigned technician, the
''' related tickets and the KB tab.
''' </summary>
Public Class FormPublishJobs

    Friend Shared Function Control(Of T)(ByVal objForm As Object, ByVal strName As String) As T
        Return CType(objForm.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).GetValue(objForm), T)
    End Function

    Private Shared Function OpenPost(ByVal objForm As AddinExpress.OL.ADXOlForm, ByVal eFolder As eDraftFolder, ByVal strClass As String, ByVal strSubject As String) As Outlook.PostItem
        ' as the add-in's start-up: the team settings from the registry cache, a valid session
        objTeamSettings.ReadSettingsFromLocalCache()
        mMain.blnValidSession = True
        mOutlookCode.oua = New Outlook.Application()
        mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
        Dim objPost As Outlook.PostItem = GetTITDraftFolder(eFolder).Items.Add(strClass)
        objPost.Subject = strSubject
        Return objPost
    End Function

    Private Shared Sub Show(ByVal objForm As AddinExpress.OL.ADXOlForm, ByVal objPost As Outlook.PostItem)
        objForm.RaiseNewInspector(objPost.GetInspector)
        objForm.ShowInRegion()
    End Sub

    Private Shared Sub WaitFor(ByVal fnDone As Func(Of Boolean))
        Dim dtUntil As Date = Date.Now.AddSeconds(180)
        Do Until fnDone() OrElse Date.Now > dtUntil
            Threading.Thread.Sleep(1000)
        Loop
    End Sub

    <Fact>
    Public Sub PublishFromTheKBFormAddsTheArticleToTheKBList()
        Using site As New TeamSite
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl}
            Assert.True(objConnection.CreateNewList("KB", "Articles", ListTemplateType.GenericList))
            objConnection.ListName = "KB"
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "KBBody", FieldType.Note, False, mSharePoint.SPNoteFieldType.RichTextFullHtml)}))
            objTeamSettings.KBMapping.dicList.Add("Subject", New cMapping With {.OutlookField = "Subject", .SharePointField = "Title"})
            objTeamSettings.KBMapping.dicList.Add("HTMLBody", New cMapping With {.OutlookField = "HTMLBody", .SharePointField = "KBBody"})
            Assert.True(objTeamSettings.SaveKBSettings())
            objTeamSettings.SaveTeamSettingsToRegistry()
            TeamSite.FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            Dim objForm As New adxKBForm
            Dim objPost As Outlook.PostItem = OpenPost(objForm, eDraftFolder.KB, TIT_KB_MESSAGE_CLASSS, "Clearing a paper jam")
            objPost.HTMLBody = "<p>Open tray 2 and pull the sheet out.</p>"
            Show(objForm, objPost)
            Try
                Control(Of Button)(objForm, "cbPublishKB").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            Dim ctx As New ClientContext(site.SiteUrl)
            Dim fnTitles = Function()
                               Dim col As ListItemCollection = ctx.Web.Lists.GetByTitle("KB").GetItems(CamlQuery.CreateAllItemsQuery())
                               ctx.Load(col)
                               ctx.ExecuteQuery()
                               Return col.Cast(Of ListItem).ToList
                           End Function
            WaitFor(Function() fnTitles().Count > 0)
            Dim colKB = fnTitles()
            Assert.Equal("Clearing a paper jam", CStr(Assert.Single(colKB)("Title")))
            Assert.Contains("pull the sheet out", CStr(colKB(0)("KBBody")))
            ' the published draft leaves the KB draft folder
            WaitFor(Function() site.DraftItems("Issue Tracker KB").Count = 0)
            Assert.Empty(site.DraftItems("Issue Tracker KB"))
        End Using
    End Sub

    ''' <summary>
    ''' A raised ticket as the client opens it for editing (036 subEditTicket: 049's edit post in the
    ''' ticket drafts), shown in the ticket form.
    ''' </summary>
    Private Shared Function OpenRaisedTicket(ByVal site As TeamSite, ByVal objForm As adxTicketForm, Optional ByVal subFields As Action(Of Outlook.PostItem) = Nothing) As Integer
        Dim ctx As New ClientContext(site.SiteUrl)
        Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("Tickets").AddItem(New ListItemCreationInformation)
        objItem("Title") = "Scanner offline"
        objItem.Update()
        ctx.ExecuteQuery()
        OpenPost(objForm, eDraftFolder.Tickets, TIT_TICKET_MESSAGE_CLASSS, "").Delete()
        ' the team's options (reject workflow on) as the admin saves them, read by the client from the site
        Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
        mVariables.objSelectedConfigureList = objTeamSettings.objConfiguredListsMail.DicList(site.ListKey)
        Dim objTicket As New cDataEmpty With {.TicketID = objItem.Id}
        objTicket.GetEditedPostItemTicketFromSharePoint()
        ' the post is shown in its window: the ticket form region opens on that inspector
        Dim objInspector As Outlook.Inspector = oua.Inspectors(oua.Inspectors.Count)
        If subFields IsNot Nothing Then subFields(objInspector.CurrentItem)
        objForm.RaiseNewInspector(objInspector)
        objForm.ShowInRegion()
        Return objItem.Id
    End Function

    ''' <summary>Answers the dialog of type (or name) strForm, shown modal by a click, with subAnswer once it is shown.</summary>
    Friend Shared Sub AnswerWhenShown(ByVal strForm As String, ByVal subAnswer As Action(Of Form))
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If (frm.GetType.Name = strForm OrElse frm.Name = strForm) AndAlso frm.Visible Then
                                         tmr.Stop()
                                         subAnswer(frm)
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Answers the resolve/reject confirmation (frmMarkResolve) with its Confirm button.</summary>
    Private Shared Sub ConfirmWhenAsked()
        AnswerWhenShown("frmMarkResolve", Sub(frm) Control(Of Button)(frm, "cmdOK").PerformClick())
    End Sub

    Private Shared Function TicketField(ByVal site As TeamSite, ByVal intID As Integer, ByVal strField As String) As Boolean
        Dim ctx As New ClientContext(site.SiteUrl)
        Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("Tickets").GetItemById(intID)
        ctx.Load(objItem)
        ctx.ExecuteQuery()
        Return CBool(If(objItem(strField), False))
    End Function

    <Fact>
    Public Sub ResolveFromTheTicketFormMarksTheTicketResolvedInTheList()
        Using site As New TeamSite
            Dim objForm As New adxTicketForm
            Dim intID As Integer = OpenRaisedTicket(site, objForm)
            Try
                ConfirmWhenAsked()
                Control(Of Button)(objForm, "cmdMarkComplete").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            WaitFor(Function() TicketField(site, intID, "TITResolved"))
            Assert.True(TicketField(site, intID, "TITResolved"))
        End Using
    End Sub

    <Fact>
    Public Sub RejectFromTheTicketFormMarksTheTicketRejectedInTheList()
        Using site As New TeamSite
            Dim objForm As New adxTicketForm
            Dim intID As Integer = OpenRaisedTicket(site, objForm)
            Try
                ConfirmWhenAsked()
                Control(Of Button)(objForm, "cmdReject").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            WaitFor(Function() TicketField(site, intID, "TITRejected"))
            Assert.True(TicketField(site, intID, "TITRejected"))
            Assert.False(TicketField(site, intID, "TITResolved"))
        End Using
    End Sub

    ''' <summary>
    ''' A raised ticket due tomorrow, assigned to Bob Tech, whose mailbox (calendar and tasks) the
    ''' technician has shared; the form's button strName is clicked.
    ''' </summary>
    Private Shared Function ClickForTechnician(ByVal site As TeamSite, ByVal strName As String, ByVal eFolder As Outlook.OlDefaultFolders) As List(Of Object)
        ShareMailboxOfBobTech(site)
        Dim dteDue As Date = Date.Today.AddDays(1).AddHours(15)
        Dim objForm As New adxTicketForm
        OpenRaisedTicket(site, objForm, Sub(objPost)
                                            subSetUserDefinedFieldValue(objPost.UserProperties, "Ticket.Technicians", "Bob Tech", VariantType.String, False, False)
                                            subSetUserDefinedFieldValue(objPost.UserProperties, "Ticket.DueDate", dteDue, VariantType.Date, False, False)
                                            subSetUserDefinedFieldValue(objPost.UserProperties, "Ticket.DueDateS", DateToString(dteDue), VariantType.String, False, False)
                                        End Sub)
        Try
            Control(Of Button)(objForm, strName).PerformClick()
        Finally
            objForm.Dispose()
        End Try
        Dim objFolder As Outlook.MAPIFolder = ounCurrNameSpace.GetSharedDefaultFolder(ounCurrNameSpace.CreateRecipient("Bob Tech"), eFolder)
        Return objFolder.Items.Cast(Of Object).ToList
    End Function

    ''' <summary>Bob Tech's mailbox (calendar and tasks), shared with the user.</summary>
    Private Shared Sub ShareMailboxOfBobTech(ByVal site As TeamSite)
        For Each strFolder As String In {"Calendar|IPF.Appointment|9", "Tasks|IPF.Task|13"}
            Dim arr() As String = strFolder.Split("|"c)
            Dim strDir As String = IO.Path.Combine(site.MailRoot, "Bob Tech", arr(0))
            IO.Directory.CreateDirectory(strDir)
            IO.File.WriteAllText(IO.Path.Combine(strDir, "folder.xml"), New XElement("folder", New XAttribute("id", Guid.NewGuid.ToString("N")), New XAttribute("name", arr(0)), New XAttribute("class", arr(1)), New XAttribute("defaulttype", arr(2))).ToString)
        Next
        LocalMailStore.StoreManager.Reset()
    End Sub

    <Fact>
    Public Sub DueDateForTechnicianPutsAnAppointmentInHisCalendar()
        Using site As New TeamSite
            Dim objAppointment As Outlook.AppointmentItem = Assert.Single(ClickForTechnician(site, "cbAddDueDateTechnician", Outlook.OlDefaultFolders.olFolderCalendar))
            Assert.Contains("HD-1 : Scanner offline", objAppointment.Subject)
            Assert.Equal(Date.Today.AddDays(1).AddHours(15), objAppointment.End)
            Assert.Equal("TITHD-1", objAppointment.BillingInformation)
        End Using
    End Sub

    <Fact>
    Public Sub TaskForTechnicianPutsTheTicketInHisTasks()
        Using site As New TeamSite
            Dim objTask As Outlook.TaskItem = Assert.Single(ClickForTechnician(site, "cbAddTaskTechnician", Outlook.OlDefaultFolders.olFolderTasks))
            Assert.Equal("Ticket #HD-1 : Scanner offline", objTask.Subject)
            Assert.Equal(Date.Today.AddDays(1).AddHours(15), objTask.DueDate)
        End Using
    End Sub

    ''' <summary>
    ''' Raise from the form on a new ticket due tomorrow, assigned to Bob Tech: the client adds the
    ''' ticket to the list and, with the admin's "add due date appointment to the technician's
    ''' mailbox" (093 chkAddDueDateAppointmentToTechMailbox) on, the appointment to his calendar.
    ''' </summary>
    <Fact>
    Public Sub RaiseFromTheFormAddsTheTicketAndItsDueDateToTheTechniciansCalendar()
        Using site As New TeamSite
            ShareMailboxOfBobTech(site)
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = "Tickets"}
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITDueDate", FieldType.DateTime)}))
            objTeamSettings.objConfiguredListsMail.DicList(site.ListKey).Mappings.dicList.Add("DueDate", New cMapping With {.OutlookField = "DueDate", .SharePointField = "TITDueDate"})
            Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
            objTeamSettings.intAddDueDateAppointmentToTechMailbox = 1
            Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())
            TeamSite.FlushRegistry(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TIT", True))
            Dim objForm As New adxTicketForm
            Dim objPost As Outlook.PostItem = OpenPost(objForm, eDraftFolder.Tickets, TIT_TICKET_MESSAGE_CLASSS, "Badge reader rejects cards")
            subSetUserDefinedFieldValue(objPost.UserProperties, "Ticket.Technicians", "Bob Tech", VariantType.String, False, False)
            Show(objForm, objPost)
            Dim dteDue As Date = Date.Today.AddDays(1).AddHours(15)
            Try
                Control(Of DateTimePicker)(objForm, "dtpDueTime").Value = dteDue
                Control(Of DateTimePicker)(objForm, "dtpDueDate").Value = dteDue
                Control(Of Button)(objForm, "cbRaiseUpdateIssue").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            WaitFor(Function() site.TicketTitles().Contains("Badge reader rejects cards"))
            Assert.Contains("Badge reader rejects cards", site.TicketTitles())
            Dim fnCalendar = Function()
                                 LocalMailStore.StoreManager.Reset()
                                 Dim objNS As Outlook.NameSpace = New Outlook.Application().GetNamespace("MAPI")
                                 Return objNS.GetSharedDefaultFolder(objNS.CreateRecipient("Bob Tech"), Outlook.OlDefaultFolders.olFolderCalendar).Items.Cast(Of Object).ToList
                             End Function
            WaitFor(Function() fnCalendar().Count > 0)
            Dim objAppointment As Outlook.AppointmentItem = Assert.Single(fnCalendar())
            Assert.Contains("Badge reader rejects cards", objAppointment.Subject)
            Assert.Equal(dteDue, objAppointment.End)
        End Using
    End Sub

    ''' <summary>Delete on a raised ticket, confirmed: the client (mode 5) removes it from its list.</summary>
    <Fact>
    Public Sub DeleteFromTheFormRemovesTheRaisedTicketFromTheList()
        Using site As New TeamSite
            Dim objForm As New adxTicketForm
            OpenRaisedTicket(site, objForm)
            Assert.Equal({"Scanner offline"}, site.TicketTitles())
            Try
                AnswerWhenShown("MessageBoxForm", Sub(frm) frm.DialogResult = DialogResult.Yes)
                Control(Of Button)(objForm, "cbDeleteIssue").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            WaitFor(Function() site.TicketTitles().Count = 0)
            Assert.Empty(site.TicketTitles())
        End Using
    End Sub

    ''' <summary>The KB tab lists the articles of the team's KB list, by ID and title.</summary>
    <Fact>
    Public Sub TheKBTabListsTheTeamsKBArticles()
        Using site As New TeamSite
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl}
            Assert.True(objConnection.CreateNewList("KB", "Articles", ListTemplateType.GenericList))
            Dim ctx As New ClientContext(site.SiteUrl)
            Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("KB").AddItem(New ListItemCreationInformation)
            objItem("Title") = "Clearing a paper jam"
            objItem.Update()
            ctx.ExecuteQuery()
            Dim objForm As New adxTicketForm
            Show(objForm, OpenPost(objForm, eDraftFolder.Tickets, TIT_TICKET_MESSAGE_CLASSS, "Printer jams"))
            Try
                Control(Of TabControl)(objForm, "tabMain").SelectedTab = Control(Of TabPage)(objForm, "tabKB")
                Dim objNode As TreeNode = Assert.Single(Control(Of TreeView)(objForm, "tvKB").Nodes.Cast(Of TreeNode))
                Assert.Equal("#" & objItem.Id & " Clearing a paper jam", objNode.Text)
                Assert.Equal(objItem.Id, CInt(objNode.Tag))
            Finally
                objForm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Related tickets: the caller's other tickets in the list (by caller e-mail) are listed, the ticket itself left out.</summary>
    <Fact>
    Public Sub ShowRelatedIssuesListsTheCallersOtherTickets()
        Using site As New TeamSite
            Dim objConnection As New cSharePointConnection With {.ServerPath = site.SiteUrl, .ListName = "Tickets"}
            Assert.True(objConnection.AddNewFields(New Collection From {mSharePoint.NewFieldSP(False, "TITCallerEmail", FieldType.Text)}))
            objTeamSettings.objConfiguredListsMail.DicList(site.ListKey).Mappings.dicList.Add("SenderEmailAddress", New cMapping With {.OutlookField = "SenderEmailAddress", .SharePointField = "TITCallerEmail"})
            Assert.True(objTeamSettings.SaveConfiguredList("strTPS1", objTeamSettings.objConfiguredListsMail.ToStringValues))
            objTeamSettings.SaveTeamSettingsToRegistry()
            Dim ctx As New ClientContext(site.SiteUrl)
            Dim lstIDs As New List(Of Integer)
            For Each strTicket As String In {"Printer offline|ann@example.com", "Mouse broken|bob@example.com"}
                Dim objItem As ListItem = ctx.Web.Lists.GetByTitle("Tickets").AddItem(New ListItemCreationInformation)
                objItem("Title") = strTicket.Split("|"c)(0)
                objItem("TITCallerEmail") = strTicket.Split("|"c)(1)
                objItem.Update()
                ctx.ExecuteQuery()
                lstIDs.Add(objItem.Id)
            Next
            Dim objForm As New adxTicketForm
            OpenRaisedTicket(site, objForm, Sub(objPost) subSetUserDefinedFieldValue(objPost.UserProperties, "Ticket.CallerEmail", "ann@example.com", VariantType.String, False, False))
            Try
                Control(Of TabControl)(objForm, "tabMain").SelectedTab = Control(Of TabPage)(objForm, "tabRelatedIssues")
                Control(Of Button)(objForm, "cbShowRelatedIssues").PerformClick()
                Dim objRow As ListViewItem = Assert.Single(Control(Of ListView)(objForm, "lvCallerCases").Items.Cast(Of ListViewItem))
                Assert.Equal(CStr(lstIDs(0)), objRow.Text)
                Assert.Equal("Printer offline", objRow.SubItems(2).Text)
            Finally
                objForm.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>Views menu > Assigned To on the ticket drafts: the add-in's view (049 CommonResources) is made and applied (ExecuteView's LoadView).</summary>
    <Fact>
    Public Sub TheAssignedToViewIsAppliedToTheTicketDrafts()
        Using site As New TeamSite
            mOutlookCode.oua = New Outlook.Application()
            mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
            Dim objFolder As Outlook.MAPIFolder = GetTITDraftFolder(eDraftFolder.Tickets)
            Dim asm = GetType(AddinModule).Assembly
            Dim miLoadView = asm.GetType("PeldeNor.TeamIssueTrackerAddin.mViews").GetMethod("LoadView")
            miLoadView.Invoke(Nothing, {objFolder, "Assigned To", [Enum].Parse(miLoadView.GetParameters()(2).ParameterType, "DraftTicket")})
            Dim objView As Outlook.View = objFolder.Views.Item("Assigned To")
            Assert.Contains("<view", CStr(objView.XML))
            Assert.Equal("Assigned To", CStr(objFolder.CurrentView.Name))
        End Using
    End Sub

End Class
