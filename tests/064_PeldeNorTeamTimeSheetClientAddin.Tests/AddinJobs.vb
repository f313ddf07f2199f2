Imports System.IO
Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The client add-in (064) in the Outlook host example (stubs/OutlookHost, run as Outlook runs it):
''' the member selects calendar items and clicks a publish button; the add-in checks them and hands
''' them to the client process (034, installed beside it), which adds them to the team's SharePoint
''' list. The team's settings list and appointment list are made as in tests/034.
''' </summary>
<Collection("The add-in and its settings key")>
Public Class AddinJobs

    Private ReadOnly strMail As String = Path.Combine(Path.GetTempPath(), "tts-addin-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strStore As String = Path.Combine(Path.GetTempPath(), "tts-addin-store-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/team" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private Const LIST_NAME As String = "Team TimeSheets"
    Private Const MAPPING As String = "Subject;Title:StartDate;StartDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours:Approved;Approved"
    Private ReadOnly strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)

    ''' <summary>The manager's settings list and team list; the member's local options.</summary>
    Friend Sub ConfigureTeam()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        LocalMailStore.StoreManager.Reset()
        SiteStore.RootFolder = strStore
        Environment.SetEnvironmentVariable("PELDENOR_SHAREPOINT_STORE", strStore)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        objMySettings = New cMySettings
        objMySettings.SharePointSettingsSiteURL = strSite
        ' no question before publishing, no sync at start-up; the project is mandatory
        objMySettings.AskForConfirmationBeforeReporting = 0
        objMySettings.AutoSyncToDB = 0
        objMySettings.ProjectMandatory = 1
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
            .GeneralSettings.SetValue("tpoMappingAppointmentFields", MAPPING)
            .Projects.dicList("Apollo") = New cProject With {.Project = "Apollo", .Manager = "Jane Doe", .Rate = 50}
            .Tasks.dicList("ApolloDesign") = New cTask With {.TaskName = "Design", .Project = "Apollo"}
            .SaveGlobalSettings(eAdminSections.Projects)
            .SaveGlobalSettings(eAdminSections.Tasks)
            .SaveGlobalSettings(eAdminSections.GeneralSettings)
        End With
        ' the settings reach the host's process only once written out
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TTS", True)
            k.Flush()
        End Using
    End Sub

    ''' <summary>A meeting in the member's calendar, tagged with project and activity unless told otherwise.</summary>
    Friend Function AddAppointment(strSubject As String, dtStart As Date, Optional strProject As String = "Apollo") As Outlook.AppointmentItem
        Dim cal As Outlook.MAPIFolder = New Outlook.Application().GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        Dim appt As Outlook.AppointmentItem = cal.Items.Add(Outlook.OlItemType.olAppointmentItem)
        appt.Subject = strSubject
        appt.Start = dtStart
        appt.End = dtStart.AddHours(2)
        If strProject <> "" Then
            appt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = strProject
            appt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
        End If
        appt.Save()
        Return appt
    End Function

    ''' <summary>Outlook (the host example) on the calendar, with the add-in clicking one control.</summary>
    Private Function RunHost(strControl As String, Optional intSelect As Integer = 0) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.TeamTimeSheetClientAddinSP.dll") & """ " & strControl) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("OUTLOOKHOST_FOLDER") = "\Mailbox\Calendar"
        ' the add-in's start-up work (fSilent's timer, 5 s) runs before the click
        psi.EnvironmentVariables("OUTLOOKHOST_SETTLE_MS") = "7000"
        If intSelect > 0 Then psi.EnvironmentVariables("OUTLOOKHOST_SELECT") = CStr(intSelect)
        ' read line by line: the client processes the add-in starts inherit the host's output
        Dim sbOut As New System.Text.StringBuilder
        Using p As New Process With {.StartInfo = psi}
            AddHandler p.OutputDataReceived, Sub(o, e)
                                                 SyncLock sbOut
                                                     sbOut.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.Start()
            p.BeginOutputReadLine()
            Dim blnEnded As Boolean = p.WaitForExit(120000)
            If Not blnEnded Then
                ' the threads of a host that hangs are printed (SIGQUIT) before it is ended
                Process.Start("kill", "-QUIT " & p.Id).WaitForExit()
                Threading.Thread.Sleep(3000)
                p.Kill()
            End If
            EndClientProcesses()
            SyncLock sbOut
                Assert.True(blnEnded, "the host did not end: " & sbOut.ToString())
                Return sbOut.ToString()
            End SyncLock
        End Using
    End Function

    ''' <summary>
    ''' The client processes the add-in started from this folder (the publish, and the start-up
    ''' upgrade check) are given time to finish their work, and ended if they are still running.
    ''' </summary>
    Friend Sub EndClientProcesses()
        Dim strExe As String = Path.Combine(strBin, "PeldeNor.TeamTimeSheetClientSP.exe")
        Dim dtUntil As Date = Now.AddSeconds(60)
        For Each p As Process In Process.GetProcesses()
            Dim strCmd As String = ""
            Try
                strCmd = File.ReadAllText("/proc/" & p.Id & "/cmdline")
            Catch
            End Try
            If strCmd.Contains(strExe) Then
                Dim intWait As Integer = CInt(Math.Max(0, (dtUntil - Now).TotalMilliseconds))
                If Not p.WaitForExit(intWait) Then p.Kill()
            End If
        Next
    End Sub

    ''' <summary>The team list's items, once the client processes have had time to write them.</summary>
    Friend Function ListItems(intExpected As Integer) As List(Of Microsoft.SharePoint.Client.ListItem)
        Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
        Dim blnAuth As Boolean
        Dim colItems As List(Of Microsoft.SharePoint.Client.ListItem) = Nothing
        For i As Integer = 1 To 120
            colItems = con.GetListItems(New List(Of String) From {"Title", "Project", "Activity"}, "", blnAuth).ToList
            If colItems.Count >= intExpected Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Return colItems
    End Function

    Friend Shared Function AllText(c As Windows.Forms.Control) As String
        Return c.Text & " " & String.Join(" ", c.Controls.Cast(Of Windows.Forms.Control).Select(Function(x) AllText(x)))
    End Function

    <Fact>
    Public Sub PublishingTheSelectedAppointmentAddsItToTheTeamList()
        Try
            ConfigureTeam()
            AddAppointment("Design review", Today.AddHours(9))

            Dim strOut As String = RunHost("cmdReportECT", 1)
            Assert.True(strOut.Contains("Click: cmdReportECT"), strOut)

            Dim item = Assert.Single(ListItems(1))
            Assert.Equal("Design review", CStr(item("Title")))
            Assert.Equal("Apollo", CStr(item("Project")))
            Assert.Equal("Design", CStr(item("Activity")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>"Publish Today" takes today's items of the calendar, whatever is selected.</summary>
    <Fact>
    Public Sub PublishTodayPublishesOnlyTodaysItems()
        Try
            ConfigureTeam()
            AddAppointment("Stand-up", Today.AddHours(10))
            AddAppointment("Old workshop", Today.AddDays(-40).AddHours(10))

            RunHost("cmdPublishTodayEC")

            Dim colItems = ListItems(1)
            Assert.Contains(colItems, Function(i) CStr(i("Title")) = "Stand-up")
            Assert.DoesNotContain(colItems, Function(i) CStr(i("Title")) = "Old workshop")
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>"Sync Project Settings" has the client process copy the team's projects into the member's own list.</summary>
    <Fact>
    Public Sub SyncProjectSettingsBringsTheTeamsProjectsToTheMember()
        Try
            ConfigureTeam()
            Assert.False(New cMySettings().MyProjectsTasks.dicList.ContainsKey("Apollo"))

            Dim strOut As String = RunHost("cmdSyncProjectSettingsEC")
            Assert.True(strOut.Contains("Click: cmdSyncProjectSettingsEC"), strOut)

            Dim objSettings As New cMySettings
            objSettings.ReadSettings()
            Assert.True(objSettings.MyProjectsTasks.dicList.ContainsKey("Apollo"), strOut)
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>An item without the mandatory project is not handed on; the problems window says why.</summary>
    <Fact>
    Public Sub AnItemWithoutItsMandatoryProjectIsNotPublished()
        Try
            ConfigureTeam()
            AddAppointment("Untagged call", Today.AddHours(11), "")

            Dim strOut As String = RunHost("cmdReportECT", 1)

            Assert.Contains("field is mandatory for reporting", strOut)
            Assert.Empty(ListItems(0))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

    ''' <summary>
    ''' The client process's reply "PUBLISH|handoff file|", as the add-in's pipe listener delivers
    ''' it: the Outlook item named in the file is tagged with its list item ID, and the file removed.
    ''' </summary>
    <Fact>
    Public Sub ThePublishReplyTagsTheOutlookItem()
        Try
            ConfigureTeam()
            objMySettings.ReadSettings()
            mOutlookCode.ounCurrNameSpace = New Outlook.Application().GetNamespace("MAPI")
            Dim appt As Outlook.AppointmentItem = AddAppointment("Sprint planning", Today.AddHours(14))
            Dim strFile As String = Path.Combine(strStore, "publish.txt")
            Directory.CreateDirectory(strStore)
            File.WriteAllText(strFile, "PUBLISH|7|" & appt.EntryID & "|" & CType(appt.Parent, Outlook.MAPIFolder).StoreID & "|True|||")

            ' a window the add-in opens here (an error report) is noted and closed: nobody answers it
            Dim colShown As New List(Of String)
            Using tmr As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler tmr.Tick, Sub()
                                         For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
                                             If f.Modal Then
                                                 colShown.Add(f.Text & ": " & AllText(f))
                                                 f.Close()
                                             End If
                                         Next
                                     End Sub
                tmr.Start()
                PeldeNor.TeamTimeSheetClientAddinSP.PipeServer.DeliverMessage("PUBLISH|" & strFile & "|")
            End Using
            Assert.True(colShown.Count = 0, String.Join(vbLf, colShown))

            Dim objItem As Object = mOutlookCode.ounCurrNameSpace.GetItemFromID(appt.EntryID)
            Assert.Equal("7", CStr(objItem.UserProperties.Item("ReportedID").Value))
            Assert.False(File.Exists(strFile))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

End Class
