Imports System.IO

''' <summary>
''' The client add-in (086) in the Outlook host example (stubs/OutlookHost, run as Outlook runs
''' it): the member opens an appointment of the calendar and clicks Publish; the add-in hands it to
''' the client process (084, installed beside it), which writes it to the team database.
''' </summary>
<Collection("registry")>
Public Class AddinJobs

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
    Public Sub PublishInTheAppointmentReportsItToTheTeamDatabase()
        ' the team database (as the Manager creates it) and the member's settings pointing at it
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "tto-addin-tests-" & Process.GetCurrentProcess().Id, Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\TTO", False)
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        mDBFunctions.subCloseConnection()
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(False)
        objGlobalSettings = New cDBSettings
        Assert.True(mDBFunctions.fncCopyNewMDBToFile(Path.Combine(strFolder, mDBFunctions.DB_ACCESS)))
        Assert.True(objGlobalSettings.LoadGlobalSettings(False))
        ' the member reports without a confirmation question (a local reporting option)
        mCommonCodes.WriteSettingToRegistry("", "AskForConfirmationBeforeReporting", "0")
        mDBFunctions.subCloseConnection()
        ' the member's appointment in the calendar
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = "Sprint planning"
        objAppt.Start = Today.AddHours(14)
        objAppt.End = Today.AddHours(15)
        objAppt.Save()

        ' the settings reach the host's process only once written out
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\PeldeNor\TTO", True)
            k.Flush()
        End Using
        Dim strBin As String = Path.GetDirectoryName(GetType(AddinJobs).Assembly.Location)
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(strBin, "OutlookHost.exe") & """ """ & Path.Combine(strBin, "PeldeNor.TeamTimeSheetClientAddin.dll") & """ cmdReportIC") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("OUTLOOKHOST_FOLDER") = "\Mailbox\Calendar"
        ' read line by line: the client process the add-in starts inherits the host's output
        Dim sbOut As New System.Text.StringBuilder
        Using p As New Process With {.StartInfo = psi}
            AddHandler p.OutputDataReceived, Sub(o, e)
                                                 SyncLock sbOut
                                                     sbOut.AppendLine(e.Data)
                                                 End SyncLock
                                             End Sub
            p.Start()
            p.BeginOutputReadLine()
            ' the job is the published entry below; a host still busy with the client's later
            ' answers on the pipe is ended rather than waited for
            If Not p.WaitForExit(120000) Then p.Kill()
        End Using
        Dim strOut As String
        SyncLock sbOut
            strOut = sbOut.ToString()
        End SyncLock
        Assert.Contains("Click: cmdReportIC", strOut)

        ' the client process the add-in started writes the entry
        Dim dt As DataTable = Nothing
        For i As Integer = 1 To 120
            dt = ReadTable(strFolder, "SELECT Subject FROM tReportedAppointments")
            If dt.Rows.Count > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(dt.Rows.Count = 1, strOut)
        Assert.Equal("Sprint planning", CStr(dt.Rows(0)("Subject")))
    End Sub

    <Fact>
    Public Sub WithdrawReplyOfTheClientProcessUntagsTheItem()
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "tto-addin-tests-" & Process.GetCurrentProcess().Id, Guid.NewGuid().ToString("N").Substring(0, 8))
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        ' the add-in's namespace as Outlook hands it over at start-up
        mOutlookCode.ounCurrNameSpace = New Microsoft.Office.Interop.Outlook.Application().GetNamespace("MAPI")
        Dim objAppt As Object = mOutlookCode.ounCurrNameSpace.GetDefaultFolder(9).Items.Add(1)
        objAppt.Subject = "Sprint planning"
        objAppt.Save()
        mOutlookCode.subSetUserDefinedFieldValue(objAppt.UserProperties, "ReportedID", "7")
        objAppt.Save()
        ' the client process withdrew report 7 and answers over the pipe with its temp file (084 modMain)
        Dim strFile As String = Path.Combine(strFolder, "withdraw.txt")
        File.WriteAllText(strFile, "WITHDRAW|1|" & objAppt.EntryID & "|" & objAppt.Parent.StoreID & "|0|")
        GetType(AddinModule).Assembly.GetType("PeldeNor.TeamTimeSheetClientAddin.mMain").GetMethod("InterProcessMessages").Invoke(Nothing, New Object() {"WITHDRAW|" & strFile & "|"})

        Dim objRead As Object = mOutlookCode.ounCurrNameSpace.GetItemFromID(objAppt.EntryID, objAppt.Parent.StoreID)
        Assert.Equal("", CStr(mRedemption.GetFieldValueFromItem(objRead, "ReportedID", VariantType.String, True)))
        Assert.False(File.Exists(strFile))
    End Sub
End Class
