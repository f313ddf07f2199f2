Imports System.IO

''' <summary>
''' The client process (084) as the client add-in starts it: one request on its command line
''' ("section||user||email", * for spaces), against a team database in an Access folder and the
''' member's Outlook items in the mail store stand-in ($MAILSTORE_ROOT).
''' </summary>
<Collection("registry")>
Public Class ClientJobs

    Private ReadOnly strHome As String = Path.Combine(Path.GetTempPath(), "tto-client-tests-" & Process.GetCurrentProcess().Id)

    ''' <summary>A new team database (as the Manager creates it) with one project and activity.</summary>
    Private Function TeamDatabase() As String
        Dim strFolder As String = Path.Combine(strHome, Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTO", False)
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        mDBFunctions.subCloseConnection()
        IsAdminMode = True
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(False)
        objGlobalSettings = New cDBSettings
        Assert.True(mDBFunctions.fncCopyNewMDBToFile(Path.Combine(strFolder, mDBFunctions.DB_ACCESS)))
        Assert.True(objGlobalSettings.LoadGlobalSettings(False))
        objGlobalSettings.Projects.dicList.Add("Website", New cProject With {.Project = "Website", .Manager = "Ann Manager", .Rate = 120})
        Assert.True(objGlobalSettings.SaveGlobalSettings(eAdminSections.Projects))
        mDBFunctions.subCloseConnection()
        Return strFolder
    End Function

    ''' <summary>Runs the client exe with one request; it must end by itself within a minute.</summary>
    Private Function RunClient(ByVal strSection As String) As Integer
        Dim strExe As String = Path.Combine(Path.GetDirectoryName(GetType(ClientJobs).Assembly.Location), "PeldeNor.TeamTimeSheetClient.exe")
        Dim strArgs As String = Replace(strSection & "||" & mDBFunctions.EncodeValue("Carl Member") & "||" & mDBFunctions.EncodeValue("carl@example.org"), " ", "*")
        Dim psi As New ProcessStartInfo("mono", """" & strExe & """ " & strArgs) With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(60000) Then
                p.Kill()
                Assert.Fail("the client process did not end (a dialog is waiting)")
            End If
            Return p.ExitCode
        End Using
    End Function

    Private Function ReadTable(ByVal strFolder As String, ByVal strSql As String) As DataTable
        Dim dt As New DataTable
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(strFolder, mDBFunctions.DB_ACCESS))
            c.Open()
            Using da As New Mono.Data.Sqlite.SqliteDataAdapter(strSql, c)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    <Fact>
    Public Sub MemberReportsAnAppointmentAsATimeEntry()
        Dim strFolder As String = TeamDatabase()
        ' the member's appointment of today, tagged with project and activity in Outlook
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = "Design review"
        objAppt.Start = Today.AddHours(9)
        objAppt.End = Today.AddHours(10).AddMinutes(30)
        objAppt.Save()
        mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", "Website")
        mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ActivityValue", "Design")
        objAppt.Save()

        RunClient(CInt(enActionMode.ReportMode) & "|" & objAppt.StoreID & "|" & objAppt.EntryID & ";")

        Dim dt As DataTable = ReadTable(strFolder, "SELECT Subject, Duration, ProjectValue, ActivityValue, ReportedBy FROM tReportedAppointments")
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("Design review", CStr(dt.Rows(0)("Subject")))
        Assert.Equal("Website", CStr(dt.Rows(0)("ProjectValue")))
        Assert.Equal("Carl Member", CStr(dt.Rows(0)("ReportedBy")))
        Assert.Equal(90.0, CDbl(dt.Rows(0)("Duration")))
    End Sub

    <Fact>
    Public Sub MemberWithdrawsAReportedAppointment()
        Dim strFolder As String = TeamDatabase()
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = "Code review"
        objAppt.Start = Today.AddHours(11)
        objAppt.End = Today.AddHours(12)
        objAppt.Save()
        mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", "Website")
        objAppt.Save()
        RunClient(CInt(enActionMode.ReportMode) & "|" & objAppt.StoreID & "|" & objAppt.EntryID & ";")
        Dim strID As String = CStr(ReadTable(strFolder, "SELECT ID FROM tReportedAppointments").Rows(0)("ID"))
        ' the add-in tags the item with its report ID when the process hands it back
        objAppt = objSession.GetMessageFromID(objAppt.EntryID, objAppt.StoreID)
        mOutlookCode.subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ReportedID", strID)
        objAppt.Save()

        RunClient(CInt(enActionMode.WithdrawMode) & "|" & objAppt.StoreID & "|" & objAppt.EntryID & ";|0")

        Assert.Equal(0, ReadTable(strFolder, "SELECT ID FROM tReportedAppointments").Rows.Count)
    End Sub
End Class
