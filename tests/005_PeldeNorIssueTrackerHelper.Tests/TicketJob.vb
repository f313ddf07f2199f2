Imports Microsoft.SharePoint.Client

''' <summary>A ticket written to its SharePoint list through the ticket object and read back.</summary>
Public Class TicketJob

    <Fact>
    Public Sub TicketIsWrittenToTheListAndReadBack()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            site.AddTicketList()

            Dim objTicket As New cDataEmpty
            objTicket.dicList.Add("Subject", "Printer on floor 2 jams")
            objTicket.dicList.Add("HTMLBody", "<p>Paper jams on every second page.</p>")
            objTicket.dicList.Add("ProblemStatus", "1 - New")
            Dim intID As Integer = objTicket.ToSharePoint(mSharePoint.SharePointActionMode.Create, 0, False)
            Assert.True(intID > 0)
            Assert.True(mSharePoint.ItemIDExistsInSharePointList(intID, mSharePoint.OperationMode.Ticket))

            Dim objRead As New cDataEmpty
            Assert.True(objRead.FromSharePointTicket(intID))
            Assert.Equal("Printer on floor 2 jams", CStr(objRead.dicList("Subject")))
            Assert.Equal("1 - New", CStr(objRead.dicList("ProblemStatus")))
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

End Class
