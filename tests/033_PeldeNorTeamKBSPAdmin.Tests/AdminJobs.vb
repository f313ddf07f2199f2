Imports System.Reflection
Imports Microsoft.SharePoint.Client.LocalStore
Imports TIT = PeldeNor.TeamIssueTrackerHelper
Imports TKB = PeldeNor.TeamKBSPHelper

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The admin program's job on the team settings: a section opened as 027 asks for it
''' (subLoadSection), its dialog confirmed, and the settings read back from the settings list the
''' way the add-in and the client read them.
''' </summary>
Public Class AdminJobs

    Private Shared Function Ctl(Of T)(obj As Object, strName As String) As T
        Dim p = obj.GetType.GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return DirectCast(p.GetValue(obj), T)
        Return DirectCast(obj.GetType.GetField(strName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(obj), T)
    End Function

    ''' <summary>Main's start: the settings site chosen earlier, the team settings read from its list.</summary>
    Private Shared Function ReadTeamSettings() As Boolean
        TKB.mVariables.objMySettings = New TKB.cMySettings
        TKB.mVariables.objMySettings.ReadSettings()
        TKB.mVariables.objTeamSettings = New TIT.cTeamSettings
        TKB.mVariables.objUISettings = New TKB.cUISettings
        TKB.mVariables.ShareSettingsWithTeamHelper()
        Return TKB.mVariables.objTeamSettings.ReadSettingsData()
    End Function

    <Fact>
    Public Sub AdvancedOptionsAreSavedToTheSettingsListAndReadBack()
        Dim strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "tkb-store-" & Guid.NewGuid.ToString("N"))
        SiteStore.RootFolder = strStore
        TIT.mCommonCodes.DeleteRootKey()
        TIT.mCommonCodes.WriteSettingToRegistry("", "SharePointSettingsSiteURL", "http://127.0.0.1/sites/kb" & Guid.NewGuid.ToString("N").Substring(0, 6))
        TIT.mGenericLang.InitializeLanguagePhrases()
        Try
            Assert.True(ReadTeamSettings())

            ' The dialog is modal: on the WinForms thread that answers the dialogs (whose watch
            ' closes every modal window it is not told to answer), the admin ticks the option and presses OK.
            UiThread.DialogHandler = Function(frm)
                                         If TypeOf frm IsNot PeldeNor.TeamIssueTrackerAdmin.frmSettings Then Return False
                                         Ctl(Of CheckBox)(frm, "chkNotifyCallerNewTicket").Checked = True
                                         Ctl(Of Button)(frm, "cmdOK").PerformClick()
                                         Return True
                                     End Function
            UiThread.Run(Sub() PeldeNor.TeamKBSPAdmin.modMain.subLoadSection(PeldeNor.TeamKBSPAdmin.modMain.eAdminSections.AdvancedOptions))

            Assert.True(ReadTeamSettings())
            Assert.NotEqual(0, CInt(TKB.mVariables.objTeamSettings.intNotifyCallerNewTicket))
        Finally
            UiThread.DialogHandler = Nothing
            TIT.mCommonCodes.DeleteRootKey()
            Try
                IO.Directory.Delete(strStore, True)
            Catch
            End Try
        End Try
    End Sub

End Class
