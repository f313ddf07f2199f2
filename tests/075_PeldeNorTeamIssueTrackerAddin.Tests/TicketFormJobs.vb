Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The ticket form region (adxTicketForm) on a ticket post, as Outlook shows it when the post opens
''' in its window: the technician assigns himself or technicians from the team's list or the address
''' book, saves the ticket as a draft, makes a KB draft of it; a new ticket closed unsaved is discarded.
''' </summary>
Public Class TicketFormJobs

    Private Shared Function Control(Of T)(ByVal objForm As adxTicketForm, ByVal strName As String) As T
        Return CType(GetType(adxTicketForm).GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public).GetValue(objForm), T)
    End Function

    Private Shared Function OpenTicketPost(ByVal strSubject As String, ByRef objPost As Outlook.PostItem) As adxTicketForm
        mOutlookCode.oua = New Outlook.Application()
        mOutlookCode.ounCurrNameSpace = mOutlookCode.oua.GetNamespace("MAPI")
        objPost = GetTITDraftFolder(eDraftFolder.Tickets).Items.Add(TIT_TICKET_MESSAGE_CLASSS)
        objPost.Subject = strSubject
        Dim objForm As New adxTicketForm
        objForm.RaiseNewInspector(objPost.GetInspector)
        objForm.ShowInRegion()
        Return objForm
    End Function

    <Fact>
    Public Sub SaveDraftKeepsTheTicketWithItsTechnicianInTheDraftFolder()
        Using site As New TeamSite
            Dim objPost As Outlook.PostItem = Nothing
            Dim objForm As adxTicketForm = OpenTicketPost("Monitor flickers", objPost)
            Try
                Control(Of Button)(objForm, "cmdSelf").PerformClick()
                Assert.Contains(CONST_SELF, Control(Of ListBox)(objForm, "lbTechnicians").Items.Cast(Of String))
                Control(Of Button)(objForm, "cbSaveDraft").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            Dim colDrafts = site.DraftItems("Issue Tracker Tickets")
            Assert.Single(colDrafts)
            Assert.Equal("Monitor flickers", CStr(colDrafts(0).Subject))
            Assert.True(CBool(colDrafts(0).UserProperties.Find("Ticket.Draft").Value))
            Assert.Contains(CONST_SELF, CStr(colDrafts(0).UserProperties.Find("Ticket.Technicians").Value))
        End Using
    End Sub

    ''' <summary>A new ticket that is neither saved nor raised leaves nothing behind when its window closes.</summary>
    <Fact>
    Public Sub DeletingANewTicketDiscardsIt()
        Using site As New TeamSite
            Dim objPost As Outlook.PostItem = Nothing
            Dim objForm As adxTicketForm = OpenTicketPost("Keyboard missing keys", objPost)
            objPost.Save()
            Try
                Control(Of Button)(objForm, "cbDeleteIssue").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            Assert.Empty(site.DraftItems("Issue Tracker Tickets"))
        End Using
    End Sub

    ''' <summary>Technicians ticked in the team's list (frmChooseAgents) are assigned to the ticket.</summary>
    <Fact>
    Public Sub TechniciansChosenFromTheTeamListAreAssigned()
        Using site As New TeamSite
            For Each strName As String In {"Ann Tech", "Bob Tech"}
                objTeamSettings.dicTechnicians.dicList.Add(LCase(strName), New cTechnician With {.Name = strName, .Email = LCase(strName.Replace(" ", ".")) & "@example.com"})
            Next
            Dim objPost As Outlook.PostItem = Nothing
            Dim objForm As adxTicketForm = OpenTicketPost("Projector has no signal", objPost)
            Try
                FormPublishJobs.AnswerWhenShown("frmChooseAgents", Sub(frm)
                                                                       Dim lst As CheckedListBox = FormPublishJobs.Control(Of CheckedListBox)(frm, "lstTechnicians")
                                                                       For i As Integer = 0 To lst.Items.Count - 1
                                                                           lst.SetItemChecked(i, True)
                                                                       Next
                                                                       FormPublishJobs.Control(Of Button)(frm, "cmdInsert").PerformClick()
                                                                   End Sub)
                Control(Of Button)(objForm, "cmdChooseTechniciansFromList").PerformClick()
                Assert.Subset(Control(Of ListBox)(objForm, "lbTechnicians").Items.Cast(Of String).ToHashSet, New HashSet(Of String) From {"Ann Tech", "Bob Tech"})
            Finally
                objForm.Dispose()
            End Try
            Dim arrAssigned() As String = Split(CStr(objPost.UserProperties.Find("Ticket.Technicians").Value), "/")
            Assert.Contains("Ann Tech", arrAssigned)
            Assert.Contains("Bob Tech", arrAssigned)
            Assert.Contains("bob.tech@example.com", CStr(objPost.UserProperties.Find("Ticket.Technicians2").Value))
        End Using
    End Sub

    ''' <summary>Generate KB: a KB draft post with the ticket's subject and body, shown for editing.</summary>
    <Fact>
    Public Sub GenerateKBMakesAKBDraftFromTheTicket()
        Using site As New TeamSite
            Dim objPost As Outlook.PostItem = Nothing
            objTeamSettings.ReadSettingsFromLocalCache()
            Dim objForm As adxTicketForm = OpenTicketPost("Outlook search finds nothing", objPost)
            objPost.HTMLBody = "<p>Rebuild the search index from the control panel.</p>"
            Try
                Control(Of Button)(objForm, "cmdGenerateKB").PerformClick()
            Finally
                objForm.Dispose()
            End Try
            Dim objKB As Object = Assert.Single(site.DraftItems("Issue Tracker KB"))
            Assert.Equal(TIT_KB_MESSAGE_CLASSS, CStr(objKB.MessageClass))
            Assert.Equal("Outlook search finds nothing", CStr(objKB.Subject))
            Assert.Contains("Rebuild the search index", CStr(objKB.HTMLBody))
        End Using
    End Sub

    ''' <summary>
    ''' A technician picked in the address book (a contact) is assigned, and joins the team's
    ''' technicians on the site.
    ''' </summary>
    <Fact>
    Public Sub TechnicianChosenFromTheAddressBookIsAssignedAndJoinsTheTeam()
        Using site As New TeamSite
            Dim objContact As Outlook.ContactItem = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts).Items.Add(Outlook.OlItemType.olContactItem)
            objContact.FullName = "Carl Tech"
            objContact.Email1Address = "carl@example.com"
            objContact.Save()
            Dim objPost As Outlook.PostItem = Nothing
            Dim objForm As adxTicketForm = OpenTicketPost("Headset crackles", objPost)
            Try
                FormPublishJobs.AnswerWhenShown("frmAddressBook", Sub(frm)
                                                                      CType(frm.Controls("lstEntries"), CheckedListBox).SetItemChecked(0, True)
                                                                      frm.DialogResult = DialogResult.OK
                                                                  End Sub)
                Control(Of Button)(objForm, "cmdChooseTechniciansFromGAL").PerformClick()
                Assert.Contains("Carl Tech", Control(Of ListBox)(objForm, "lbTechnicians").Items.Cast(Of String))
            Finally
                objForm.Dispose()
            End Try
            Assert.Contains("carl@example.com", CStr(objPost.UserProperties.Find("Ticket.Technicians2").Value))
            Dim objTeam As New cTeamSettings
            Assert.True(objTeam.ReadSettingsData())
            Assert.Equal("carl@example.com", objTeam.dicTechnicians.dicList("carl tech").Email)
        End Using
    End Sub

End Class
