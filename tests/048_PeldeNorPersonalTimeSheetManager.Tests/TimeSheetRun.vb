Imports System.IO

''' <summary>
''' Runs the Manager as its Main does (user from the command line, RDO session, settings from the
''' registry, the database settings read through cDBSettings), answering its dialogs as a person
''' would. Each setup clears the product's registry key and gets a new folder for the database and
''' the mailbox. An error report the program shows is closed at once and recorded, so that no run
''' waits on a dialog.
''' </summary>
Public Module TimeSheetRun
    Public ReadOnly strHome As String = MakeHome()
    Public ReadOnly ErrorReports As New List(Of String)
    Private tmrWatch As Timer

    Private Function MakeHome() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "pts-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    Private Sub WatchErrorReports()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) TypeOf x Is frmErrorReport).ToList()
            ErrorReports.Add(f.Controls.Find("txtReport", True).Select(Function(c) c.Text).FirstOrDefault())
            f.Close()
        Next
    End Sub

    ''' <summary>
    ''' A new user: the product's registry key cleared, a new mailbox and an empty database folder.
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
        Environment.SetEnvironmentVariable("MAILSTORE_ROOT", Path.Combine(strFolder, "MailStore"))
        LocalMailStore.StoreManager.Reset()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PeldeNor\PTO", False)
        mDBFunctions.subCloseConnection()

        ' as the Manager's Main: the user from the add-in's command line, then the settings
        cDBSettings.AdminMode = True
        strCurrentUserName = "Jane Doe"
        strCurrentUserEmail = "jane@example.com"
        PopulatedOutlookPredefinedFieldsDictionary()
        StartRdoSession(False)
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(True)
        objGlobalSettings = New cDBSettings()
        objUISettings = New cUISettings()
        Return strFolder
    End Function

    ''' <summary>
    ''' Waits until a visible form of type T shows, runs answer on it (the person's input), then
    ''' clicks the named button or toolbar button. A form still open five seconds after the click
    ''' is closed and recorded. With ready, the form is answered once ready says it is filled in.
    ''' </summary>
    Public Function AnswerForm(Of T As Form)(ByVal answer As Action(Of T), ByVal strButton As String, Optional ByVal ready As Func(Of T, Boolean) = Nothing, Optional ByVal intWaitTicks As Integer = 50) As Timer
        Dim blnDone As Boolean = False
        Dim intTicksAfter As Integer = 0
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each f As T In Application.OpenForms.OfType(Of T)().ToList()
                                     If Not f.Visible Then Continue For
                                     If ready IsNot Nothing AndAlso Not ready(f) Then Continue For
                                     If Not blnDone Then
                                         blnDone = True
                                         answer(f)
                                         If strButton <> "" Then f.BeginInvoke(New Action(Sub() ClickByName(f, strButton)))
                                     Else
                                         intTicksAfter += 1
                                         If intTicksAfter > intWaitTicks Then ErrorReports.Add(f.Text & " stayed open") : f.Close()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    Public Sub ClickByName(ByVal f As Control, ByVal strName As String)
        Dim c = f.Controls.Find(strName, True)
        If c.Length > 0 Then CType(c(0), Button).PerformClick() : Return
        For Each ts As ToolStrip In AllControls(f).OfType(Of ToolStrip)()
            For Each it As ToolStripItem In ts.Items
                If it.Name = strName Then it.PerformClick() : Return
            Next
        Next
        Throw New ArgumentException("no button " & strName)
    End Sub

    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim lst As New List(Of Control)
        For Each x As Control In c.Controls
            lst.Add(x)
            lst.AddRange(AllControls(x))
        Next
        Return lst
    End Function

    Private strTemplateDB As String = ""

    ''' <summary>
    ''' The first start of the Manager: no database set, so loading the settings opens the database
    ''' options, where the person picks Access and a folder and saves.
    ''' </summary>
    Public Function ConfigureAccessDatabase(ByVal strFolder As String) As Boolean
        Dim tmr = AnswerForm(Of frmManagerSettingsDB)(
            Sub(f) CType(f.Controls.Find("txtMDBPath", True)(0), TextBox).Text = strFolder, "cmdSave",
            Function(f) f.Controls.Find("cboDatabaseTypes", True).Length > 0 AndAlso CType(f.Controls.Find("cboDatabaseTypes", True)(0), ComboBox).Items.Count > 0)
        Dim blnLoaded As Boolean = objGlobalSettings.LoadGlobalSettings(False)
        tmr.Dispose()
        Return blnLoaded
    End Function

    ''' <summary>
    ''' A user's start of the Manager on a database set up before: a copy of one new database, the
    ''' registry pointing at it, and the settings loaded from it.
    ''' </summary>
    Public Function OpenTimeSheetDatabase() As String
        If strTemplateDB = "" Then
            Dim strFirst As String = FreshSetup()
            Assert.True(ConfigureAccessDatabase(strFirst))
            mDBFunctions.subCloseConnection()
            strTemplateDB = Path.Combine(strFirst, mDBFunctions.DB_ACCESS)
        End If
        Dim strFolder As String = FreshSetup()
        File.Copy(strTemplateDB, Path.Combine(strFolder, mDBFunctions.DB_ACCESS))
        mCommonCodes.WriteSettingToRegistry("", "DBChoice", "0")
        mCommonCodes.WriteSettingToRegistry("", "DBConnectionString", strFolder)
        objMySettings = New cMySettings()
        objMySettings.ReadSettings(True)
        objGlobalSettings = New cDBSettings()
        Assert.True(objGlobalSettings.LoadGlobalSettings(False), "load: " & String.Join(vbLf, ErrorReports))
        Return strFolder
    End Function

    ''' <summary>
    ''' An appointment (of today, or of dtDay) in the user's calendar (the mail store stand-in), with the time
    ''' sheet fields a person sets on it.
    ''' </summary>
    Public Function NewAppointment(ByVal strSubject As String, ByVal intMinutes As Integer, ByVal strProject As String, ByVal strActivity As String, Optional ByVal dtDay As Date = Nothing) As Object
        If dtDay = Nothing Then dtDay = Today
        Dim objSession As New Redemption.RDOSession
        objSession.Logon()
        Dim objAppt As Object = objSession.GetDefaultFolder(9).Items.Add("IPM.Appointment")
        objAppt.Subject = strSubject
        objAppt.Start = dtDay.AddHours(9)
        objAppt.End = dtDay.AddHours(9).AddMinutes(intMinutes)
        objAppt.Save()
        subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ProjectValue", strProject)
        subSetUserDefinedFieldValueRDO(objAppt.UserProperties, "ActivityValue", strActivity)
        objAppt.Save()
        Return objAppt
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
    ''' <summary>
    ''' The Manager's "Search" section as a person uses it: appointments, the period chosen, the
    ''' Search button; the rows listed ("ID|Subject") once the list is filled (or after 20 s).
    ''' onResult then works on the filled form before it closes.
    ''' </summary>
    Public Function SearchAppointments(ByVal strPeriod As String, Optional ByVal onResult As Action(Of frmSearch) = Nothing) As List(Of String)
        Dim lstRows As New List(Of String)
        Dim tmr = AnswerForm(Of frmSearch)(
            Sub(f)
                CType(f.Controls.Find("optAppointments", True)(0), RadioButton).Checked = True
                CType(f.Controls.Find("cboTimePeriod", True)(0), ComboBox).Text = strPeriod
            End Sub, "cmdSearch", Nothing, 300)
        Dim tmrRead As New Timer With {.Interval = 200}
        Dim intTicks As Integer = 0
        AddHandler tmrRead.Tick, Sub()
                                     intTicks += 1
                                     For Each f As frmSearch In Application.OpenForms.OfType(Of frmSearch)().ToList()
                                         Dim lv As ListView = CType(f.Controls.Find("lvResult", True)(0), ListView)
                                         If lv.Items.Count > 0 AndAlso intTicks > 10 OrElse intTicks > 100 Then
                                             For Each it As ListViewItem In lv.Items
                                                 lstRows.Add(it.Name & "|" & it.Text)
                                             Next
                                             tmrRead.Stop()
                                             Try
                                                 If onResult IsNot Nothing Then onResult(f)
                                             Finally
                                                 f.Close()
                                             End Try
                                         End If
                                     Next
                                 End Sub
        tmrRead.Start()
        PeldeNor.PersonalTimeSheetManager.mMain.subLoadSection(eAdminSections.Search)
        tmr.Dispose()
        tmrRead.Dispose()
        Return lstRows
    End Function
End Module
