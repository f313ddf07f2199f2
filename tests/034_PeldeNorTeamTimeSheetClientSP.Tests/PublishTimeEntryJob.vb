Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The client process's job: the add-in starts it for a selected appointment; it reads the team's
''' settings from the SharePoint settings list, checks the mandatory field mappings and adds the
''' time entry (subject, start, project, activity, billable hours) to the team's appointment list.
''' </summary>
Public Class PublishTimeEntryJob

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "tts-store-" & Guid.NewGuid.ToString("N"))
    Friend Shared ReadOnly strMail As String = IO.Path.Combine(IO.Path.GetTempPath(), "tts-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/team" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private Const LIST_NAME As String = "Team TimeSheets"
    Private Const MAPPING As String = "Subject;Title:StartDate;StartDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours:Approved;Approved"

    ''' <summary>What the manager leaves behind: the settings list item and the team's appointment list.</summary>
    Friend Sub ConfigureTeam(Optional strMapping As String = MAPPING)
        SiteStore.RootFolder = strStore
        objMySettings = New cMySettings
        objMySettings.SharePointSettingsSiteURL = strSite
        objMySettings.SaveSettings()

        Dim dtCreated As Date
        Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = "TeamTimeSheetSettings", .SettingsFieldNames = cDBSettings.SettingsListFieldNames}
        Assert.NotNull(con.GetSettingsFromSP(True, dtCreated))

        Dim conList As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
        Assert.True(conList.AddList(""))
        Dim colFields As New Collection
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "StartDate", Microsoft.SharePoint.Client.FieldType.DateTime))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Project", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Activity", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "BillableHours", Microsoft.SharePoint.Client.FieldType.Number))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Approved", Microsoft.SharePoint.Client.FieldType.Number))
        Assert.True(conList.AddNewFields(colFields))

        objGlobalSettings = New cDBSettings
        Assert.True(objGlobalSettings.LoadGlobalSettings())
        With objGlobalSettings
            .GeneralSettings.SetValue("tpoSPAppSiteURL", strSite)
            .GeneralSettings.SetValue("tpoSPAppListName", LIST_NAME)
            .GeneralSettings.SetValue("tpoMappingAppointmentFields", strMapping)
            .Projects.dicList("Apollo") = New cProject With {.Project = "Apollo", .Manager = "Jane Doe", .Rate = 50}
            .Tasks.dicList("ApolloDesign") = New cTask With {.TaskName = "Design", .Project = "Apollo"}
            .SaveGlobalSettings(eAdminSections.Projects)
            .SaveGlobalSettings(eAdminSections.Tasks)
            .SaveGlobalSettings(eAdminSections.GeneralSettings)
        End With
    End Sub

    ''' <summary>A two-hour meeting tagged with project and activity, and the add-in's command line for it.</summary>
    Friend Function SelectedAppointmentArgs(Optional strSubject As String = "Design review", Optional dtStart As Date = #12/7/2026 9:00:00 AM#) As String
        Dim app As New Outlook.Application
        Dim cal As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        Dim appt As Outlook.AppointmentItem = cal.Items.Add(Outlook.OlItemType.olAppointmentItem)
        appt.Subject = strSubject
        appt.Start = dtStart
        appt.End = dtStart.AddHours(2)
        appt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = "Apollo"
        appt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
        appt.Save()
        Return Replace("0|" & cal.StoreID & "|" & appt.EntryID & ";|0||Jane Doe||jane@example.com", " ", "*")
    End Function

    Friend Function RunClient(strArgs As String) As Integer
        Dim psi As New ProcessStartInfo("mono", "PeldeNor.TeamTimeSheetClientSP.exe """ & strArgs & """")
        psi.WorkingDirectory = IO.Path.GetDirectoryName(GetType(PublishTimeEntryJob).Assembly.Location)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' Mono keeps registry writes in memory until the key is flushed; the client reads them at start
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TTS", True)
            If k IsNot Nothing Then k.Flush()
        End Using
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
            Return p.ExitCode
        End Using
    End Function

    Private Function ListItems() As List(Of Microsoft.SharePoint.Client.ListItem)
        Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
        Dim blnAuth As Boolean
        Return con.GetListItems(New List(Of String) From {"Title", "Project", "Activity", "BillableHours"}, "", blnAuth).ToList
    End Function

    <Fact>
    Public Sub SelectedAppointmentIsPublishedToTheTeamList()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            ConfigureTeam()
            RunClient(SelectedAppointmentArgs())

            Dim item = Assert.Single(ListItems())
            Assert.Equal("Design review", CStr(item("Title")))
            Assert.Equal("Apollo", CStr(item("Project")))
            Assert.Equal("Design", CStr(item("Activity")))
            Assert.Equal(120.0, CDbl(item("BillableHours")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>Without the project mapped the client refuses to publish anything.</summary>
    <Fact>
    Public Sub NothingIsPublishedWhileAMandatoryFieldIsUnmapped()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            ConfigureTeam(Replace(MAPPING, "ProjectValue;Project:", ""))
            RunClient(SelectedAppointmentArgs())
            Assert.Empty(ListItems())
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

End Class
