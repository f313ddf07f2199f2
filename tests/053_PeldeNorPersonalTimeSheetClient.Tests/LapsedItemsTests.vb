Imports System.IO
Imports System.IO.Pipes
Imports Microsoft.Win32

''' <summary>
''' The Client's "report lapsed items" section (eReportedLapsedItemsAutomatically), started as the
''' add-in starts it at Outlook's start-up: its command line, the user's mailbox (a folder of its
''' own), the time sheet database in its Access form, and the add-in's pipe PeldeNor.PTOC. The
''' Client gets a temp folder of its own, so its pipe is a socket there that only this class listens
''' on, and each run waits for the Client to end and for its pipe replies, which reach no other test.
''' </summary>
Public Class LapsedItemsTests
    Implements IDisposable

    Private ReadOnly strRoot As String = Path.Combine(Path.GetTempPath(), "pto-client-tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly strStore As String = Path.Combine(strRoot, "store")
    Private ReadOnly strDB As String = Path.Combine(strRoot, "db")
    Private ReadOnly strTemp As String = Path.Combine(strRoot, "tmp")
    Private ReadOnly lstPipeLines As New List(Of String)
    Private objPipe As NamedPipeServerStream

    Sub New()
        Directory.CreateDirectory(strDB)
        Directory.CreateDirectory(strTemp)
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", strStore)
        LocalMailStore.StoreManager.Reset()
        Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTO", False)
        ' the database as the Manager creates it (fncCopyNewMDBToFile writes the library's script)
        Using s = GetType(cDBSettings).Assembly.GetManifestResourceStream("PersonalTimeSheet.sql")
            Using f = File.Create(Path.Combine(strDB, mDBFunctions.DB_ACCESS))
                s.CopyTo(f)
            End Using
        End Using
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strDB)
        ' the add-in's listener, on the socket where the Client's pipe client looks for it
        Dim thr As New Threading.Thread(AddressOf ListenOnPipe) With {.IsBackground = True}
        thr.Start()
    End Sub

    ''' <summary>Serves one pipe client after another; the next instance listens while a line is read.</summary>
    Private Sub ListenOnPipe()
        Do
            Try
                objPipe = New NamedPipeServerStream(Path.Combine(strTemp, "CoreFxPipe_PeldeNor.PTOC"), PipeDirection.In, NamedPipeServerStream.MaxAllowedServerInstances, PipeTransmissionMode.Byte)
                objPipe.WaitForConnection()
                Dim objConnected As NamedPipeServerStream = objPipe
                Threading.ThreadPool.QueueUserWorkItem(Sub() ReadPipeLines(objConnected))
            Catch ex As Exception
                Exit Do
            End Try
        Loop
    End Sub

    Private Sub ReadPipeLines(ByVal objConnected As NamedPipeServerStream)
        Using sr As New StreamReader(objConnected)
            Dim strLine As String = sr.ReadLine()
            While strLine IsNot Nothing
                SyncLock lstPipeLines
                    lstPipeLines.Add(strLine)
                End SyncLock
                strLine = sr.ReadLine()
            End While
        End Using
    End Sub

    ''' <summary>An appointment in the user's calendar with the time sheet fields a person sets.</summary>
    Private Function NewAppointment(ByVal strSubject As String, ByVal dtStart As Date, ByVal intMinutes As Integer) As Object
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = strSubject
        objAppt.Start = dtStart
        objAppt.End = dtStart.AddMinutes(intMinutes)
        objAppt.Save()
        subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", "Website")
        subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ActivityValue", "Design")
        objAppt.Save()
        Return objAppt
    End Function

    ''' <summary>
    ''' Runs the Client as the add-in's subLoadSectionClient does, and waits for it to end and for
    ''' the pipe replies it sent (up to 10 s after it ended).
    ''' </summary>
    Private Function RunClient(ByVal intSection As eAdminSections, Optional ByVal intRepliesExpected As Integer = 0) As List(Of String)
        Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PTO", True).Flush()
        Dim strCommandLine As String = Replace(intSection & "||" & EncodeValue("Jane Doe") & "||" & EncodeValue("jane@example.com"), " ", "*")
        Dim strExe As String = Path.Combine(Path.GetDirectoryName(GetType(LapsedItemsTests).Assembly.Location), "PeldeNor.PersonalTimeSheetClient.exe")
        Dim psi As New ProcessStartInfo("mono", """" & strExe & """ " & strCommandLine) With {.UseShellExecute = False}
        psi.EnvironmentVariables("MAILSTORE_ROOT") = strStore
        psi.EnvironmentVariables("TMPDIR") = strTemp
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            If Not p.WaitForExit(180000) Then p.Kill() : Assert.True(False, "the Client did not end")
            Assert.Equal(0, p.ExitCode)
        End Using
        Dim objWatch = Stopwatch.StartNew()
        Do While objWatch.ElapsedMilliseconds < 10000
            SyncLock lstPipeLines
                If lstPipeLines.Count >= intRepliesExpected AndAlso objWatch.ElapsedMilliseconds > 1000 Then Exit Do
            End SyncLock
            Threading.Thread.Sleep(200)
        Loop
        SyncLock lstPipeLines
            Return lstPipeLines.ToList()
        End SyncLock
    End Function

    Private Function ReadTable(ByVal strSql As String) As DataTable
        Dim dt As New DataTable
        Dim arrHead(14) As Byte
        Using fs As FileStream = File.Open(Path.Combine(strDB, mDBFunctions.DB_ACCESS), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fs.Read(arrHead, 0, 15)
        End Using
        If System.Text.Encoding.ASCII.GetString(arrHead) <> "SQLite format 3" Then Return dt
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(strDB, mDBFunctions.DB_ACCESS))
            c.Open()
            Using da As New Mono.Data.Sqlite.SqliteDataAdapter(strSql, c)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    <Fact>
    Public Sub LapsedSection_ReportsTheEndedUnreportedAppointmentAndTellsTheAddin()
        mCommonCodes.WriteSettingToRegistry("", "ReportIemsOnDueDateLapsedAutomatically", "1")
        Dim objEnded As Object = NewAppointment("Yesterday's review", Today.AddDays(-1).AddHours(9), 60)
        NewAppointment("Tomorrow's planning", Today.AddDays(1).AddHours(9), 60)
        Dim lstReplies = RunClient(eAdminSections.eReportedLapsedItemsAutomatically, 2)

        Dim dt = ReadTable("SELECT ID, Subject, ProjectValue, Duration FROM tReportedAppointments")
        Assert.True(dt.Rows.Count = 1, String.Join(vbLf, lstReplies))
        Assert.Equal("Yesterday's review", CStr(dt.Rows(0)("Subject")))
        Assert.Equal("Website", CStr(dt.Rows(0)("ProjectValue")))
        Assert.Equal(60.0, CDbl(dt.Rows(0)("Duration")))
        ' the add-in is told which report ID to tag on which item: "PUBLISH|file|", the file naming both
        Dim strPublish As String = lstReplies.FirstOrDefault(Function(s) s.StartsWith("PUBLISH|"))
        Assert.True(strPublish IsNot Nothing, String.Join(vbLf, lstReplies))
        Dim arrTag = File.ReadAllText(strPublish.Split("|"c)(1)).Split("|"c)
        Assert.Equal(CStr(dt.Rows(0)("ID")), arrTag(1))
        Assert.Equal(CStr(objEnded.EntryID), arrTag(2))
        Assert.Contains(lstReplies, Function(s) s.Contains("TimeSheet ID " & CStr(dt.Rows(0)("ID"))))
    End Sub

    <Fact>
    Public Sub LapsedSection_ReportsNothingWhenTheSettingIsOff()
        mCommonCodes.WriteSettingToRegistry("", "ReportIemsOnDueDateLapsedAutomatically", "0")
        NewAppointment("Yesterday's review", Today.AddDays(-1).AddHours(9), 60)
        Dim lstReplies = RunClient(eAdminSections.eReportedLapsedItemsAutomatically)
        Assert.Equal(0, ReadTable("SELECT ID FROM tReportedAppointments").Rows.Count)
        Assert.Empty(lstReplies)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : objPipe?.Dispose() : Catch : End Try
        Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTO", False)
        Try : Directory.Delete(strRoot, True) : Catch : End Try
    End Sub
End Class
