''' <summary>
''' Settings panel for choosing the shared data store: an Access folder, a SQL Server database or an
''' Azure SQL database. Edits stay in objLocalDBSettings until SaveGlobalSettings replaces
''' objMySettings.
''' </summary>
Public Class ucDatabaseSettings
    ''' <summary>
    ''' The pending choice built from the panel. subGetSettings creates it and a successful save
    ''' releases it, so each save needs a fresh subGetSettings.
    ''' </summary>
    Dim objLocalDBSettings As cMySettings
    ''' <summary>
    ''' Global settings read from the store in use when the panel loaded. After a store change these
    ''' are the data that can be exported.
    ''' </summary>
    Dim objLocalCommonSettings As cDBSettings
    ''' <summary>
    ''' Turns the Azure inputs on or off together with the type combo, so the type cannot change
    ''' while a test runs.
    ''' </summary>
    Private Sub subEnableAzure(ByVal blnEnabled As Boolean)
10:     On Error GoTo L0
20:     cboDatabaseTypes.Enabled = blnEnabled
30:     txtServerAzure.Enabled = blnEnabled
40:     txtDatabaseAzure.Enabled = blnEnabled
50:     txtUserNameAzure.Enabled = blnEnabled
60:     txtPasswordAzure.Enabled = blnEnabled
130:    Return
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.subEnableAzure", "")
    End Sub
    ''' <summary>
    ''' Turns the SQL Server inputs, the integrated security box and the type combo on or off
    ''' together.
    ''' </summary>
    Private Sub subEnable(ByVal blnEnabled As Boolean)
10:     On Error GoTo L0
20:     cboDatabaseTypes.Enabled = blnEnabled
30:     txtServer.Enabled = blnEnabled
40:     txtDatabase.Enabled = blnEnabled
50:     txtUserName.Enabled = blnEnabled
60:     txtPassword.Enabled = blnEnabled
70:     chkIntegratedSecurity.Enabled = blnEnabled
130:    Return
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.subEnable", "")
    End Sub
    ''' <summary>
    ''' Fills the panel from objMySettings and loads the current global settings, which later serve
    ''' as the data that can be exported. The combo items must stay in the order of the enReportTo
    ''' values, because SelectedIndex and DBChoice are copied into each other both here and in
    ''' SaveGlobalSettings. Setting SelectedIndex raises SelectedIndexChanged, which checks
    ''' integrated security for SQL Server. The stored checkbox value is assigned after that, so the
    ''' stored value wins. The three panels are moved onto the SQL panel's position, so only the
    ''' visible one shows. This must run before each SaveGlobalSettings, because a successful save
    ''' clears objLocalDBSettings.
    ''' </summary>
    Public Sub subGetSettings(Optional ByVal blnLoadTempSettingsFromDB As Boolean = False)
10:     On Error GoTo L0
20:     Call showBusyProgress(True)
30:     Call subEnable(False)
40:     Call subEnableAzure(False)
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
150:    If objMySettings Is Nothing Then
            ' Without loaded settings the panel keeps its empty defaults and objLocalDBSettings
            ' stays unset.
            Exit Sub
        End If
160:    objLocalDBSettings = New cMySettings

170:    With objMySettings
180:        cboDatabaseTypes.SelectedIndex = .DBChoice
190:        If .DBChoice = enReportTo.ReportToAccess Then
200:            picDBConnection.Visible = False
210:            picDBConnectionAzure.Visible = False
220:            picMDBConnection.Visible = True
230:            txtMDBPath.Text = .DBConnectionString
240:        ElseIf .DBChoice = enReportTo.ReportToMSSQL Then
250:            txtServer.Text = .Server
260:            txtDatabase.Text = .Database
270:            txtUserName.Text = .UserName
280:            txtPassword.Text = .Password
290:            chkIntegratedSecurity.Checked = .IntegratedSecurity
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
640:        objLocalCommonSettings = New cDBSettings
650:        objLocalCommonSettings.LoadGlobalSettings(True)

660:        lblInfo.Text = "Team TimeSheet requires a database to store project settings, drop down lists, templates and other data. The same database is used to store published timesheets from Outlook appointment or task items."
670:        lblNote.Text = "For instance, if you choose an Access database, make sure you have write permission over the folder containing this Access database."
680:        lblNote2.Text = "If you are using a SQL server database, make sure you have access to it on the network."

700:        blnDBConfigureFromClientLook = False
710:    End With
        ' Hides the bar and re-enables the inputs once the fields are filled.
        Call showBusyProgress(False)
720:    Call subEnable(True)
730:    Call subEnableAzure(True)
740:    Exit Sub
L0:
750:    Call subGlobalErrorHandler(Err, Erl(), "ucDatabaseSettings.subGetSettings", "")
    End Sub
    ''' <summary>
    ''' Copies the panel into objLocalDBSettings and validates it. When validation fails it returns
    ''' False and leaves objMySettings untouched. When blnDBConfigureFromSettings is set,
    ''' objMySettings is replaced and saved before CreateNewModifiedDB runs. The old reference is
    ''' kept in objLocalMySettings so it can be put back, and data may be exported when the store
    ''' type changed. Without that flag the new settings are only swapped in and saved, with no
    ''' database creation and no export. An error jumps to the handler and the function returns
    ''' False.
    ''' </summary>
    Public Function SaveGlobalSettings() As Boolean
10:     On Error GoTo L0
20:     Call showBusyProgress(True)
30:     With objLocalDBSettings
40:         .DBChoice = cboDatabaseTypes.SelectedIndex
50:         If .DBChoice = enReportTo.ReportToAccess Then
60:             .DBConnectionString = txtMDBPath.Text
70:             strFullAccessFilePath = fncClearEndSlash(.DBConnectionString) & "\TeamTimeSheet.mdb"

170:            If txtMDBPath.Text = "" Then
180:                labelDBStatus.Text = "Please select a folder path where the database will be created or located!"
190:                labelDBStatus.Visible = True
200:                Call showBusyProgress(False)
210:                Return False
                End If

240:            If My.Computer.FileSystem.DirectoryExists(txtMDBPath.Text) = False Then
250:                labelDBStatus.Text = "Please specify a valid a folder path where the database will be created or located!"
260:                labelDBStatus.Visible = True
270:                Call showBusyProgress(False)
280:                Return False
                End If
330:        ElseIf .DBChoice = enReportTo.ReportToMSSQL Then
                ' The inputs stay disabled during the test, and every return path re-enables them.
                Call subEnable(False)
340:            strFullAccessFilePath = ""
350:            If IsValidDBInfo() = False Then
360:                If lblStatus.Text = "" Then
370:                    lblStatus.ForeColor = Color.Red
                        ' A message the test already wrote to lblStatus is kept. This text is used
                        ' only when lblStatus is still empty, as with a blank server name, where
                        ' the test does nothing.
                        lblStatus.Text = "Server name is mandatory!"
380:                End If
390:                Call showBusyProgress(False)
400:                Call subEnable(True)
410:                Return False
                End If

440:            .DBConnectionString = BuildSQLConnection()
450:            .Server = txtServer.Text
460:            .Database = txtDatabase.Text
470:            If .Database = "" Then
                    ' Matches the default that BuildSQLConnection already put into
                    ' DBConnectionString above.
                    .Database = "TeamTimeSheetDB" 'default
                End If
480:            .UserName = txtUserName.Text
490:            .Password = txtPassword.Text
500:            .IntegratedSecurity = CBool(chkIntegratedSecurity.Checked)
510:        ElseIf .DBChoice = enReportTo.ReportToAzure Then
520:            Call subEnableAzure(False)
530:            strFullAccessFilePath = ""
540:            If IsValidDBInfoAzure() = False Then
550:                If lblStatus.Text = "" Then
560:                    lblStatus.ForeColor = Color.Red
                        ' A message the test already wrote is kept. This text is used only when
                        ' lblStatus is still empty, as with a blank Azure server name.
                        lblStatus.Text = "Azure Server name is mandatory!"
570:                End If
580:                Call showBusyProgress(False)
590:                Call subEnableAzure(True)
600:                Return False
                End If

630:            .DBConnectionString = BuildSQLConnection()
640:            .Server = txtServerAzure.Text
650:            .Database = txtDatabaseAzure.Text
660:            If .Database = "" Then
                    ' Matches the default used in the Azure connection string.
                    .Database = "TeamTimeSheetDB" 'default
                End If
670:            .UserName = txtUserNameAzure.Text
680:            .Password = txtPasswordAzure.Text
690:        Else
700:            .DBConnectionString = ""
710:            .Database = ""
720:            .IntegratedSecurity = CBool(False)
730:            .UserName = ""
740:            .Password = ""
750:        End If

760:    End With

770:    Call showBusyProgress(True)

790:    If blnDBConfigureFromSettings = True Then
            'them configure call is from its own look. We need to check whether data needs to be moved to new location
800:        blnDBConfigureFromSettings = False

            'we were told to move data between databases. If wanting to change (MDB->SQL or vice versa) We need to move data
820:        If objMySettings.DBChoice <> objLocalDBSettings.DBChoice Then
830:            If objMySettings.DBConnectionString <> "" Then
                    'we have been asked to save temp file and export data to new db
840:                blnExportOldDataToNewDB = True
850:            End If
860:        End If
            'Now we can save global & mysettings save any users connection changes
900:        Dim objLocalMySettings As cMySettings = objMySettings
910:        objMySettings = objLocalDBSettings

920:        Call objMySettings.SaveSettings()

            'Save global settings  - new & changed database choice will be used
930:        objGlobalSettings = New cDBSettings
            'create a new database where it doesn't exist and give error if you 
            'don't have admin rights for SQL, or if you don't have write permission for access
940:        If CreateNewModifiedDB(False) = False Then
                'something went wrong with the attempt to change the database setup by the user
950:            lblStatus.Text = "Your original database settings is retained!"
960:            lblStatus.Visible = True
970:            If objLocalDBSettings.DBChoice = enReportTo.ReportToMSSQL Then
980:                labelDBStatus.Text = "You don't have adequate permission to create a new SQL database with your current credential!" & vbCrLf & "You need 'dbcreator' rights on the SQL server"
990:                labelDBStatus.Visible = True
1000:           ElseIf objLocalDBSettings.DBChoice = enReportTo.ReportToAzure Then
1010:               labelDBStatus.Text = "You don't have adequate permission to create a new SQL database with your current credential!" & vbCrLf & "You need 'dbcreator' rights on the Azure server"
1020:               labelDBStatus.Visible = True
1030:           ElseIf objLocalDBSettings.DBChoice = enReportTo.ReportToAccess Then
1040:               labelDBStatus.Text = "You don't have adequate permission to create a new MDB database file in the specified folder!" & vbCrLf & "You need 'Full Control' rights on the folder"
1050:               labelDBStatus.Visible = True
1060:           End If
1070:           objMySettings = objLocalMySettings
1080:           Call objMySettings.SaveSettings()

1090:           SaveGlobalSettings = False
                'reset blnDBConfigureFromSettings to true - to reset change,
1100:           blnDBConfigureFromSettings = True
1110:           Call subGetSettings()

1120:           Call showBusyProgress(False)
1130:           Call subEnableAzure(True)
1140:           Call subEnable(True)
                ' On this path the previous objMySettings is put back and saved again.
                ' blnDBConfigureFromSettings is set again so a retry takes the same path, and
                ' subGetSettings reloads the panel with a new objLocalDBSettings.
                blnExportOldDataToNewDB = False
1150:           Exit Function

            End If

            'new database created!
1170:       lblStatus.Text = ""
1180:       labelDBStatus.Text = ""
1190:       If blnExportOldDataToNewDB = True Then
                ' Reached only when the store type changed and the old DBConnectionString was not
                ' empty. The old data comes from objLocalCommonSettings, which subGetSettings
                ' loaded before the switch. It is offered only when it holds projects, tasks or
                ' members. Yes writes every section of it into the new store. No keeps the new
                ' store's own settings and writes initial settings when its general list is empty.
                If Not adcConnection Is Nothing Then
                    'close connection to old db
                    adcConnection = Nothing
                End If
                'we reload existing settings so we can move it to the new db
                'load mysettings to know where old database is.
                objMySettings.ReadSettings(True)
1200:           If DataInHelpdeskSettingsDB(objLocalCommonSettings) = True Then
                    'settings are transferred from old database to new database
1220:               Dim lResponse As MsgBoxResult = MsgBox("Do you want to export the projects settings data to the new Database option?", vbYesNo + vbQuestion, "Team TimeSheet Common Library")
1230:               If lResponse = MsgBoxResult.Yes Then
1240:                   objGlobalSettings = objLocalCommonSettings
1250:                   Call objGlobalSettings.SaveGlobalSettings(eAdminSections.All)

                    Else
1650:                   If objGlobalSettings.GeneralSettings.dicList.Count = 0 Then
1660:                       objGlobalSettings.SaveInitialSettings()
                        Else
1700:                       objGlobalSettings.SaveGlobalSettings(eAdminSections.GeneralSettings)
1690:                   End If
1260:               End If
1270:           End If
1280:       End If
            'load new improted settings (if any) from new db
1290:       objGlobalSettings.LoadGlobalSettings(False)
1300:       objLocalMySettings = Nothing

1310:   Else
1320:       objMySettings = objLocalDBSettings
1330:       Call objMySettings.SaveSettings()
1340:   End If

        ' Cleared on every successful path, so a later save does not export again.
        blnExportOldDataToNewDB = False
1430:   objLocalCommonSettings = Nothing
1440:   objLocalDBSettings = Nothing
1450:   Call subEnable(True)
1460:   Call subEnableAzure(True)
1470:   Call showBusyProgress(False)
1480:   Return True
' The handler gets the failing label from Erl, and the function returns False.
L0:
1500:   Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.SaveGlobalSettings", "")
    End Function
    ''' <summary>
    ''' True when the given settings hold at least one project, task or member; other lists are not
    ''' counted. Nothing or an error gives False.
    ''' </summary>
    Public Function DataInHelpdeskSettingsDB(ByVal objOldSettings As cDBSettings) As Boolean
10:     On Error GoTo L0
20:     If objOldSettings Is Nothing Then Exit Function

30:     Dim blnDataAvailable As Boolean = False

40:     With objOldSettings
50:         If .Projects.dicList.Count > 0 Or .Tasks.dicList.Count > 0 Or .Members.dicList.Count > 0 Then
60:             blnDataAvailable = True
70:         Else
80:             blnDataAvailable = False
90:         End If
100:    End With

110:    Return blnDataAvailable
L0:
130:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.DataInHelpdeskSettingsDB", "")
    End Function
    ''' <summary>
    ''' Builds the string from the controls of the selected combo index, not from saved settings.
    ''' With blnTest True, SQL Server gets an empty Database value and Azure gets no Database key,
    ''' so the test reaches the server without needing the database. Example: server srv01 with
    ''' integrated security and a blank database gives
    ''' "Server=srv01;Trusted_Connection=True;Database=TeamTimeSheetDB"; in test mode the string
    ''' ends in "Database=". Access and an unknown index give an empty string.
    ''' </summary>
    Public Function BuildSQLConnection(Optional ByVal blnTest As Boolean = False) As String
        'build connection. blnTest is True, you do not verify if a database connection is valid
10:     Dim sqlCon As String = ""
20:     Dim strDefaultDatabase As String = ""
30:     On Error GoTo L0

40:     Select Case cboDatabaseTypes.SelectedIndex
            ' No connection string is built here for Access; for Access the saved
            ' DBConnectionString is the folder path.
            Case 0 'Access
50:             sqlCon = ""

60:         Case 1 'SQL
70:             sqlCon = "Server=" & txtServer.Text
80:             If blnTest = False Then
90:                 strDefaultDatabase = Trim(txtDatabase.Text)
100:                If strDefaultDatabase = "" Then
                        ' This is the same default that SaveGlobalSettings stores in Database, so
                        ' the saved name and the connection string match.
                        strDefaultDatabase = "TeamTimeSheetDB"  'default database for SQL
                    End If
110:            End If
120:            If chkIntegratedSecurity.Checked = True Then
130:                sqlCon = sqlCon & ";Trusted_Connection=True"
140:            Else
150:                sqlCon = sqlCon & ";Password=" & txtPassword.Text
                    ' User ID and Password are added only when integrated security is off.
                    sqlCon = sqlCon & ";User ID=" & txtUserName.Text
160:            End If
170:            sqlCon = sqlCon & ";Database=" & strDefaultDatabase
180:        Case 2 'Azure
190:            sqlCon = "Server=tcp:" & txtServerAzure.Text & ".database.windows.net,1433"
200:            sqlCon = sqlCon & ";Password=" & txtPasswordAzure.Text
                ' Azure always uses SQL authentication, port 1433 and an encrypted connection. The
                ' server box holds only the first part of the host name: "myserver" becomes
                ' "tcp:myserver.database.windows.net,1433".
                sqlCon = sqlCon & ";User ID=" & txtUserNameAzure.Text
210:            sqlCon = sqlCon & ";Trusted_Connection=False"
220:            sqlCon = sqlCon & ";Encrypt=True"
230:            If blnTest = False Then
240:                strDefaultDatabase = Trim(txtDatabaseAzure.Text)
250:                If strDefaultDatabase = "" Then
                        strDefaultDatabase = "TeamTimeSheetDB" 'default timesheet database
                    End If
260:                sqlCon = sqlCon & ";Database=" & strDefaultDatabase
270:            End If
280:        Case Else
                'should not get here
290:            sqlCon = "" 'tell user to go to dbtypes to configure system
300:    End Select

310:    BuildSQLConnection = sqlCon
        Exit Function
' An error goes to the shared handler, and the function then returns Nothing.
L0:
330:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.GetSQLConnectionString", "")
    End Function
    ''' <summary>
    ''' Tests in two steps. First it connects to the server with the test connection string, whose
    ''' Database value is empty, so a database that does not exist yet cannot fail this step. With
    ''' blnShowDatabases it then lists the databases with database_id above 4, which leaves out the
    ''' system databases. Second, when a database name is typed, it connects to that database and
    ''' looks for tReportedAppointments. It returns True when the database step succeeded, when no
    ''' database was typed, or on errors 4060 and 18456, which are reported as a database that will
    ''' be created. It returns False when the server box is blank or any other error occurs, and
    ''' SaveGlobalSettings stops on False. Each step retries once after a timeout error.
    ''' </summary>
    Private Function IsValidDBInfo(Optional ByVal blnShowDatabases As Boolean = False) As Boolean
10:     Dim sqlCon As SqlClient.SqlConnection = Nothing
20:     Dim strConn As String = ""
30:     Dim blnIsConnected As Boolean = False
40:     Dim blnDatabaseExists As Boolean = False
50:     Dim blnTimeOutVariationTried As Boolean = False
60:     Dim blnSecondTime As Boolean = False

        ' Runs once. Only Continue Do from the outer timeout catch repeats it, and the outer
        ' Finally runs before the repeat, hiding the bar and clearing sqlCon.
        Do
70:         Try
                Try
80:                 If Trim(txtServer.Text) <> "" Then
90:                     Call showBusyProgress(True)
100:                    Call subEnable(False)
                        'test connection to server
110:                    sqlCon = New SqlClient.SqlConnection
120:                    With sqlCon
130:                        strConn = BuildSQLConnection(True)
140:                        If blnTimeOutVariationTried = True Then
                                ' The retry uses 40 seconds in place of the SqlClient default of
                                ' 15 seconds.
                                strConn = strConn & ";Connection Timeout=40"
                            End If
150:                        .ConnectionString = strConn
160:                        .Open()
170:                    End With
180:                    blnIsConnected = True
190:                    lblStatus.ForeColor = Color.Green
200:                    lblStatus.Text = "Connection to SQL Server '" & txtServer.Text & "' succeeded!"

210:                    If blnShowDatabases = True Then

220:                        Dim dt As DataTable = New DataTable
230:                        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT name FROM sys.databases d WHERE d.database_id > 4", sqlCon)
240:                        da.Fill(dt)
250:                        If dt.Rows.Count > 0 Then
                                ' this form is defined as a generic form. It lets a user choose from a list.
                                'list is databases
260:                            Dim myList As frmDatabases = New frmDatabases
280:                            For Each row As DataRow In dt.Rows()
290:                                myList.lvDatabases.Items.Add(row.Item(0).ToString, "db")
300:                            Next
310:                            If myList.ShowDialog = DialogResult.OK Then
320:                                txtDatabase.Text = myList.ChosenDatabase
330:                            End If
340:                            If myList Is Nothing Then
350:                                myList = Nothing
360:                            End If
370:                        End If
380:                        dt.Clear()
390:                        dt = Nothing
400:                        da = Nothing
410:                    End If
420:                    sqlCon.Close()
                        ' Repeats only the database step. Continue Do binds to this inner loop, so
                        ' a database timeout does not redo the server test.
                        Do ' used to retry again connection, if connection fails with a timeout error
430:                        Try
440:                            If Trim(txtDatabase.Text) <> "" Then
450:                                strConn = BuildSQLConnection()
460:                                If blnSecondTime = True Then
                                        strConn = strConn & ";Connection Timeout=40"
                                    End If
                                    sqlCon = New SqlClient.SqlConnection
470:                                With sqlCon
480:                                    .ConnectionString = strConn
490:                                    .Open()
500:                                End With
510:                                If CheckIfTableExistsTest("tReportedAppointments", sqlCon) = False Then
520:                                    blnDatabaseExists = True
530:                                    labelDBStatus.ForeColor = Color.Red
540:                                    labelDBStatus.Text = "It appears the chosen database '" & Trim(txtDatabase.Text) & "' does not contain any existing Helpdesk tables. WARNING: New tables will be created!"
550:                                Else
560:                                    blnDatabaseExists = True
570:                                    labelDBStatus.ForeColor = Color.Green
580:                                    labelDBStatus.Text = "Connection to database '" & Trim(txtDatabase.Text) & "' succeeded!"
590:                                End If
600:                            Else
610:                                blnDatabaseExists = True
620:                            End If
630:                        Catch exp As SqlClient.SqlException
640:                            labelDBStatus.ForeColor = Color.Red
650:                            Select Case exp.Number
                                    ' These leave blnDatabaseExists False, so SaveGlobalSettings
                                    ' stops.
                                    Case -1, 2, 53  ' connection doesn't exist or access is denied
660:                                    labelDBStatus.Text = "Database '" & Trim(txtDatabase.Text) & "' does not exist! WARNING: A new database would be created." & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
670:                                Case -2, 847, 1421 ' Timeout error
680:                                    If blnSecondTime = False Then
690:                                        blnSecondTime = True
700:                                        If Not (sqlCon Is Nothing) Then
710:                                            If sqlCon.State <> ConnectionState.Open Then
                                                    sqlCon.Close()
                                                    sqlCon = Nothing
                                                End If
720:                                        End If
730:                                        Continue Do
                                        End If
750:                                    labelDBStatus.Text = "TimeOut Error: " & exp.Number & vbCrLf & exp.Message
760:                                    'we were here not so long ago. Mutliple time out for the same server, 
                                        'it's either server is offline, or the server has just been paused (sql azure)
770:                                Case 4060, 18456
780:                                    labelDBStatus.Text = "Database '" & Trim(txtDatabase.Text) & "' does not exist! WARNING: A new database would be created." & vbCrLf & "System Exception was : Number = " & exp.Number & " Message = " & exp.Message
790:                                    blnDatabaseExists = True
800:                                Case 18451, 18460, 18461, 18459, 18458
810:                                    labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtDatabase.Text) & "'" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
820:                                Case 18357 ' Server is configured for Windows Authentication only
830:                                    labelDBStatus.Text = "Server is configured for Windows Authentication only" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
840:                                Case Else
850:                                    labelDBStatus.Text = "Other Unknown Error: " & exp.Number & vbCrLf & exp.Message
860:                            End Select
870:                        Catch ex As Exception
880:                            lblStatus.ForeColor = Color.Red
890:                            lblStatus.Text = "Error Occured!"
900:                            labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbCrLf & ex.Message
910:                        Finally
960:                            Call subEnable(True)
920:                            Call showBusyProgress(False)
930:                            If Not (sqlCon Is Nothing) Then sqlCon.Close()
940:                        End Try
                            ' Ends the inner loop after one pass when no retry was asked for.
                            Exit Do

                        Loop
980:                End If
990:            Catch exp As SqlClient.SqlException
1000:               lblStatus.ForeColor = Color.Red
1010:               Select Case exp.Number
                        ' Any server step error leaves blnDatabaseExists False.
                        Case -1, 2, 53
1020:                       lblStatus.Text = "Connection Failed! The Server is either Offline, or does not exist."
1030:                       labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & exp.Number & vbCrLf & exp.Message
1040:                   Case -2, 847, 1421
1050:                       If blnTimeOutVariationTried = False Then
1060:                           blnTimeOutVariationTried = True
1070:                           If Not (sqlCon Is Nothing) Then
1080:                               If sqlCon.State <> ConnectionState.Open Then
                                        sqlCon.Close()
                                        sqlCon = Nothing
                                    End If
1090:                           End If
1100:                           Continue Do
                            End If

1120:                       lblStatus.Text = "TimeOut Error!"
1130:                       labelDBStatus.Text = exp.Number & vbCrLf & exp.Message
1140:                       'logged when connection timeout and paused.
1150:                   Case 17142
1160:                       lblStatus.Text = "No Connection to SQL server allowed because it's paused!"
1170:                       labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & exp.Number & vbCrLf & exp.Message
1180:                   Case 18451, 18460, 18461, 18459, 18458
1190:                       lblStatus.Text = "Inadequate Permission!"
1200:                       labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtServer.Text) & "'" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
1210:                   Case 18357 ' Server is configured for Windows Authentication only
1220:                       lblStatus.Text = "Inadequate Permission!"
1230:                       labelDBStatus.Text = "Server is configured for Windows Authentication only" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
1240:                   Case Else
1250:                       lblStatus.Text = "Other Unknown Error!"
1260:                       labelDBStatus.Text = exp.Number & vbCrLf & exp.Message
1270:               End Select
                Catch ex As Exception
1280:               lblStatus.ForeColor = Color.Red
1290:               lblStatus.Text = "Generic Error Occured!"
1300:               labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbCrLf & ex.Message
1310:           End Try
            Finally
                ' Runs after every pass, including the pass before a Continue Do retry.
                Call subEnable(True)
1320:           Call showBusyProgress(False)
1330:           sqlCon = Nothing
1340:           Me.Focus()
1350:           Me.ParentForm.Focus()
1360:       End Try
            Exit Do
        Loop

1370:   Return blnDatabaseExists
    End Function
    ''' <summary>
    ''' Azure version of IsValidDBInfo, with the same two steps, return rules and single timeout
    ''' retries. The test string has no Database key, and there is no integrated security.
    ''' </summary>
    Private Function IsValidDBInfoAzure(Optional ByVal blnShowDatabases As Boolean = False) As Boolean
10:     Dim sqlCon As SqlClient.SqlConnection = Nothing
20:     Dim strConn As String = ""
30:     Dim blnDatabaseExists As Boolean = False
40:     Dim blnTimeOutVariationTried As Boolean = False
50:     Dim blnSecondTime As Boolean = False

        ' Runs once, unless the outer timeout catch asks for one retry with a longer timeout.
        Do
60:         Try
                Try
70:                 If Trim(txtServerAzure.Text) <> "" Then
80:                     Call showBusyProgress(True)
90:                     Call subEnableAzure(False)
                        'test connection to server
100:                    sqlCon = New SqlClient.SqlConnection

110:                    strConn = BuildSQLConnection(True) 'wait test connect to the server

120:                    If blnTimeOutVariationTried = True Then
                            ' The retry uses 40 seconds in place of the SqlClient default of 15
                            ' seconds.
                            strConn = strConn & ";Connection Timeout=40"
                        End If
130:                    With sqlCon
140:                        .ConnectionString = strConn
150:                        .Open()
160:                    End With
170:                    lblStatus.ForeColor = Color.Green
180:                    lblStatus.Text = "Connection to Azure Database '" & txtServerAzure.Text & "' succeeded!"

190:                    If blnShowDatabases = True Then
200:                        Dim dt As DataTable = New DataTable
210:                        Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter("SELECT name FROM sys.databases d WHERE d.database_id > 4", sqlCon)
220:                        da.Fill(dt)
230:                        If dt.Rows.Count > 0 Then
                                ' this form is defined as a generic form. It lets a user choose from a list.
                                'list is databases
240:                            Dim myList As frmDatabases = New frmDatabases

260:                            For Each row As DataRow In dt.Rows()
270:                                myList.lvDatabases.Items.Add(row.Item(0).ToString, "db")
280:                            Next
290:                            If myList.ShowDialog = DialogResult.OK Then
300:                                txtDatabaseAzure.Text = myList.ChosenDatabase
310:                            End If
320:                            If myList Is Nothing Then
330:                                myList = Nothing
340:                            End If
350:                        End If
360:                        dt.Clear()
370:                        dt = Nothing
380:                        da = Nothing
390:                    End If

400:                    sqlCon.Close()

                        ' Repeats only the database step after a database timeout.
                        Do ' used to retry again connection, if connection fails with a timeout error

410:                        Try
420:                            If Trim(txtDatabaseAzure.Text) <> "" Then
430:                                strConn = BuildSQLConnection()
440:                                If blnSecondTime = True Then
                                        strConn = strConn & ";Connection Timeout=40"
                                    End If
450:                                sqlCon = New SqlClient.SqlConnection
460:                                With sqlCon
470:                                    .ConnectionString = strConn
480:                                    .Open()
490:                                End With
                                    'check if table exists
500:                                If CheckIfTableExistsTest("tReportedAppointments", sqlCon) = False Then
510:                                    blnDatabaseExists = True
520:                                    labelDBStatus.ForeColor = Color.Red
530:                                    labelDBStatus.Text = "It appears the chosen database '" & Trim(txtDatabaseAzure.Text) & "' does not contain any existing Helpdesk tables. WARNING: New tables will be created!"
540:                                Else
550:                                    blnDatabaseExists = True
560:                                    labelDBStatus.ForeColor = Color.Green
570:                                    labelDBStatus.Text = "Connection to database '" & Trim(txtDatabaseAzure.Text) & "' succeeded!"
580:                                End If
590:                            Else
600:                                blnDatabaseExists = True
610:                            End If
620:                        Catch exp As SqlClient.SqlException
630:                            labelDBStatus.ForeColor = Color.Red
640:                            Select Case exp.Number
                                    ' These leave blnDatabaseExists False, so SaveGlobalSettings
                                    ' stops.
                                    Case -1, 2, 53  ' connection doesn't exist or access is denied
650:                                    labelDBStatus.Text = "Database '" & Trim(txtDatabaseAzure.Text) & "' does not exist! WARNING: A new database would be created." & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
660:                                Case -2, 847, 1421 ' Timeout error
670:                                    If blnSecondTime = False Then
680:                                        blnSecondTime = True
690:                                        If Not (sqlCon Is Nothing) Then
700:                                            If sqlCon.State <> ConnectionState.Open Then
                                                    sqlCon.Close()
                                                    sqlCon = Nothing
                                                End If
710:                                        End If
720:                                        Continue Do
                                        End If
740:                                    labelDBStatus.Text = "TimeOut Error: " & exp.Number & vbCrLf & exp.Message
750:                                    'we were here not so long ago. Mutliple time out for the same server, 
                                        'it's either server is offline, or the server has just been paused (sql azure)
760:                                Case 4060, 18456
770:                                    labelDBStatus.Text = "Database '" & Trim(txtDatabaseAzure.Text) & "' does not exist! WARNING: A new database would be created." & vbCrLf & "System Exception was : Number = " & exp.Number & " Message = " & exp.Message
780:                                    blnDatabaseExists = True
790:                                Case 18451, 18460, 18461, 18459, 18458
800:                                    labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtDatabaseAzure.Text) & "'" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
810:                                Case 18357 ' Server is configured for Windows Authentication only
820:                                    labelDBStatus.Text = "Azure Server is configured for Windows Authentication only" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
830:                                Case Else
840:                                    labelDBStatus.Text = "Other Unknown Error: " & exp.Number & vbCrLf & exp.Message
850:                            End Select
860:                        Catch exp As Exception
870:                            lblStatus.ForeColor = Color.Red
880:                            lblStatus.Text = "Error Occured!"
890:                            labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbCrLf & exp.Message
900:                        Finally
910:                            Call subEnableAzure(True)
920:                            Call showBusyProgress(False)
930:                            If Not (sqlCon Is Nothing) Then sqlCon.Close()
940:                        End Try
                            ' Ends the inner loop after one pass when no retry was asked for.
                            Exit Do

                        Loop

950:                End If
960:            Catch exp As SqlClient.SqlException
970:                Select Case exp.Number
                        ' Any server step error leaves blnDatabaseExists False.
                        Case -1, 2, 53
980:                        lblStatus.ForeColor = Color.Red
                            lblStatus.Text = "Connection Failed! The Azure Server is either Offline, or does not exist."
990:                        labelDBStatus.Text = "The error was at Line Number: " & Erl() & ", Error Number: " & exp.Number & vbCrLf & exp.Message
1000:                   Case -2, 847, 1421
1010:                       If blnTimeOutVariationTried = False Then
1020:                           blnTimeOutVariationTried = True
1030:                           If Not (sqlCon Is Nothing) Then
1040:                               If sqlCon.State <> ConnectionState.Open Then
                                        sqlCon.Close()
                                        sqlCon = Nothing
                                    End If
1050:                           End If
1060:                           Continue Do
                            End If
1080:                       lblStatus.Text = "TimeOut Error!"
1090:                       labelDBStatus.Text = exp.Number & vbCrLf & exp.Message
1100:                       'logged when connection timeout and paused.
1110:                   Case 18451, 18460, 18461, 18459, 18458
1120:                       labelDBStatus.Text = "Not Enough Permission to connect to '" & Trim(txtServerAzure.Text) & "'" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
1130:                   Case 18357 ' Server is configured for Windows Authentication only
1140:                       labelDBStatus.Text = "Azure Server is configured for Windows Authentication only" & vbCrLf & "Error Number: " & exp.Number & " Message = " & exp.Message
1150:                   Case Else
1160:                       labelDBStatus.Text = "Other Unknown Error: " & exp.Number & vbCrLf & exp.Message
1170:               End Select
1180:           Catch exp As Exception
1190:               lblStatus.ForeColor = Color.Red
1200:               lblStatus.Text = "Generic Error Occured!"
1210:               labelDBStatus.Text = "The error was at Line Number: " & Erl() & vbCrLf & exp.Message
1220:           End Try
            Finally
1230:           Call subEnableAzure(True)
1240:           Call showBusyProgress(False)
1250:           sqlCon = Nothing
1260:           Me.Focus()
1270:           Me.ParentForm.Focus()
1280:       End Try
            ' Ends the outer loop after one pass when no retry was asked for.
            Exit Do

        Loop
1290:   Return blnDatabaseExists
    End Function
    ''' <summary>
    ''' Shows or hides the progress bar. DoEvents lets the bar paint before the blocking connection
    ''' calls on the UI thread. It also lets queued clicks run, which is why callers disable the
    ''' inputs first. Errors here are ignored.
    ''' </summary>
    Private Sub showBusyProgress(ByVal blnshow As Boolean)
        On Error Resume Next
        pb.Visible = blnshow
        Application.DoEvents()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Fills the panel when it first loads.
    ''' </summary>
    Private Sub ucDatabaseSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        subGetSettings()
    End Sub

    ''' <summary>
    ''' Only a folder is chosen; the file name TeamTimeSheet.mdb is added on save. Cancel or an
    ''' empty path keeps the current text.
    ''' </summary>
    Private Sub cmdBrowseMDBpath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseMDBpath.Click
10:     On Error GoTo L0
        Dim strMDBPath As String = ""
        Dim ret As DialogResult

30:     FBD.Description = "Choose a folder where the TimeSheet database (TeamTimeSheet.mdb) file will be created and stored:"

40:     ret = FBD.ShowDialog(Me)
50:     If ret = Windows.Forms.DialogResult.OK Then
60:         strMDBPath = FBD.SelectedPath
70:         If strMDBPath <> "" Then
80:             txtMDBPath.Text = strMDBPath
90:         End If
100:    End If
110:    Exit Sub
L0:
120:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.cmdBrowseMDBpath_Click", "")
    End Sub

    ''' <summary>
    ''' Shows the panel for the chosen type. Index -1, as after Items.Clear, is ignored. Choosing
    ''' SQL Server checks integrated security, and its own handler then disables the user name and
    ''' password boxes.
    ''' </summary>
    Private Sub cboDatabaseTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDatabaseTypes.SelectedIndexChanged
10:     On Error GoTo L0
20:     If cboDatabaseTypes.SelectedIndex <> -1 Then
30:         Select Case cboDatabaseTypes.SelectedIndex
                Case 0
40:                 picDBConnection.Visible = False
50:                 picDBConnectionAzure.Visible = False
60:                 picMDBConnection.Visible = True
70:                 lblSaveIn.Visible = True
80:                 txtMDBPath.Visible = True
90:                 cmdBrowseMDBpath.Visible = True
100:            Case 1 'SQL
110:                lblDatabase.Text = "Database"
120:                chkIntegratedSecurity.Visible = True
130:                chkIntegratedSecurity.Checked = True
140:                picDBConnection.Visible = True
150:                lblSaveIn.Visible = False
160:                txtMDBPath.Visible = False
170:                cmdBrowseMDBpath.Visible = False
180:                picMDBConnection.Visible = False
190:                picDBConnectionAzure.Visible = False
200:            Case 2 'Azure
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
L0:
310:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.cboDatabaseTypes_SelectedIndexChanged", "")
    End Sub

    ''' <summary>
    ''' The result shows in the status labels, so the return value is not needed.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTest.Click
        IsValidDBInfo()
    End Sub

    ''' <summary>
    ''' With integrated security, BuildSQLConnection does not use the user name and password, so the
    ''' boxes are disabled and grayed.
    ''' </summary>
    Private Sub chkIntegratedSecurity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntegratedSecurity.CheckedChanged
10:     On Error GoTo L0
20:     If chkIntegratedSecurity.Checked = False Then
30:         txtUserName.Enabled = True
40:         txtPassword.Enabled = True
50:         txtUserName.BackColor = System.Drawing.Color.White
60:         txtPassword.BackColor = System.Drawing.Color.White
70:     Else
80:         txtUserName.Enabled = False
90:         txtPassword.Enabled = False
100:        txtUserName.BackColor = System.Drawing.Color.Gray
110:        txtPassword.BackColor = System.Drawing.Color.Gray
120:    End If
130:    Exit Sub
L0:
140:    Call subGlobalErrorHandler(Err, Erl(), "DatabaseSettings.cboDatabaseTypes_SelectedIndexChanged", "")
    End Sub

    Private Sub cmdTestAzure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestAzure.Click
        IsValidDBInfoAzure()
    End Sub

    ''' <summary>
    ''' Runs the full test, then offers the list of databases on the Azure server.
    ''' </summary>
    Private Sub cbChooseDBFromAzureServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbChooseDBFromAzureServer.Click
10:     On Error GoTo L0
20:     IsValidDBInfoAzure(True)
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "DBSettings.cbChooseDBFromAzureServer_Click", "")
    End Sub

    ''' <summary>
    ''' Runs the full test, then offers the list of databases on the server. A chosen name goes into
    ''' txtDatabase.
    ''' </summary>
    Private Sub cbChooseDBFromSQLServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbChooseDBFromSQLServer.Click
10:     On Error GoTo L0
20:     IsValidDBInfo(True)
30:     Exit Sub
L0:
40:     Call subGlobalErrorHandler(Err, Erl(), "DBSettings.cbChooseDBFromSQLServer_Click", "")

    End Sub
End Class
