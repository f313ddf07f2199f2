Imports System.Reflection
Imports PeldeNor.IssueTrackerAdmin

''' <summary>The admin's sections, through their own windows, against the SharePoint stand-in.</summary>
Public Class AdminJobs

    Private Shared Sub Click(frm As Object, strHandler As String)
        frm.GetType.GetMethod(strHandler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Field(Of T)(frm As Object, strName As String) As T
        Dim p = frm.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(frm), T)
        Return DirectCast(frm.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm), T)
    End Function

    ''' <summary>Section 0: the admin names the site; the team settings list is made there.</summary>
    <Fact>
    Public Sub SettingsDataSourceMakesTheSettingsListOnTheSite()
        Using site As New TicketSite
            Dim uc As New ucSettingsData
            uc.GetType.GetField("SettingsURL", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(uc, site.SiteUrl)
            mVariables.objMySettings.SharePointSettingsSiteURL = ""
            Assert.True(uc.SaveGlobalSettings())
            Assert.Equal(site.SiteUrl, mCommonCodes.ReadSettingFromRegistry("", "SharePointSettingsSiteURL", ""))
            Dim objConnection As New cSharePointConnection(site.SiteUrl, "TeamIssueTrackerSettings", "")
            Assert.True(objConnection.SettingsListExists())
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Section 1 (advanced settings): the technicians' due-date alert switched off in the settings window is
    ''' saved to the team settings list and read back.
    ''' </summary>
    <Fact>
    Public Sub AdvancedSettingsAreSavedToTheSettingsList()
        Using site As New TicketSite
            Assert.True(objTeamSettings.ReadSettingsData(True))
            Assert.NotEqual(0, CInt(objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed))

            Dim frm As New frmSettings
            frm.Show()
            Field(Of CheckBox)(frm, "chkNotifyTechnicianOnDueDateLapsed").Checked = False
            Click(frm, "cmdOK_Click")

            Dim objRead As New cTeamSettings
            objTeamSettings = objRead
            Assert.True(objRead.ReadSettingsData(True))
            Assert.Equal(0, CInt(objRead.intNotifyTechnicianOnTicketDueDateLapsed))
            Assert.Empty(site.Dialogs.Seen)
        End Using
    End Sub

End Class
