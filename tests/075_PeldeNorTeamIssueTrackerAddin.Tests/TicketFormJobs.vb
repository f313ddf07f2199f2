Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The ticket form region (adxTicketForm) on a ticket post, as Outlook shows it when the post opens
''' in its window: the technician picks a category, assigns himself, and saves the ticket as a draft;
''' a new ticket closed unsaved is discarded.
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

End Class
