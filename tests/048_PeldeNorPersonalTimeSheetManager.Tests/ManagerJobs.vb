Imports System.IO
Imports PeldeNor.PersonalTimeSheetManager

''' <summary>
''' The Manager's jobs on the time sheet database in its Access form (the OleDb stand-in).
''' </summary>
<Collection("registry")>
Public Class ManagerJobs

    <Fact>
    Public Sub FirstStartCreatesTheAccessDatabaseInTheChosenFolder()
        Dim strFolder As String = FreshSetup()
        Assert.True(ConfigureAccessDatabase(strFolder), String.Join(vbLf, ErrorReports))

        Dim strFile As String = Path.Combine(strFolder, "PersonalTimeSheet.mdb")
        Dim arrHead(14) As Byte
        Using fs As FileStream = File.OpenRead(strFile)
            fs.Read(arrHead, 0, 15)
        End Using
        Assert.Equal("SQLite format 3", System.Text.Encoding.ASCII.GetString(arrHead))
        Assert.Equal(strFolder, mCommonCodes.ReadSettingFromRegistry("", "DBConnectionString", ""))
        ' the new database got its creation stamp and the default templates
        Dim lstKeys = ReadTable(strFile, "SELECT KeyID FROM tGeneralSettings").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToList()
        Assert.Contains("tpoDBCD", lstKeys)
        Assert.Equal(1, ReadTable(strFile, "SELECT * FROM tNotificationTemplates WHERE NotificationName='tpoPrintTemplate'").Rows.Count)
        Assert.Empty(ErrorReports)
    End Sub

    <Fact>
    Public Sub SavedTimeEntryIsListedInTheManagersSearch()
        Dim strFolder As String = OpenTimeSheetDatabase()
        ' the time entry: a 90-minute appointment of today, reported as the client does
        Dim objAppt = NewAppointment("Design review", 90, "Website", "Design")
        Dim objData As New cAppointmentData
        Assert.True(objData.ReadDataFromRDOItem(objAppt), "read: " & String.Join(vbLf, ErrorReports))
        Dim strID As String = CStr(objData.AddUpdateRecordToTable("0"))
        Assert.True(Val(strID) > 0, "save: " & strID & String.Join(vbLf, ErrorReports))

        ' the Manager's "Search" section, this week's appointments
        Dim lstRows As List(Of String) = SearchAppointments(mLanguages.LANG_THIS_WEEK)

        Assert.Equal({strID & "|Design review"}, lstRows.ToArray())
        ' and the row as stored
        Dim dt As DataTable = ReadTable(Path.Combine(strFolder, "PersonalTimeSheet.mdb"), "SELECT Subject, Duration, ProjectValue, ActivityValue FROM tReportedAppointments")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Website", CStr(dt.Rows(0)("ProjectValue")))
        Assert.Equal("Design", CStr(dt.Rows(0)("ActivityValue")))
        Assert.Equal(90.0, CDbl(dt.Rows(0)("Duration")))
        Assert.Empty(ErrorReports)
    End Sub
    <Fact>
    Public Sub ManagerAddsProjectsInTheListAndTheyAreStored()
        Dim strFolder As String = OpenTimeSheetDatabase()
        ' the add-in's "Projects" button sends eAdminSections.Projects; the Manager opens its list
        Dim tmr = AnswerForm(Of frmManagerList)(
            Sub(f)
                Dim objSheet = CType(f.Controls.Find("FPS", True)(0), FarPoint.Win.Spread.FpSpread).ActiveSheet
                objSheet.SetText(0, 0, "Website")
                objSheet.SetText(0, 1, "Anna Berg")
                objSheet.SetText(0, 2, "85")
                objSheet.SetText(1, 0, "Intranet")
                objSheet.SetText(1, 1, "Bo Lund")
                objSheet.SetText(1, 2, "70")
            End Sub, "cmdSave")
        PeldeNor.PersonalTimeSheetManager.mMain.subLoadSection(eAdminSections.Projects)
        tmr.Dispose()

        Dim dt As DataTable = ReadTable(Path.Combine(strFolder, "PersonalTimeSheet.mdb"), "SELECT ProjectName, ProjectManager, Rate FROM tProjects ORDER BY ProjectName")
        Assert.Equal({"Intranet|Bo Lund|70", "Website|Anna Berg|85"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) r(0) & "|" & r(1) & "|" & CDbl(r(2))).ToArray())
        ' and a member's next start reads them back
        mDBFunctions.subCloseConnection()
        Dim objRead As New cDBSettings
        Assert.True(objRead.LoadGlobalSettings(False))
        Assert.Equal("Anna Berg", objRead.Projects.dicList("Website").Manager)
        Assert.Empty(ErrorReports)
    End Sub
End Class
