Imports Microsoft.SharePoint.Client

''' <summary>Rules the jobs rest on: list addresses, CAML conditions, a missing settings site.</summary>
Public Class Rules

    <Fact>
    Public Sub ListAddressGivesSiteAndListName()
        Dim strList As String = ""
        Assert.Equal("http://127.0.0.1/sites/helpdesk", mSharePoint.GetSiteURLAndListName("http://127.0.0.1/sites/helpdesk/Lists/IT%20Tickets/AllItems.aspx", strList))
        Assert.Equal("IT Tickets", strList)
    End Sub

    ''' <summary>The due-date condition the background check sends picks only lapsed, open, tracked tickets.</summary>
    <Fact>
    Public Sub DueDateConditionSelectsOnlyLapsedOpenTrackedTickets()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            site.AddTicketList()
            Using ctx As New ClientContext(site.SiteUrl)
                Dim lst = ctx.Web.Lists.GetByTitle("Tickets")
                For Each t In New Object()() {New Object() {"lapsed", -3, 0, 1}, New Object() {"future", 3, 0, 1}, New Object() {"resolved", -3, 1, 1}, New Object() {"notified", -3, 0, 0}}
                    Dim it = lst.AddItem(New ListItemCreationInformation)
                    it("Title") = t(0)
                    it("TITDueDate") = mSharePoint.GetSharePointDate(Now.AddHours(CInt(t(1))))
                    it("TITResolved") = t(2)
                    it("TITDueDateTracking") = t(3)
                    it.Update()
                Next
                ctx.ExecuteQuery()
            End Using
            Dim strQuery As String = "<Query><Where><And><And>" &
                mSharePoint.getQueryXMLLogicalOperator(mSharePoint.GetSharePointFieldName("Resolved"), "1", "Boolean", "<>", False) &
                mSharePoint.getQueryXMLLogicalOperatorDate(mSharePoint.GetSharePointFieldName("DueDate"), Now, "<", True) & "</And>" &
                mSharePoint.getQueryXMLLogicalOperator("TITDueDateTracking", "1", "Boolean", "=", False) & "</And></Where></Query>"
            Dim blnOK As Boolean, blnMore As Boolean
            Dim colItems = mSharePoint.AssignSharePointPathAndName(mSharePoint.OperationMode.ListTickets, False).GetListItems2(New List(Of String)({"ID", "Title"}), strQuery, blnOK, blnMore)
            Assert.True(blnOK)
            Assert.Equal(New String() {"lapsed"}, colItems.Select(Function(i) CStr(i("Title"))).ToArray())
        End Using
    End Sub

    ''' <summary>Without a settings site nothing is read and no list is made.</summary>
    <Fact>
    Public Sub NoSettingsSiteReadsNothing()
        Using site As New TicketSite
            objMySettings.SharePointSettingsSiteURL = ""
            Assert.False(objTeamSettings.ReadSettingsData(True))
            Assert.False(IO.Directory.Exists(site.StoreRoot) AndAlso IO.Directory.GetFiles(site.StoreRoot, "*", IO.SearchOption.AllDirectories).Length > 0)
        End Using
    End Sub

End Class
