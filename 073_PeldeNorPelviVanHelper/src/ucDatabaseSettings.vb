' Provides a user control for choosing, testing and saving the settings database: an Access MDB in
' a shared folder, a SQL Server database or an Azure SQL database. When the control loads,
' subGetSettings fills the controls from the shared objTeamSettings. SaveGlobalSettings copies the
' controls into objLocalTeamSettings and makes it the shared settings; in admin mode it also
' creates or switches the database. BuildSQLConnection builds a connection string from the visible
' fields, and IsValidDBInfo and IsValidDBInfoAzure use it to open first the server, then the
' database, reporting through lblStatus and labelDBStatus. The combo index (0 Access, 1 SQL
' Server, 2 Azure, in the order the items are added) chooses the visible panel and is stored
' unchanged as DBChoice.
Imports PeldeNor.PelviVanHelper.mVariables
Imports PeldeNor.PelviVanHelper.mDBFunctions
Imports System.Data.SqlClient
Imports PeldeNor.PelviVanHelper.mCommonCodes

''' <summary>
''' The settings panel is driven by module-level state from the imported modules: objTeamSettings,
''' IsAdminMode and several blnDB... flags that other code sets before loading or saving. Every
''' visible result is written into lblStatus or labelDBStatus; none is raised to the caller.
''' </summary>
Public Class ucDatabaseSettings
    ''' <summary>
    ''' Working copy that SaveGlobalSettings fills from the controls and then hands over as
    ''' objTeamSettings. A successful save sets it to Nothing. Only the admin-mode branch of
    ''' subGetSettings creates a new one; otherwise the instance from this initializer is used.
    ''' </summary>
    Private objLocalTeamSettings As New cTeamSettings

    ''' <summary>
    ''' Enables or disables the Azure fields while a test runs. It shares cboDatabaseTypes with
    ''' subEnable, so the combo ends up enabled only if the call that runs last passes True.
    ''' </summary>
    Private Sub subEnableAzure(blnEnabled As Boolean)
10:     On Error GoTo L0
20:     cboDatabaseTypes.Enabled = blnEnabled
30:     txtServerAzure.Enabled = blnEnabled
40:     txtDatabaseAzure.Enabled = blnEnabled
50:     txtUserNameAzure.Enabled = blnEnabled
60:     txtPasswordAzure.Enabled = blnEnabled
130:    Exit Sub
' Errors go to the shared handler, which receives the procedure name; the sub then ends with the
' controls in whatever state they had reached.
L0:
140:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.subEnableAzure", "")
    End Sub

    ''' <summary>
    ''' SQL Server version of subEnableAzure. It also toggles chkIntegratedSecurity but not the user
    ''' name and password boxes' colours; chkIntegratedSecurity_CheckedChanged handles those.
    ''' </summary>
    Private Sub subEnable(blnEnabled As Boolean)
10:     On Error GoTo L0
20:     cboDatabaseTypes.Enabled = blnEnabled
30:     txtServer.Enabled = blnEnabled
40:     txtDatabase.Enabled = blnEnabled
50:     txtUserName.Enabled = blnEnabled
60:     txtPassword.Enabled = blnEnabled
70:     chkIntegratedSecurity.Enabled = blnEnabled
130:    Exit Sub
' Same handler pattern as subEnableAzure: an error is reported and the sub ends.
L0:
140:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.subEnable", "")
    End Sub

    ''' <summary>
    ''' Fills the panel from objTeamSettings. The Access and Azure panels are moved onto the SQL
    ''' Server panel's position, so only visibility changes on later switches. Setting SelectedIndex
    ''' fires cboDatabaseTypes_SelectedIndexChanged, which ticks Integrated Security for SQL Server;
    ''' the stored value is applied afterwards and overrides that. In client mode, unless
    ''' blnDBConfigureFromClientLook is set, the stored connection is checked. For Access the check
    ''' only tests whether PelviVanSettings.mdb exists under the stored folder, and a blank path
    ''' skips it. In admin mode a new objLocalTeamSettings is loaded for SaveGlobalSettings to edit.
    ''' The optional argument is not read here.
    ''' </summary>
    Public Sub subGetSettings(Optional ByVal blnLoadTempSettingsFromDB As Boolean = False)
10:     On Error GoTo L0
20:     showBusyProgress(True)
30:     subEnable(False)
40:     subEnableAzure(False)
50:     picMDBConnection.Top = picDBConnection.Top
60:     picMDBConnection.Left = picDBConnection.Left
70:     picDBConnectionAzure.Top = picDBConnection.Top
80:     picDBConnectionAzure.Left = picDBConnection.Left
90:     cboDatabaseTypes.Items.Clear()
100:    With cboDatabaseTypes.Items
110:        .Add("Microsoft Access")
120:        .Add("Microsoft SQL Server")
130:        .Add("Microsoft Azure")
140:    End With

170:    With objTeamSettings
180:        cboDatabaseTypes.SelectedIndex = .DBChoice
190:        If (.DBChoice = 0) Then
200:            picDBConnection.Visible = False
210:            picDBConnectionAzure.Visible = False
220:            picMDBConnection.Visible = True
230:            txtMDBPath.Text = .DBConnectionString
240:        ElseIf .DBChoice = enReportTo.ReportToMSSQL Then
250:            txtServer.Text = .Server
260:            txtDatabase.Text = .Database
270:            txtUserName.Text = .UserName
280:            txtPassword.Text = .Password
290:            chkIntegratedSecurity.Checked = (Not .IntegratedSecurity = 0)
300:            picDBConnection.Visible = True
310:            picMDBConnection.Visible = False
320:            picDBConnectionAzure.Visible = False
330:        ElseIf .DBChoice = enReportTo.ReportToAzure Then
340:            txtServerAzure.Text = .Server
350:            txtDatabaseAzure.Text = .Database
360:            txtUserNameAzure.Text = .UserName
370:            txtPasswordAzure.Text = .Password
380:            picDBConnection.Visible = False
390:            picDBConnectionAzure.Visible = True
400:            picMDBConnection.Visible = False
410:        End If
420:        If .DBChoice = enReportTo.ReportToAccess And .DBConnectionString = "" Then
430:            cboDatabaseTypes.SelectedIndex = 0
440:        End If

450:        If (Not IsAdminMode) Then
460:            lblInfo.Text = "PelviVan Client connects to the central database (whenever required) to retrieve categories and types lists. You need to ask your KB manager to provide you with database information such as network path to the MDB file (in case it is an Access database) or the server and database name of the SQL Server."
470:            lblNote.Text = "For instance, if you choose an Access database, you need to enter the shared network folder (UNC path) where the MDB file is located. Do note that you need write permission over this MDB file and the shared folder to be able to report Outlook data successfully."
480:            lblNote2.Text = "If it is a SQL Server database, you need to enter the server name and the database name (optional, can be left empty if your manager had left it empty when configuring it). The Username and the Password are optional, and if you use 'Integrity Security', it uses Windows authentication (NTLM) to login to the SQL server."
490:            If (Not blnDBConfigureFromClientLook) Then
500:                If (.DBChoice = enReportTo.ReportToMSSQL) Then
510:                    IsValidDBInfo(False)
520:                ElseIf (.DBChoice = enReportTo.ReportToAzure) Then
530:                    IsValidDBInfoAzure(False)
540:                Else
550:                    If (Trim(txtMDBPath.Text) <> "") Then
560:                        If (Not My.Computer.FileSystem.FileExists(fncClearEndSlash(txtMDBPath.Text) & "\PelviVanSettings.mdb")) Then
570:                            labelDBStatus.Text = "There is a problem with the database connectivity! Either it is not online or is unavailable. Please contact your administrator to rectify the issue from the Manager tool."
580:                            labelDBStatus.Visible = True
590:                        End If
600:                    End If
610:                End If
620:            End If
630:        Else ' If admin mode
640:            objLocalTeamSettings = New cTeamSettings
            ' Because objLocalTeamSettings is replaced here on every admin-mode load, any edits
            ' left in the previous copy are discarded.
            objLocalTeamSettings.ReadSettingsFromRegistry() ' start from the cached settings, which the read below writes back
650:            objLocalTeamSettings.ReadSettingsFromDB(True)
660:            lblInfo.Text = "PelviVan requires a database to store KB settings, drop down lists, templates and other data. The same database is used by other PelviVan Client add-ins. So make sure that database is accessible to all members"
670:            lblNote.Text = "For instance, if you choose an Access database, make sure you specify a shared network folder (UNC path) where the MDB file is to be placed. It is also important that all members have write permission over this shared folder."
680:            lblNote2.Text = "If you are using a SQL server database, make sure all members have access to it on the network."
690:        End If
700:        blnDBConfigureFromClientLook = False
710:    End With
        ' blnDBConfigureFromClientLook has just been reset, so setting it skips the client-mode
        ' connectivity check for one load only. Both enable helpers end with True, which
        ' re-enables the shared combo whichever helper runs last.
        showBusyProgress(False)
720:    subEnable(True)
730:    subEnableAzure(True)
740:    Exit Sub
' After an error, showBusyProgress(False) and the re-enable calls are skipped, so the progress bar
' stays as it was.
L0:
750:    subGlobalErrorHandler(Err, Erl, "ucDatabaseSettings.subGetSettings", "")
    End Sub

    ''' <summary>
    ''' Copies the fields into objLocalTeamSettings and makes it the current settings. Returns False
    ''' when the Access path or server check fails, or when CreateNewModifiedDB fails in admin mode,
    ''' with the reason in lblStatus or labelDBStatus. In those cases objTeamSettings is left as
    ''' before or put back. For Access, client mode needs PelviVanSettings.mdb already in the folder,
    ''' while admin mode needs only the folder. A blank SQL Server or Azure Database box is saved as
    ''' PelviVanSettingsDB, matching BuildSQLConnection. DBConnectionString holds the full connection
    ''' string for SQL Server and Azure, and the folder for Access. In admin mode the new settings
    ''' are made current and written to the registry before CreateNewModifiedDB runs; on failure
    ''' both the object and the registry are restored and the panel is reloaded.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     showBusyProgress(True)

30:     With objLocalTeamSettings
40:         .DBChoice = cboDatabaseTypes.SelectedIndex
50:         If (.DBChoice = 0) Then
60:             .DBConnectionString = txtMDBPath.Text
70:             strFullAccessFilePath = fncClearEndSlash(.DBConnectionString) & "\PelviVanSettings.mdb"
80:             If (Not IsAdminMode) Then
90:                 If (Not My.Computer.FileSystem.FileExists(strFullAccessFilePath)) Then
100:                    labelDBStatus.Text = "The PelviVanSettings.mdb file does not exist in the selected network folder path!" & vbNewLine & "Select a valid path and try again!"
110:                    labelDBStatus.Visible = True
120:                    showBusyProgress(False)
130:                    Return False
150:                End If
160:            Else
170:                If (txtMDBPath.Text = "") Then
180:                    labelDBStatus.Text = "Please select a network folder path where the database will be created or located!"
190:                    labelDBStatus.Visible = True
200:                    showBusyProgress(False)
210:                    Return False
230:                End If
240:                If (Not My.Computer.FileSystem.DirectoryExists(txtMDBPath.Text)) Then
250:                    labelDBStatus.Text = "Please specify a valid a network folder path where the database will be created or located!"
260:                    labelDBStatus.Visible = True
270:                    showBusyProgress(False)
280:                    Return False
300:                End If
320:            End If
330:        ElseIf .DBChoice = enReportTo.ReportToMSSQL Then
                ' Disabling the fields stops them from being edited during the check.
                ' IsValidDBInfo's own Finally re-enables them, so the subEnable(True) on failure
                ' below repeats that.
                subEnable(False)
340:            strFullAccessFilePath = ""
350:            If (Not IsValidDBInfo(False)) Then
360:                If lblStatus.Text = "" Then
370:                    lblStatus.ForeColor = Color.Red
                        ' IsValidDBInfo does nothing when the server box is blank, so lblStatus
                        ' keeps its earlier text. This fallback message appears only when that
                        ' text is empty. A failed connection writes its own message, which is left
                        ' in place.
                        lblStatus.Text = "Server name is mandatory!"
380:                End If
390:                showBusyProgress(False)
400:                subEnable(True)
410:                Return False
430:            End If
440:            .DBConnectionString = BuildSQLConnection(False)
450:            .Server = txtServer.Text
460:            .Database = txtDatabase.Text
470:            If (.Database = "") Then .Database = "PelviVanSettingsDB"
480:            .UserName = txtUserName.Text
490:            .Password = txtPassword.Text
500:            .IntegratedSecurity = (chkIntegratedSecurity.Checked = True)
510:        ElseIf .DBChoice = enReportTo.ReportToAzure Then
520:            subEnableAzure(False)
530:            strFullAccessFilePath = ""
540:            If (Not IsValidDBInfoAzure(False)) Then
550:                If lblStatus.Text = "" Then
560:                    lblStatus.ForeColor = Color.Red
                        ' Same fallback as the SQL Server branch: a blank Azure server makes
                        ' IsValidDBInfoAzure return False without writing lblStatus. Azure has no
                        ' integrated-security option, so IntegratedSecurity keeps whatever value
                        ' the working copy already held.
                        lblStatus.Text = "Azure Server name is mandatory!"
570:                End If
580:                showBusyProgress(False)
590:                subEnableAzure(True)
600:                Return False
620:            End If
630:            .DBConnectionString = BuildSQLConnection(False)
640:            .Server = txtServerAzure.Text
650:            .Database = txtDatabaseAzure.Text
660:            If (.Database = "") Then .Database = "PelviVanSettingsDB"
670:            .UserName = txtUserNameAzure.Text
680:            .Password = txtPasswordAzure.Text
690:        Else
700:            .DBConnectionString = ""
710:            .Database = ""
720:            .IntegratedSecurity = 0
730:            .UserName = ""
740:            .Password = ""
750:        End If
760:    End With

770:    showBusyProgress(True)

780:    If (IsAdminMode) Then
790:        If (blnDBConfigureFromSettings) Then
800:            blnDBConfigureFromSettings = False
820:            If (objTeamSettings.DBChoice <> objLocalTeamSettings.DBChoice) Then
830:                If (objTeamSettings.DBConnectionString <> "") Then
840:                    blnExportOldDataToNewDB = True
850:                End If
860:            End If
900:            Dim objOldTeamSettings As cTeamSettings = objTeamSettings
910:            objTeamSettings = objLocalTeamSettings
920:            objTeamSettings.SaveSettingsToRegistry()
940:            If (Not CreateNewModifiedDB(False)) Then
950:                lblStatus.Text = "Your original database settings is retained!"
960:                lblStatus.Visible = True
970:                If objLocalTeamSettings.DBChoice = enReportTo.ReportToMSSQL Then
980:                    labelDBStatus.Text = "You don't have adequate permission to create a new SQL database with your current credential!" & vbNewLine & "You need 'dbcreator' rights on the SQL server"
990:                    labelDBStatus.Visible = True
1000:               ElseIf objLocalTeamSettings.DBChoice = enReportTo.ReportToAzure Then
1010:                   labelDBStatus.Text = "You don't have adequate permission to create a new SQL database with your current credential!" & vbNewLine & "You need 'dbcreator' rights on the Azure server"
1020:                   labelDBStatus.Visible = True
1030:               ElseIf objLocalTeamSettings.DBChoice = 0 Then
1040:                   labelDBStatus.Text = "You don't have adequate permission to create a new MDB database file in the specified folder!" & vbNewLine & "You need 'Full Control' rights on the folder"
1050:                   labelDBStatus.Visible = True
1060:               End If
1070:               objTeamSettings = objOldTeamSettings
1080:               objTeamSettings.SaveSettingsToRegistry()
1090:               SaveGlobalSettings = False
1100:               blnDBConfigureFromSettings = True
1110:               subGetSettings(False)
1120:               showBusyProgress(False)
1130:               subEnableAzure(True)
1140:               subEnable(True)
                    ' The failure branch sets blnDBConfigureFromSettings back to True, so a
                    ' retried save again goes through the compare-and-create path. The export flag
                    ' is cleared so the rejected switch cannot trigger an export later.
                    blnExportOldDataToNewDB = False
1150:               Exit Function
1160:           End If
1170:           lblStatus.Text = ""
1180:           labelDBStatus.Text = ""
1190:           If blnExportOldDataToNewDB Then
                    ' This point is reached only when the database type changed and the old
                    ' connection string was not empty. Example: old DBChoice 0 with a folder path,
                    ' new DBChoice 1 sets blnExportOldDataToNewDB and comes here. A save that
                    ' keeps the same type, or starts from an empty connection string, skips the
                    ' export prompt.
                    If adcConnection IsNot Nothing Then
                        ' The shared adcConnection reference is dropped here, after
                        ' objTeamSettings has switched to the new database.
                        adcConnection = Nothing
                    End If
                    ' objTeamSettings and objLocalTeamSettings are the same object at this point,
                    ' so this reloads the values just written to the registry. The list check
                    ' below then looks at that same object. Yes reads the new database with True.
                    ' No saves either the initial settings, when GeneralSettings is empty, or only
                    ' the general section. Either way, ReadSettingsFromDB(False) runs afterwards.
                    objTeamSettings.ReadSettingsFromRegistry()
1200:               If (DataInHelpdeskSettingsDB(objLocalTeamSettings)) Then
1210:                   Dim msg As MsgBoxResult
1220:                   msg = MsgBox("Do you want to export the projects settings data to the new Database option?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team Knowledgebase Add-in")
1230:                   If (msg = MsgBoxResult.Yes) Then
1240:                       objTeamSettings = objLocalTeamSettings
1250:                       objTeamSettings.ReadSettingsFromDB(True)
                        Else
1650:                       If objTeamSettings.GeneralSettings.dicList.Count = 0 Then
1660:                           objTeamSettings.SaveInitialSettings(False)
                            Else
1700:                           objTeamSettings.SaveSettingsToDB(eAdminSections.GeneralSettings)
1690:                       End If
1260:                   End If
1270:               End If
1280:           End If
1290:           objTeamSettings.ReadSettingsFromDB(False)
1300:           objOldTeamSettings = Nothing
1310:       Else
1320:           objTeamSettings = objLocalTeamSettings
1330:           objTeamSettings.SaveSettingsToRegistry()
1340:       End If
1350:   Else ' client side
            ' In client mode the new settings are always adopted and saved to the registry,
            ' without a creation step. The result of the database read is not used, so the save
            ' still returns True when that read fails.
            objTeamSettings = objLocalTeamSettings
1360:       objTeamSettings.SaveSettingsToRegistry()
1370:       blnDBConfigureFromSettings = False
1390:       If (objTeamSettings.ReadSettingsFromDB(False)) Then
1410:       End If
1420:   End If
        ' Cleared on every successful path, so an export request never carries over to a later
        ' save.
        blnExportOldDataToNewDB = False
1430:   objLocalTeamSettings = Nothing
1450:   subEnable(True)
1460:   subEnableAzure(True)
1470:   showBusyProgress(False)
1480:   Return True
' SaveGlobalSettings is never assigned True before Return True, so after the handler returns, the
' function returns False. The busy bar and field states are left as they were when the error
' occurred.
L0:
1500:   subGlobalErrorHandler(Err, Erl, "DatabaseSettings.SaveGlobalSettings", "")
    End Function

    ''' <summary>
    ''' Returns True when any of five lists in the given settings has at least one entry: configured
    ''' mail lists, problem categories, problem types, custom fields or custom lists. Nothing
    ''' returns False without touching the lists.
    ''' </summary>
    Public Function DataInHelpdeskSettingsDB(objOldSettings As cTeamSettings) As Boolean
10:     On Error GoTo L0
20:     If (objOldSettings Is Nothing) Then Return False
30:     Dim DBData As Boolean = False
40:     With objOldSettings
50:         If .objConfiguredListsMail.dicList.Count > 0 Or .ProblemCategoriesList.Count > 0 Or .dicProblemTypes.dicList.Count > 0 Or _
                        .objCustomFields.dicList.Count > 0 Or .objCustomLists.dicList.Count > 0 Then
60:             DBData = True
70:         Else
80:             DBData = False
90:         End If
100:    End With
110:    Return DBData
' If reading a list throws, the handler runs and the function returns its default, False, which
' callers treat as "no data".
L0:
130:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.DataInHelpdeskSettingsDB", "")
    End Function

    ''' <summary>
    ''' Builds the connection string from the fields of the selected type, not from DBChoice. Access
    ''' and no selection give an empty string. Field values are joined exactly as typed. With
    ''' blnTest True the database name is not filled in: SQL Server gets an empty Database value and
    ''' Azure gets no Database key. Example for SQL Server "kbsrv" with Integrated Security, a blank
    ''' Database box and blnTest False:
    ''' "Server=kbsrv;Trusted_Connection=True;Database=PelviVanSettingsDB". Example for Azure server
    ''' "kbteam": "Server=tcp:kbteam.database.windows.net,1433;Password=…;User
    ''' ID=…;Trusted_Connection=False;Encrypt=True;Database=PelviVanSettingsDB".
    ''' </summary>
    Public Function BuildSQLConnection(Optional ByVal blnTest As Boolean = False) As String
10:     Dim str As String = ""
20:     Dim strDatabase As String = ""
30:     On Error GoTo L0
40:     Select Case cboDatabaseTypes.SelectedIndex
            ' Case 0 is Access, which has no connection string. Case Else covers SelectedIndex -1
            ' (nothing selected).
            Case 0
50:             str = ""
60:         Case 1
70:             str = "Server=" & txtServer.Text
80:             If (Not blnTest) Then
90:                 strDatabase = Trim(txtDatabase.Text)
100:                If (strDatabase = "") Then strDatabase = "PelviVanSettingsDB"
110:            End If
120:            If (chkIntegratedSecurity.Checked = True) Then
130:                str = str & ";Trusted_Connection=True"
140:            Else
150:                str = str & ";Password=" & txtPassword.Text & ";User ID=" & txtUserName.Text
160:            End If
170:            str = str & ";Database=" & strDatabase
180:        Case 2
190:            str = "Server=tcp:" & txtServerAzure.Text & ".database.windows.net,1433"
200:            str = str & ";Password=" & txtPasswordAzure.Text & ";User ID=" & txtUserNameAzure.Text
210:            str = str & ";Trusted_Connection=False"
220:            str = str & ";Encrypt=True"
230:            If (Not blnTest) Then
240:                strDatabase = Trim(txtDatabaseAzure.Text)
250:                If (strDatabase = "") Then strDatabase = "PelviVanSettingsDB"
260:                str = str & ";Database=" & strDatabase
270:            End If
280:        Case Else
290:            str = ""
300:    End Select
310:    Return str
' After an error the handler runs and the function returns Nothing, because the return value is
' never assigned. Callers that compare the result with "" still see it as empty.
L0:
330:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.GetSQLConnectionString", "")
    End Function

    ''' <summary>
    ''' Tests SQL Server in two stages. First it opens the server with BuildSQLConnection(True),
    ''' whose Database value is empty, and can list the user databases for picking. Then, if the
    ''' Database box is filled, it opens that database and looks for tConfiguredFolders. Returns
    ''' True when the Database box is blank after a successful server connection, when the database
    ''' opens (with or without the table), or on SqlException 4060 or 18456 in the second stage.
    ''' Otherwise it returns False, including when the server box is blank.
    ''' </summary>
    Private Function IsValidDBInfo(Optional ByVal blnShowDatabases As Boolean = False) As Boolean
10:     Dim cn As SqlConnection = Nothing
20:     Dim strConnectionString As String = ""
40:     Dim blnDBExists As Boolean = False
50:     Dim blnConnSucceeded1 As Boolean = False
60:     Dim blnConnSucceeded2 As Boolean = False

        ' This loop normally runs once. It repeats only after the first server-level error
        ' numbered -2, 847 or 1421. Example: "Server=kbsrv;Trusted_Connection=True;Database=" is
        ' retried as the same string plus ";Connection Timeout=40"; a second such error shows
        ' "TimeOut Error!".
        While True
70:         Try
80:             If Trim(txtServer.Text) <> "" Then
90:                 showBusyProgress(True)
100:                subEnable(False)

                    'Test the connection by connecting to the SQL Server itself and grabbing a list of databases
110:                cn = New SqlConnection
120:                With cn
130:                    strConnectionString = BuildSQLConnection(True)
140:                    If (blnConnSucceeded1) Then strConnectionString = strConnectionString & ";Connection Timeout=40"
150:                    .ConnectionString = strConnectionString
160:                    .Open()
170:                End With

190:                lblStatus.ForeColor = Color.Green
200:                lblStatus.Text = "Connection to SQL Server '" & txtServer.Text & "' succeeded!"

210:                If (blnShowDatabases) Then
220:                    Dim dt As New DataTable
                        ' database_id > 4 leaves out the SQL Server system databases, which hold
                        ' ids 1 to 4. The dialog is shown only when at least one row comes back,
                        ' and txtDatabase changes only when it returns OK.
                        Dim drrow As DataRow
230:                    Dim adp As New SqlDataAdapter("SELECT name FROM sys.databases d WHERE d.database_id > 4", cn)
240:                    adp.Fill(dt)

250:                    If dt.Rows.Count > 0 Then
260:                        Dim f As New frmDatabases
270:                        With f
280:                            For Each drrow In dt.Rows
290:                                .lvDatabases.Items.Add(drrow.Item(0).ToString, "db")
300:                            Next
310:                            If f.ShowDialog = DialogResult.OK Then
320:                                txtDatabase.Text = f.ChosenDatabase
330:                            End If
340:                            If f Is Nothing Then
350:                                f = Nothing
360:                            End If
370:                        End With
                        End If

380:                    dt.Clear()
390:                    dt = Nothing
400:                    adp = Nothing
410:                End If

420:                cn.Close()

                    ' Inner retry loop for the database-level connection. It uses its own flag, so
                    ' the server stage and the database stage each get one retry with the longer
                    ' timeout.
                    While True
430:                    Try
440:                        If Trim(txtDatabase.Text) <> "" Then
450:                            strConnectionString = BuildSQLConnection()
460:                            If (blnConnSucceeded2) Then strConnectionString = strConnectionString & ";Connection Timeout=40"
                                ' A new SqlConnection is created on every pass, because the retry
                                ' path may have set cn to Nothing and the first stage's connection
                                ' is already closed.
                                cn = New SqlConnection
470:                            With cn
480:                                .ConnectionString = strConnectionString
490:                                .Open()
500:                            End With

510:                            If (Not CheckIfTableExistsTest("tConfiguredFolders", cn)) Then
520:                                blnDBExists = True
530:                                labelDBStatus.ForeColor = Color.Red
540:                                labelDBStatus.Text = "It appears the chosen database '" & Trim(txtDatabase.Text) & "' does not contain any existing PelviVan tables. WARNING: New tables will be created!"
550:                            Else
560:                                blnDBExists = True
570:                                labelDBStatus.ForeColor = Color.Green
580:                                labelDBStatus.Text = "Connection to database '" & Trim(txtDatabase.Text) & "' succeeded!"
590:                            End If
600:                        Else
610:                            blnDBExists = True
620:                        End If
630:                    Catch eSQL As SqlException
640:                        labelDBStatus.ForeColor = Color.Red
650:                        Select Case eSQL.Number
                                ' In the second stage these numbers are reported as a missing
                                ' database, and blnDBExists stays False. The same numbers in the
                                ' outer Catch are reported as an unreachable server.
                                Case -1, 2, 53
660:                                labelDBStatus.Text = "Database '" & Trim(txtDatabase.Text) & "' does not exist! WARNING: A new database would be created." & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
670:                            Case -2, 847, 1421
680:                                If (Not blnConnSucceeded2) Then
690:                                    blnConnSucceeded2 = True
700:                                    If (Not cn Is Nothing) Then
710:                                        If cn.State <> ConnectionState.Open Then
                                                ' The connection is closed and dropped only when it
                                                ' did not reach the Open state. The Finally below
                                                ' runs before Continue While takes effect and closes
                                                ' any cn that is still set.
                                                cn.Close()
                                                ' Setting cn to Nothing keeps the Finally from
                                                ' closing this object again before the next pass
                                                ' creates a fresh connection.
                                                cn = Nothing
                                            End If
720:                                    End If
730:                                    Continue While
740:                                Else
750:                                    labelDBStatus.Text = "TimeOut Error: " & eSQL.Number & vbNewLine & eSQL.Message
760:                                End If
770:                            Case 4060, 18456
780:                                labelDBStatus.Text = "Database '" & Trim(txtDatabase.Text) & "' does not exist! WARNING: A new database would be created." & vbNewLine & "System Exception was : Number = " & eSQL.Number & " Message = " & eSQL.Message
790:                                blnDBExists = True
800:                            Case 18451, 18458, 18459, 18460, 18461
810:                                labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtDatabase.Text) & "'" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
820:                            Case 18357
830:                                labelDBStatus.Text = "Server is configured for Windows Authentication only" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
840:                            Case Else
850:                                labelDBStatus.Text = "Other Unknown Error: " & eSQL.Number & vbNewLine & eSQL.Message
860:                        End Select
870:                    Catch oerr As Exception
880:                        lblStatus.ForeColor = Color.Red
890:                        lblStatus.Text = "Error Occured!"
900:                        labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbNewLine & oerr.Message
910:                    Finally
960:                        subEnable(True)
920:                        showBusyProgress(False)
930:                        If cn IsNot Nothing Then cn.Close()
940:                    End Try
                        ' Every pass through the inner Try that doesn't retry ends here, whether
                        ' it succeeded or showed an error.
                        Exit While
                    End While
980:            End If
990:        Catch eSQL As SqlException
1000:           lblStatus.ForeColor = Color.Red
1010:           Select Case eSQL.Number
                    ' Errors from the first Open or from filling the database list reach this
                    ' Catch. The inner stage catches its own errors, so they never come here.
                    Case -1, 2, 53
1020:                   lblStatus.Text = "Connection Failed! The Server is either Offline, or does not exist."
1030:                   labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & eSQL.Number & vbNewLine & eSQL.Message
1040:               Case -2, 847, 1421
1050:                   If (Not blnConnSucceeded1) Then
1060:                       blnConnSucceeded1 = True
1070:                       If (Not cn Is Nothing) Then
1080:                           If cn.State <> ConnectionState.Open Then
                                    ' Same close-if-not-open step as in the inner loop. Here the
                                    ' outer Finally then sets cn to Nothing without closing it.
                                    cn.Close()
                                    ' cn is recreated at the top of the outer loop on the retry
                                    ' pass.
                                    cn = Nothing
                                End If
1090:                       End If
1100:                       Continue While
1110:                   Else
1120:                       lblStatus.Text = "TimeOut Error!"
1130:                       labelDBStatus.Text = eSQL.Number & vbNewLine & eSQL.Message
1140:                   End If
1150:               Case 17142
1160:                   lblStatus.Text = "No Connection to SQL server allowed because it's paused!"
1170:                   labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & eSQL.Number & vbNewLine & eSQL.Message
1180:               Case 18451, 18458, 18459, 18460, 18461
1190:                   lblStatus.Text = "Inadequate Permission!"
1200:                   labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtServer.Text) & "'" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
1210:               Case 18357
1220:                   lblStatus.Text = "Inadequate Permission!"
1230:                   labelDBStatus.Text = "Server is configured for Windows Authentication only" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
1240:               Case Else
1250:                   lblStatus.Text = "Other Unknown Error!"
1260:                   labelDBStatus.Text = eSQL.Number & vbNewLine & eSQL.Message
1270:           End Select
            Catch oerr As Exception
1280:           lblStatus.ForeColor = Color.Red
1290:           lblStatus.Text = "Generic Error Occured!"
1300:           labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbNewLine & oerr.Message
1310:       Finally
                ' The Finally always re-enables the fields and hides the busy bar. It then returns
                ' focus to this control and its parent form, so it expects the control to be
                ' hosted in a form.
                subEnable(True)
1320:           showBusyProgress(False)
1330:           cn = Nothing
1340:           Me.Focus()
1350:           Me.ParentForm.Focus()
1360:       End Try
            ' This ends the outer loop after any pass that did not request a timeout retry.
            Exit While
        End While

1370:   Return blnDBExists
    End Function

    ''' <summary>
    ''' Azure counterpart of IsValidDBInfo, using the Azure fields and subEnableAzure. In test mode
    ''' BuildSQLConnection leaves out the Database key, so the first stage connects to the server's
    ''' default database. The outer Catch has no separate case for 17142. It sets lblStatus red only
    ''' for -1, 2 and 53, and for the remaining cases except a second timeout it writes only
    ''' labelDBStatus. The return rules match IsValidDBInfo.
    ''' </summary>
    Private Function IsValidDBInfoAzure(Optional ByVal blnShowDatabases As Boolean = False) As Boolean
10:     Dim cn As SqlConnection = Nothing
20:     Dim strConnectionString As String = ""
30:     Dim blnDBExists As Boolean = False
40:     Dim blnConnSucceeded1 As Boolean = False
50:     Dim blnConnSucceeded2 As Boolean = False

        ' Runs once, or twice after a first server-level timeout number (-2, 847 or 1421). The
        ' second pass adds ";Connection Timeout=40".
        While True
60:         Try
70:             If Trim(txtServerAzure.Text) <> "" Then
80:                 showBusyProgress(True)
90:                 subEnableAzure(False)

                    'Test the connection by connecting to the SQL Server itself and grabbing a list of databases
100:                cn = New SqlConnection
110:                strConnectionString = BuildSQLConnection(True)
120:                If (blnConnSucceeded1) Then strConnectionString = strConnectionString & ";Connection Timeout=40"
130:                With cn
140:                    .ConnectionString = strConnectionString
150:                    .Open()
160:                End With

170:                lblStatus.ForeColor = Color.Green
180:                lblStatus.Text = "Connection to Azure Database '" & txtServerAzure.Text & "' succeeded!"

190:                If (blnShowDatabases) Then
200:                    Dim dt As New DataTable
                        ' The query is the same as in the SQL Server version, with ids 1 to 4
                        ' excluded. The chosen name goes into txtDatabaseAzure only on OK.
                        Dim drrow As DataRow
210:                    Dim adp As New SqlDataAdapter("SELECT name FROM sys.databases d WHERE d.database_id > 4", cn)
220:                    adp.Fill(dt)

230:                    If dt.Rows.Count > 0 Then
240:                        Dim f As New frmDatabases
250:                        With f
260:                            For Each drrow In dt.Rows
270:                                .lvDatabases.Items.Add(drrow.Item(0).ToString, "db")
280:                            Next
290:                            If f.ShowDialog = DialogResult.OK Then
300:                                txtDatabaseAzure.Text = f.ChosenDatabase
310:                            End If
320:                            If f Is Nothing Then
330:                                f = Nothing
340:                            End If
350:                        End With
                        End If

360:                    dt.Clear()
370:                    dt = Nothing
380:                    adp = Nothing
390:                End If

400:                cn.Close()

                    ' Database-stage retry loop with its own one-retry flag, separate from the
                    ' server stage.
                    While True
410:                    Try
420:                        If Trim(txtDatabaseAzure.Text) <> "" Then
430:                            strConnectionString = BuildSQLConnection()
440:                            If (blnConnSucceeded2) Then strConnectionString = strConnectionString & ";Connection Timeout=40"
450:                            cn = New SqlConnection
460:                            With cn
470:                                .ConnectionString = strConnectionString
480:                                .Open()
490:                            End With

500:                            If (Not CheckIfTableExistsTest("tConfiguredFolders", cn)) Then
510:                                blnDBExists = True
520:                                labelDBStatus.ForeColor = Color.Red
530:                                labelDBStatus.Text = "It appears the chosen database '" & Trim(txtDatabaseAzure.Text) & "' does not contain any existing PelviVan tables. WARNING: New tables will be created!"
540:                            Else
550:                                blnDBExists = True
560:                                labelDBStatus.ForeColor = Color.Green
570:                                labelDBStatus.Text = "Connection to database '" & Trim(txtDatabaseAzure.Text) & "' succeeded!"
580:                            End If
590:                        Else
600:                            blnDBExists = True
610:                        End If
620:                    Catch eSQL As SqlException
630:                        labelDBStatus.ForeColor = Color.Red
640:                        Select Case eSQL.Number
                                ' Reported as a missing database; blnDBExists stays False for
                                ' these numbers.
                                Case -1, 2, 53
650:                                labelDBStatus.Text = "Database '" & Trim(txtDatabaseAzure.Text) & "' does not exist! WARNING: A new database would be created." & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
660:                            Case -2, 847, 1421
670:                                If (Not blnConnSucceeded2) Then
680:                                    blnConnSucceeded2 = True
690:                                    If (Not cn Is Nothing) Then
700:                                        If cn.State <> ConnectionState.Open Then
                                                ' The close-and-drop step happens only for a
                                                ' connection that is not open. The inner Finally
                                                ' closes any cn that is left.
                                                cn.Close()
                                                ' The next pass creates a new SqlConnection, so
                                                ' dropping the reference here is safe for the loop.
                                                cn = Nothing
                                            End If
710:                                    End If
720:                                    Continue While
730:                                Else
740:                                    labelDBStatus.Text = "TimeOut Error: " & eSQL.Number & vbNewLine & eSQL.Message
750:                                End If
760:                            Case 4060, 18456
770:                                labelDBStatus.Text = "Database '" & Trim(txtDatabaseAzure.Text) & "' does not exist! WARNING: A new database would be created." & vbNewLine & "System Exception was : Number = " & eSQL.Number & " Message = " & eSQL.Message
780:                                blnDBExists = True
790:                            Case 18451, 18458, 18459, 18460, 18461
800:                                labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtDatabaseAzure.Text) & "'" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
810:                            Case 18357
820:                                labelDBStatus.Text = "Azure Server is configured for Windows Authentication only" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
830:                            Case Else
840:                                labelDBStatus.Text = "Other Unknown Error: " & eSQL.Number & vbNewLine & eSQL.Message
850:                        End Select
860:                    Catch oerr As Exception
870:                        lblStatus.ForeColor = Color.Red
880:                        lblStatus.Text = "Error Occured!"
890:                        labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbNewLine & oerr.Message
900:                    Finally
910:                        subEnableAzure(True)
920:                        showBusyProgress(False)
930:                        If cn IsNot Nothing Then cn.Close()
940:                    End Try
                        ' This ends the database stage after every pass that did not ask for a
                        ' retry.
                        Exit While
                    End While
950:            End If
960:        Catch eSQL As SqlException
970:            Select Case eSQL.Number
                    ' These numbers come from the server-level Open or the database listing, not
                    ' from the database stage.
                    Case -1, 2, 53
980:                    lblStatus.ForeColor = Color.Red
                        ' lblStatus is set red only in this case. In the other cases it keeps its
                        ' previous colour, which may be the green set before listing databases, or
                        ' it is left untouched.
                        lblStatus.Text = "Connection Failed! The Azure Server is either Offline, or does not exist."
990:                    labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & eSQL.Number & vbNewLine & eSQL.Message
1000:               Case -2, 847, 1421
1010:                   If (Not blnConnSucceeded1) Then
1020:                       blnConnSucceeded1 = True
1030:                       If (Not cn Is Nothing) Then
1040:                           If cn.State <> ConnectionState.Open Then
                                    ' The close-and-drop rule matches the SQL Server retry.
                                    cn.Close()
                                    ' The outer Finally also sets cn to Nothing, and the loop then
                                    ' restarts with the longer timeout.
                                    cn = Nothing
                                End If
1050:                       End If
1060:                       Continue While
1070:                   Else
1080:                       lblStatus.Text = "TimeOut Error!"
1090:                       labelDBStatus.Text = eSQL.Number & vbNewLine & eSQL.Message
1100:                   End If
1110:               Case 18451, 18458, 18459, 18460, 18461
1120:                   labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtServerAzure.Text) & "'" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
1130:               Case 18357
1140:                   labelDBStatus.Text = "Azure Server is configured for Windows Authentication only" & vbNewLine & "Error Number: " & eSQL.Number & " Message = " & eSQL.Message
1150:               Case Else
1160:                   labelDBStatus.Text = "Other Unknown Error: " & eSQL.Number & vbNewLine & eSQL.Message
1170:           End Select
1180:       Catch oerr As Exception
1190:           lblStatus.ForeColor = Color.Red
1200:           lblStatus.Text = "Generic Error Occured!"
1210:           labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbNewLine & oerr.Message
1220:       Finally
1230:           subEnableAzure(True)
1240:           showBusyProgress(False)
1250:           cn = Nothing
1260:           Me.Focus()
1270:           Me.ParentForm.Focus()
1280:       End Try
            ' The method returns after one pass unless a first timeout asked for a retry.
            Exit While
        End While

1290:   Return blnDBExists
    End Function

    ''' <summary>
    ''' Shows or hides the progress bar. DoEvents lets the form repaint before the long, blocking
    ''' connection or file calls that usually follow.
    ''' </summary>
    Private Sub showBusyProgress(blnshow As Boolean)
        ' Any error, such as pb not yet being created, is ignored so a busy-bar toggle can never
        ' interrupt a save or a test.
        On Error Resume Next
        ' pb is shown or hidden directly from the argument.
        pb.Visible = blnshow
        ' DoEvents also processes pending clicks, so user input can run while a caller is
        ' mid-operation. The callers disable the fields around their long steps.
        Application.DoEvents()
        ' Clearing Err keeps the ignored error from being seen by a caller that checks Err after
        ' this call.
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The panel is filled each time the control loads.
    ''' </summary>
    Private Sub ucDatabaseSettings_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' The default False is passed, which has no effect on the load.
        subGetSettings()
    End Sub

    ''' <summary>
    ''' Cancelling the dialog, or a selection with an empty path, leaves txtMDBPath unchanged.
    ''' </summary>
    Private Sub cmdBrowseMDBpath_Click(sender As Object, e As System.EventArgs) Handles cmdBrowseMDBpath.Click
10:     On Error GoTo L0
20:     Dim strFldrPath As String = ""
30:     Dim FldrDlgResult As DialogResult

        ' In client mode SaveGlobalSettings requires PelviVanSettings.mdb to be in the chosen folder
        ' already; admin mode checks only that the folder exists.
        FBD.Description = "Choose a network shared folder where the PelviVan database (PelviVanSettings.mdb) file will be created and stored:"
40:     FldrDlgResult = FBD.ShowDialog(Me)
50:     If (FldrDlgResult = Windows.Forms.DialogResult.OK) Then
60:         strFldrPath = FBD.SelectedPath
70:         If (strFldrPath <> "") Then
80:             txtMDBPath.Text = strFldrPath
90:         End If
100:    End If
110:    Exit Sub
' Dialog errors are reported through the shared handler, and the path box keeps its previous
' value.
L0:
120:    subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.cmdBrowseMDBpath_Click", "")
    End Sub

    ''' <summary>
    ''' Shows the panel for the chosen type. Index -1 (no selection) leaves the panels unchanged.
    ''' Choosing SQL Server always ticks Integrated Security, which triggers
    ''' chkIntegratedSecurity_CheckedChanged to grey out the user name and password boxes.
    ''' subGetSettings sets the stored value only after it sets SelectedIndex, so the stored value
    ''' wins when loading.
    ''' </summary>
    Private Sub cboDatabaseTypes_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboDatabaseTypes.SelectedIndexChanged
10:     On Error GoTo L0
20:     If (cboDatabaseTypes.SelectedIndex <> -1) Then
30:         Select Case cboDatabaseTypes.SelectedIndex
                ' Access shows only the folder path controls. The SQL Server and Azure panels are
                ' hidden so the three panels placed on top of each other don't overlap.
                Case 0
40:                 picDBConnection.Visible = False
50:                 picDBConnectionAzure.Visible = False
60:                 picMDBConnection.Visible = True
70:                 lblSaveIn.Visible = True
80:                 txtMDBPath.Visible = True
90:                 cmdBrowseMDBpath.Visible = True
100:            Case 1
110:                lblDatabase.Text = "Database"
120:                chkIntegratedSecurity.Visible = True
130:                chkIntegratedSecurity.Checked = True
140:                picDBConnection.Visible = True
150:                lblSaveIn.Visible = False
160:                txtMDBPath.Visible = False
170:                cmdBrowseMDBpath.Visible = False
180:                picMDBConnection.Visible = False
190:                picDBConnectionAzure.Visible = False
200:            Case 2
210:                lblDatabase.Text = "Database"
220:                picDBConnection.Visible = False
230:                picDBConnectionAzure.Visible = True
240:                lblSaveIn.Visible = False
250:                txtMDBPath.Visible = False
260:                cmdBrowseMDBpath.Visible = False
270:                picMDBConnection.Visible = False
280:        End Select
290:    End If
300:    Exit Sub
' On an error the panels stay in whatever mix of visibility they had reached.
L0:
310:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.cboDatabaseTypes_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Tests the SQL Server connection without listing databases. The True/False result is not
    ''' used; the outcome appears only in the status labels.
    ''' </summary>
    Private Sub cmdTest_Click(sender As Object, e As System.EventArgs) Handles cmdTest.Click
        ' False is passed by default, so no database list opens here.
        IsValidDBInfo()
    End Sub

    ''' <summary>
    ''' Integrated Security and SQL login are mutually exclusive. When the box is ticked, the user
    ''' name and password boxes are disabled and greyed out, though their text is kept.
    ''' BuildSQLConnection ignores those values while the box is ticked.
    ''' </summary>
    Private Sub chkIntegratedSecurity_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
10:     On Error GoTo L0
20:     If (chkIntegratedSecurity.Checked = False) Then
30:         txtUserName.Enabled = True
40:         txtPassword.Enabled = True
50:         txtUserName.BackColor = Color.White
60:         txtPassword.BackColor = Color.White
70:     Else
80:         txtUserName.Enabled = False
90:         txtPassword.Enabled = False
100:        txtUserName.BackColor = Color.Gray
110:        txtPassword.BackColor = Color.Gray
120:    End If
130:    Exit Sub
' Errors are reported under the combo handler's procedure name, not this one's.
L0:
140:    subGlobalErrorHandler(Err, Erl, "DatabaseSettings.cboDatabaseTypes_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' Azure test button; its result is shown only in the status labels.
    ''' </summary>
    Private Sub cmdTestAzure_Click(sender As System.Object, e As System.EventArgs) Handles cmdTestAzure.Click
        ' Runs the same two-stage Azure test as the database picker, but without listing
        ' databases.
        IsValidDBInfoAzure()
    End Sub

    ''' <summary>
    ''' Connects to the Azure server and offers its user databases for picking. The database stage
    ''' then tests the chosen name straight away.
    ''' </summary>
    Private Sub cbChooseDBFromAzureServer_Click(sender As Object, e As EventArgs) Handles cbChooseDBFromAzureServer.Click
10:     On Error GoTo L0
20:     IsValidDBInfoAzure(True)
30:     Exit Sub
' Errors that escape IsValidDBInfoAzure's own Try blocks are handled here.
L0:
40:     subGlobalErrorHandler(Err, Erl(), "DBSettings.cbChooseDBFromAzureServer_Click", "")
    End Sub

    ''' <summary>
    ''' Same as the Azure picker, for SQL Server, using the SQL Server fields.
    ''' </summary>
    Private Sub cbChooseDBFromSQLServer_Click(sender As Object, e As EventArgs) Handles cbChooseDBFromSQLServer.Click
10:     On Error GoTo L0
20:     IsValidDBInfo(True)
30:     Exit Sub
' This handler catches only errors that IsValidDBInfo does not catch itself.
L0:
40:     subGlobalErrorHandler(Err, Erl(), "DBSettings.cbChooseDBFromSQLServer_Click", "")
    End Sub
End Class
