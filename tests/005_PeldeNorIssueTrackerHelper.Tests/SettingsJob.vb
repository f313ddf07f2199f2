''' <summary>Team settings kept in the SharePoint list TeamIssueTrackerSettings and read back.</summary>
Public Class SettingsJob

    <Fact>
    Public Sub SettingsAreSavedToTheSettingsListAndReadBack()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            objTeamSettings.strStatusForRejectedTicket = "9 - Rejected by team"
            objTeamSettings.SaveAllGeneralSettingsFromDictionary()
            Assert.True(objTeamSettings.SaveOtherSettingsToSharePointItem())

            Dim objRead As New cTeamSettings
            objTeamSettings = objRead
            Assert.True(objRead.ReadSettingsData(True))
            Assert.Equal("9 - Rejected by team", objRead.strStatusForRejectedTicket)
            Assert.Contains("1 - New", objRead.dicProblemStatuses.dicList.Keys)
        End Using
    End Sub

End Class
