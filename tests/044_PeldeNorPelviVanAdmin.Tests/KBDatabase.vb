Imports System.IO
Imports PeldeNor.PelviVanAdmin

''' <summary>
''' Runs the admin program's sections as modMain does (admin mode, settings from the registry),
''' answering its dialogs as a person would. Each test clears the product's registry key and gets
''' a new database folder. An error report the program shows is closed at once and recorded, so
''' that no run waits on a dialog.
''' </summary>
Public Module KBRun
    Public ReadOnly strHome As String = MakeHome()
    Public ReadOnly ErrorReports As New List(Of String)
    Private tmrWatch As Timer

    Private Function MakeHome() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "pelvivan-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    Private Sub WatchErrorReports()
        For Each f As frmErrorReport In Application.OpenForms.OfType(Of frmErrorReport)().ToList()
            ErrorReports.Add(f.txtReport.Text)
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' Clears the product's registry key and gives a new, empty folder for the database.
    ''' </summary>
    Public Function FreshSetup() As String
        ErrorReports.Clear()
        If tmrWatch Is Nothing Then
            tmrWatch = New Timer With {.Interval = 200}
            AddHandler tmrWatch.Tick, Sub() WatchErrorReports()
            tmrWatch.Start()
        End If
        Dim strFolder As String = Path.Combine(strHome, "db" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strFolder)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(mCommonCodes.REG_ROOT, False)
        mDBFunctions.subCloseConnection()
        IsAdminMode = True
        blnAddinMode = False
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromRegistry()
        Return strFolder
    End Function

    ''' <summary>
    ''' Opens an admin section through modMain.subLoadSection; once its form of type T shows,
    ''' answer runs on it (the person's input), then the named button is clicked. A form still open
    ''' ten seconds after the click (the program refused the input) is closed and fails the test.
    ''' </summary>
    Public Sub RunSection(Of T As Form)(ByVal intSection As eAdminSections, ByVal answer As Action(Of T), ByVal strButton As String)
        Dim blnDone As Boolean = False
        Dim intTicksAfter As Integer = 0
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 WatchErrorReports()
                                 For Each f As T In Application.OpenForms.OfType(Of T)().ToList()
                                     If Not f.Visible Then Continue For
                                     If Not blnDone Then
                                         blnDone = True
                                         answer(f)
                                         Dim btn As Button = CType(f.Controls.Find(strButton, True)(0), Button)
                                         f.BeginInvoke(New Action(Sub() btn.PerformClick()))
                                     Else
                                         intTicksAfter += 1
                                         If intTicksAfter > 50 Then ErrorReports.Add(f.Text & " stayed open") : f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        modMain.subLoadSection(intSection)
        tmr.Dispose()
        Assert.Empty(ErrorReports)
        Assert.True(blnDone, "the section's form did not show")
    End Sub

    ''' <summary>
    ''' The database settings section with the Access folder entered and saved.
    ''' </summary>
    Public Sub CreateDatabase(ByVal strFolder As String)
        RunSection(Of frmManagerSettingsDB)(eAdminSections.eAS_CommandLine,
            Sub(f) CType(f.Controls.Find("txtMDBPath", True)(0), TextBox).Text = strFolder, "cmdSave")
    End Sub

    Private strTemplateDB As String = ""

    ''' <summary>
    ''' A member's start of the admin program on a team database set up before: a copy of one new
    ''' database (made once through the database section), the registry pointing at it, and the
    ''' settings read from it as modMain does before it opens a section.
    ''' </summary>
    Public Function OpenTeamDatabase() As String
        If strTemplateDB = "" Then
            Dim strFirst As String = FreshSetup()
            CreateDatabase(strFirst)
            strTemplateDB = Path.Combine(strFirst, mDBFunctions.DB_ACCESS)
        End If
        Dim strFolder As String = FreshSetup()
        File.Copy(strTemplateDB, Path.Combine(strFolder, mDBFunctions.DB_ACCESS))
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        objTeamSettings = New cTeamSettings
        objTeamSettings.ReadSettingsFromRegistry()
        Assert.True(objTeamSettings.ReadSettingsFromDB(False))
        Return strFolder
    End Function

    ''' <summary>
    ''' The team settings as a member reads them from the database afterwards.
    ''' </summary>
    Public Function ReadBack() As cTeamSettings
        mDBFunctions.subCloseConnection()
        Dim objRead As New cTeamSettings
        objRead.ReadSettingsFromRegistry()
        Assert.True(objRead.ReadSettingsFromDB(False))
        Return objRead
    End Function

    Public Function ReadTable(ByVal strFile As String, ByVal strSql As String) As DataTable
        Dim dt As New DataTable
        Using c As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & strFile)
            c.Open()
            Using da As New Mono.Data.Sqlite.SqliteDataAdapter(strSql, c)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
End Module

<Collection("registry")>
Public Class KBDatabaseJobs

    <Fact>
    Public Sub AdminCreatesTheKBDatabaseInTheChosenFolder()
        Dim strFolder As String = FreshSetup()
        CreateDatabase(strFolder)

        Dim strFile As String = Path.Combine(strFolder, "PelviVanSettings.mdb")
        Assert.True(File.Exists(strFile))
        Dim arrHead(14) As Byte
        Using fs As FileStream = File.OpenRead(strFile)
            fs.Read(arrHead, 0, 15)
        End Using
        Assert.Equal("SQLite format 3", System.Text.Encoding.ASCII.GetString(arrHead))
        Assert.Equal(strFolder, mCommonCodes.ReadSettingFromRegistry("", "DBConnectionString"))
        ' the new database got its creation stamp and the trial licence
        Dim dt As DataTable = ReadTable(strFile, "SELECT KeyID FROM tGeneralSettings")
        Dim lstKeys = dt.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToList()
        Assert.Contains("tpoDBCD", lstKeys)
        Assert.Contains("titLinfo", lstKeys)
        Assert.Equal(mLicense.intTotalTrialDays, mLicense.intRemainingdays)
    End Sub

    <Fact>
    Public Sub AdminAddsProblemCategoriesAndTypes()
        OpenTeamDatabase()
        RunSection(Of frmListManager)(eAdminSections.eAS_Lists,
            Sub(f)
                f.AddCategory("Network")
                f.AddType("VPN")
                f.AddType("Wi-Fi")
                f.AddCategory("Printing")
                f.AddType("Paper jam")
            End Sub, "cmdOK")

        ' read back as a member does: a new settings object from the database
        mDBFunctions.subCloseConnection()
        IsAdminMode = False
        Dim objRead As New cTeamSettings
        objRead.ReadSettingsFromRegistry()
        Assert.True(objRead.ReadSettingsFromDB(False))
        Assert.Equal("Network|Printing", objRead.dicProblemCategories.ToString2("|"))
        Assert.Equal("VPN:Wi-Fi", objRead.GetProblemTypesStringForACategory("Network"))
        Assert.Equal("Paper jam", objRead.GetProblemTypesStringForACategory("printing"))
        Assert.Empty(ErrorReports)
    End Sub
End Class
