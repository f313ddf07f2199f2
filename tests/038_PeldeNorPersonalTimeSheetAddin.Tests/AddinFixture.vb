Imports System.IO
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.PersonalTimeSheetAddin

''' <summary>
''' Outlook's part, as the host example plays it: a mail store whose calendar holds a 90-minute
''' appointment of today tagged with a project and an activity, the time sheet database set up in
''' its Access form (the registry pointing at a folder with PersonalTimeSheet.mdb, as the Manager
''' leaves it), and the add-in module connected and started. HKCU\Software\PeldeNor\PTO is cleared
''' before and after.
''' </summary>
Public Class AddinFixture
    Implements IDisposable

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "pto-addin-tests-" & Guid.NewGuid().ToString("N"))
    Public App As Outlook.Application
    Public AddinModule As AddinModule
    Public Calendar As Outlook.MAPIFolder
    Public DBFolder As String

    Sub New()
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(Root, "store"))
        LocalMailStore.StoreManager.Reset()
        Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTO", False)
        DBFolder = Path.Combine(Root, "db")
        Directory.CreateDirectory(DBFolder)
        ' the database as the Manager creates it (fncCopyNewMDBToFile writes the library's script)
        Using s = GetType(cDBSettings).Assembly.GetManifestResourceStream("PersonalTimeSheet.sql")
            Using f = File.Create(Path.Combine(DBFolder, "PersonalTimeSheet.mdb"))
                s.CopyTo(f)
            End Using
        End Using
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", DBFolder)
        Registry.CurrentUser.OpenSubKey("Software\PeldeNor\PTO", True).Flush()
        UiThread.Run(Sub()
                         App = New Outlook.Application()
                         Calendar = App.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderCalendar)
                         Dim objAppt As Outlook.AppointmentItem = Calendar.Items.Add(Outlook.OlItemType.olAppointmentItem)
                         objAppt.Subject = "Design review"
                         objAppt.Start = Today.AddHours(9)
                         objAppt.End = Today.AddHours(10).AddMinutes(30)
                         objAppt.UserProperties.Add("ProjectValue", Outlook.OlUserPropertyType.olText).Value = "Website"
                         objAppt.UserProperties.Add("ActivityValue", Outlook.OlUserPropertyType.olText).Value = "Design"
                         objAppt.Save()
                         AddinModule = New AddinModule()
                         AddinModule.HostConnect(App)
                         AddinModule.HostCreateRibbon("Microsoft.Outlook.Explorer")
                         AddinModule.HostStartupComplete()
                         UiThread.Pump(6000)
                         UiThread.Pump(300)
                     End Sub)
    End Sub

    ''' <summary>Shows the folder in the explorer and selects all its items, as a person does.</summary>
    Public Sub SelectAll(objFolder As Outlook.MAPIFolder)
        Dim objExplorer = objFolder.GetExplorer()
        objExplorer.ClearSelection()
        For Each objItem In objFolder.Items
            objExplorer.AddToSelection(objItem)
        Next
    End Sub

    ''' <summary>The add-in's ribbon control of that name.</summary>
    Public Function Control(strName As String) As Object
        Return GetType(AddinModule).GetProperty(strName, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).GetValue(AddinModule)
    End Function

    ''' <summary>A query on the database file; empty while it is still the script (not opened yet).</summary>
    Public Function ReadTable(ByVal strSql As String) As DataTable
        Dim dt As New DataTable
        Dim arrHead(14) As Byte
        Using fs As FileStream = File.Open(Path.Combine(DBFolder, "PersonalTimeSheet.mdb"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fs.Read(arrHead, 0, 15)
        End Using
        If System.Text.Encoding.ASCII.GetString(arrHead) <> "SQLite format 3" Then Return dt
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(DBFolder, "PersonalTimeSheet.mdb"))
            c.Open()
            Using da As New Mono.Data.Sqlite.SqliteDataAdapter(strSql, c)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Waits for the programs the add-in started from this process (the Client) to end, ends any
    ''' still running after two minutes, then lets the add-in handle the pipe lines they sent last.
    ''' </summary>
    Public Sub EndChildren()
        Dim objWatch = Stopwatch.StartNew()
        Dim lstLeft As List(Of Process) = Children()
        Do While lstLeft.Count > 0 AndAlso objWatch.ElapsedMilliseconds < 120000
            Threading.Thread.Sleep(200)
            lstLeft = Children()
        Loop
        For Each p In lstLeft
            Try : p.Kill() : p.WaitForExit(10000) : Catch : End Try
        Next
        UiThread.Run(Sub() UiThread.Pump(500))
    End Sub

    ''' <summary>The running processes whose parent is this one (from /proc/PID/stat).</summary>
    Private Function Children() As List(Of Process)
        Dim lst As New List(Of Process)
        Dim intMe As Integer = Process.GetCurrentProcess().Id
        For Each strDir In Directory.GetDirectories("/proc")
            Dim intPid As Integer
            If Not Integer.TryParse(Path.GetFileName(strDir), intPid) Then Continue For
            Try
                Dim strStat As String = File.ReadAllText(Path.Combine(strDir, "stat"))
                Dim arrFields = strStat.Substring(strStat.LastIndexOf(")"c) + 2).Split(" "c)
                If arrFields(0) <> "Z" AndAlso CInt(arrFields(1)) = intMe Then lst.Add(Process.GetProcessById(intPid))
            Catch
            End Try
        Next
        Return lst
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            EndChildren()
            UiThread.Run(Sub() AddinModule.HostDisconnect())
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTO", False)
            Try : Directory.Delete(Root, True) : Catch : End Try
        End Try
    End Sub
End Class
