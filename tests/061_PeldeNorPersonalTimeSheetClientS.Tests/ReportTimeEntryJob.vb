Imports Microsoft.SharePoint.Client.LocalStore
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The ClientSP's job: the add-in starts it for a selected appointment; it reads the personal
''' settings (registry PTS: list address, field mapping), checks the mandatory mappings and adds the
''' time entry to the personal time-sheet list, which the search lists back.
''' </summary>
Public Class ReportTimeEntryJob

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "pts-store-" & Guid.NewGuid.ToString("N"))
    Private Shared ReadOnly strMail As String = IO.Path.Combine(IO.Path.GetTempPath(), "pts-mail-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/me" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private Const LIST_NAME As String = "Personal TimeSheet"
    Private Const MAPPING As String = "Subject;Title:StartDate;StartDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours"

    ''' <summary>What the ManagerSP's list settings leave behind: the list on the site and the PTS registry values.</summary>
    Private Sub ConfigureList(Optional strMapping As String = MAPPING)
        SiteStore.RootFolder = strStore
        Dim conList As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
        Assert.True(conList.AddList(""))
        Dim colFields As New Collection
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "StartDate", Microsoft.SharePoint.Client.FieldType.DateTime))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Project", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Activity", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "BillableHours", Microsoft.SharePoint.Client.FieldType.Number))
        Assert.True(conList.AddNewFields(colFields))

        objMySettings = New cMySettings
        objMySettings.ReadSettings(True)
        objMySettings.AppointmentListURL = strSite
        objMySettings.AppointmentListName = LIST_NAME
        objMySettings.MappingAppointments.FromString(strMapping)
        objMySettings.SaveIndividualSettings(eAdminSections.MappingAppointment)
        ' Mono keeps registry writes in memory a while: write them out before the client reads them
        Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PTS", True)
            k.Flush()
            For Each strSub As String In k.GetSubKeyNames()
                Using ks = k.OpenSubKey(strSub, True)
                    ks.Flush()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>A two-hour meeting tagged with project and activity, and the add-in's command line for it.</summary>
    Private Function SelectedAppointmentArgs() As String
        Dim app As New Outlook.Application
        Dim cal As Outlook.MAPIFolder = app.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
        Dim appt As Outlook.AppointmentItem = cal.Items.Add(Outlook.OlItemType.olAppointmentItem)
        appt.Subject = "Design review"
        appt.Start = New Date(2026, 12, 7, 9, 0, 0)
        appt.End = New Date(2026, 12, 7, 11, 0, 0)
        appt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = "Apollo"
        appt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
        appt.Save()
        Return Replace("0|" & cal.StoreID & "|" & appt.EntryID & ";||Jane Doe||jane@example.com", " ", "*")
    End Function

    Private Function RunClient(strArgs As String, Optional strExe As String = "PeldeNor.PersonalTimeSheetClientSP.exe") As Integer
        Dim psi As New ProcessStartInfo("mono", strExe & " """ & strArgs & """")
        psi.WorkingDirectory = IO.Path.GetDirectoryName(GetType(ReportTimeEntryJob).Assembly.Location)
        psi.UseShellExecute = False
        psi.EnvironmentVariables("PELDENOR_SHAREPOINT_STORE") = strStore
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strMail
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Assert.True(p.WaitForExit(120000))
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>The entries of the list as the search reads them: CAML over the mapped start date.</summary>
    Private Function ListItems() As List(Of Microsoft.SharePoint.Client.ListItem)
        Dim con As New cSharePointConnection With {.ServerPath = strSite, .ListName = LIST_NAME}
        Dim blnAuth As Boolean
        blnAppointmentMode = True
        Dim strQuery As String = "<Where>" & getQueryXMLLogicalOperatorDate(GetSharePointFieldName("StartDate", True), New Date(2026, 12, 1), ">=", False) & "</Where>"
        Return con.GetListItems(New List(Of String) From {"Title", "Project", "Activity", "BillableHours"}, strQuery, blnAuth).ToList
    End Function

    <Fact>
    Public Sub SelectedAppointmentIsReportedToThePersonalTimeSheetList()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            ConfigureList()
            RunClient(SelectedAppointmentArgs())

            Dim item = Assert.Single(ListItems())
            Assert.Equal("Design review", CStr(item("Title")))
            Assert.Equal("Apollo", CStr(item("Project")))
            Assert.Equal("Design", CStr(item("Activity")))
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTS", False)
        End Try
    End Sub

    ''' <summary>Rule: without the project mapped to a list column the client reports nothing.</summary>
    <Fact>
    Public Sub NothingIsReportedWhileAMandatoryFieldIsUnmapped()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Try
            ConfigureList(Replace(MAPPING, "ProjectValue;Project:", ""))
            RunClient(SelectedAppointmentArgs())
            Assert.Empty(ListItems())
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTS", False)
        End Try
    End Sub

    ''' <summary>
    ''' Statistics: the OLAP manager, started as the add-in starts it ("-1|name|email" for
    ''' appointments), reads every item of the list, writes one row per entry into the Access
    ''' statistics database.
    ''' </summary>
    <Fact>
    Public Sub ReportedEntryIsExportedToTheStatisticsDatabase()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strMail)
        Dim strDB As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Personal TimeSheet SP Statistics", "PersonalTimeSheetSPAppointment.mdb")
        Try
            ConfigureList()
            RunClient(SelectedAppointmentArgs())
            RunClient("-1|Jane*Doe|jane@example.com", "PeldeNor.PersonalTimeSheetOLAPManager.exe")

            Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strDB & ";Version=3")
                c.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("SELECT [Subject], [ProjectValue], [ActivityValue], [MailID] FROM tblOLAP", c)
                    Using r = cmd.ExecuteReader()
                        Assert.True(r.Read())
                        Assert.Equal("Design review", CStr(r(0)))
                        Assert.Equal("Apollo", CStr(r(1)))
                        Assert.Equal("Design", CStr(r(2)))
                        Assert.Equal(1L, CLng(r(3)))
                        Assert.False(r.Read())
                    End Using
                End Using
            End Using
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTS", False)
        End Try
    End Sub

End Class
