Imports System.Reflection

''' <summary>
''' The admin program's jobs, each read back the way the other programs read the team settings
''' (ReadSettingsData on the settings list of the site).
''' </summary>
Public Class AdminJobs

    ''' <summary>A control of a form (the designer's Friend WithEvents fields).</summary>
    Public Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    <Fact>
    Public Sub OutgoingAccountsAreCopiedToTheTeamSettingsAndReadBack()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            mCommonCodes.WriteSettingToRegistry("", "strCommonAccount", "helpdesk@example.com")
            mCommonCodes.WriteSettingToRegistry("", "intAccountOutgoingMails", "1")

            modMain.subLoadSection(modMain.eAdminSections.OutgoingAccounts)

            mCommonCodes.WriteSettingToRegistry("", "strCommonAccount", "")
            Assert.True(TestSite.ReadTeamSettings())
            Assert.Equal("helpdesk@example.com", objTeamSettings.strCommonAccount)
            Assert.Equal(1, CInt(objTeamSettings.intAccountOutgoingMails))
        End Using
    End Sub

    <Fact>
    Public Sub AdvancedSettingsAreSavedWithOKAndReadBack()
        Using site As New TestSite
            Assert.True(TestSite.ReadTeamSettings())
            Dim frm As New frmSettings
            frm.Show()
            Ctl(Of CheckBox)(frm, "chkNotifyCallerNewTicket").Checked = True
            Ctl(Of Button)(frm, "cmdOK").PerformClick()

            Assert.True(TestSite.ReadTeamSettings())
            Assert.NotEqual(0, CInt(objTeamSettings.intNotifyCallerNewTicket))
        End Using
    End Sub

End Class
