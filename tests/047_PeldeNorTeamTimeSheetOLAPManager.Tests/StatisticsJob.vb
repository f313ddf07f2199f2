Imports Microsoft.SharePoint.Client.LocalStore

''' <summary>
''' The statistics job: the OLAP manager copies the time sheets published to the team's appointment
''' list into the local OLAP database, and the statistics viewer builds its cube and grid over it.
''' </summary>
Public Class StatisticsJob

    Private ReadOnly strStore As String = IO.Path.Combine(IO.Path.GetTempPath(), "tts-olap-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly strSite As String = "http://127.0.0.1/sites/team" & Guid.NewGuid.ToString("N").Substring(0, 6)
    Private Const LIST_NAME As String = "Team TimeSheets"

    ''' <summary>The manager's settings list and appointment list, and two published time sheets.</summary>
    Private Sub PublishTwoTimeSheets()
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
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "EndDate", Microsoft.SharePoint.Client.FieldType.DateTime))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Project", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "Activity", Microsoft.SharePoint.Client.FieldType.Text))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "BillableHours", Microsoft.SharePoint.Client.FieldType.Number))
        colFields.Add(PeldeNor.Core.SP.mSharePoint.NewFieldSP(False, "TotalCost", Microsoft.SharePoint.Client.FieldType.Currency))
        Assert.True(conList.AddNewFields(colFields))

        objGlobalSettings = New cDBSettings
        Assert.True(objGlobalSettings.LoadGlobalSettings())
        objGlobalSettings.GeneralSettings.SetValue("tpoSPAppSiteURL", strSite)
        objGlobalSettings.GeneralSettings.SetValue("tpoSPAppListName", LIST_NAME)
        objGlobalSettings.GeneralSettings.SetValue("tpoMappingAppointmentFields", "Subject;Title:StartDate;StartDate:EndDate;EndDate:ProjectValue;Project:ActivityValue;Activity:BillableHours;BillableHours:TotalCost;TotalCost")
        objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)
        Assert.True(objGlobalSettings.LoadGlobalSettings())

        blnAppointmentMode = True
        For Each strProject As String In {"Apollo", "Gemini"}
            Dim dic As New Dictionary(Of String, cNameValuePair)
            For Each kv In {("Title", CObj("Review " & strProject)), ("StartDate", CObj(New Date(2026, 12, 7, 9, 0, 0))), ("EndDate", CObj(New Date(2026, 12, 7, 11, 0, 0))),
                            ("Project", CObj(strProject)), ("Activity", CObj("Design")), ("BillableHours", CObj(120)), ("TotalCost", CObj(100))}
                dic(kv.Item1) = New cNameValuePair With {.FieldName = kv.Item1, .FieldValue = kv.Item2}
            Next
            Assert.True(PerformSharePointOperation(SharePointActionMode.Add, dic, Nothing, 0) > 0)
        Next
    End Sub

    ' An error report the program shows is closed at once and recorded, so that no run waits on it.
    Private ReadOnly ErrorReports As New List(Of String)

    Private Sub WatchErrorReports()
        For Each f As frmErrorReport In Application.OpenForms.OfType(Of frmErrorReport)().ToList()
            ErrorReports.Add(f.txtReport.Text)
            f.Close()
        Next
    End Sub

    <Fact>
    Public Sub PublishedTimeSheetsAreShownInTheStatisticsGrid()
        Dim tmrWatch As New Timer With {.Interval = 200}
        AddHandler tmrWatch.Tick, Sub() WatchErrorReports()
        tmrWatch.Start()
        Try
            PublishTwoTimeSheets()
            ' the OLAP manager's copy into the local database
            Dim strDB As String = PeldeNor.TeamTimeSheetOLAPManager.mMain.GetDataToDB()
            Assert.True(IO.File.Exists(strDB))

            ' the statistics viewer's appointment cube over it
            Using frm As New PeldeNor.TeamTimeSheetStatisticsSP.frmMain
                frm.subLoadAppointmentCube("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strDB)
                Assert.Equal(2, PeldeNor.TeamTimeSheetStatisticsSP.modGlobal.Mytable.Rows.Count)
                Assert.Equal({"Apollo", "Gemini"}, PeldeNor.TeamTimeSheetStatisticsSP.modGlobal.Mytable.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("ProjectValue"))).OrderBy(Function(s) s).ToArray)
                Assert.True(frm.TolapCube1.Active)
                Assert.Same(frm.TolapCube1, frm.TolapGrid1.Cube)
            End Using
            Assert.Empty(ErrorReports)
        Finally
            tmrWatch.Stop()
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTS", False)
        End Try
    End Sub

End Class
