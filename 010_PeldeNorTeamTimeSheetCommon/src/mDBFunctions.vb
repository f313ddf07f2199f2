Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Threading


Public Module mDBFunctions

    'Database
    Public adcConnection As System.Object
    Public adcConnectionOLAP As OleDbConnection
    Public strFullAccessFilePath As String

    ' DB constants
    Public Const DB_ACCESS As String = "TeamTimeSheet.mdb"
    Public Const SQL_DBNAME As String = "TeamTimeSheetDB"

    ''' <summary>
    ''' OnRowUpdated and OnRowUpdated1 write this for every row the adapter processes: the identity
    ''' after an insert, 0 after any other statement. After a multi-row Update it holds the value
    ''' from the last row processed.
    ''' </summary>
    Public newReportedID As Integer = 0

    Public blnNewlyAddedDatabase As Boolean

    Public fManagerSettingsDB As frmManagerSettingsDB


    Public blnProcessMode As Boolean

    'Used to create a new DB (Access or SQL Server) when possible
    Public blnCreateNewDB As Boolean = False

    ''' <summary>
    ''' OFFLINE is 0, the default value of this enum, so a SQL_DB_STATE variable nobody assigns
    ''' reads as SQL_SERVER_OFFLINE. SQLDBExists writes the state only on the not-found path and on
    ''' some error paths.
    ''' </summary>
    Public Enum SQL_DB_STATE As Integer
        SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST = 1
        SQL_SERVER_OFFLINE = 0
        SQL_SERVER_LOGIN_TIMEOUT = 2
        SQL_SERVER_NO_PERMISSION_TO_ACCESS_DB = 3
    End Enum

    ' Gets a connection or a command object using the current Timesheet database choice.
    Public Function GetConnection() As Object
        ' Returns Nothing for any DBChoice other than Access, MSSQL or Azure.
        On Error GoTo PROC_ERR

        Dim objCOMMS As Object = Nothing

        ' 5.6.7 Changes to handle the setting of DB Choice of "Access 2000-2003"
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            objCOMMS = New System.Data.OleDb.OleDbConnection
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
            objCOMMS = New System.Data.SqlClient.SqlConnection
        End If

        Return objCOMMS

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetConnection", "")
    End Function

    ' Gets a connection or a command object using the current Timesheet database choice.
    Public Function GetCommand() As Object
        On Error GoTo PROC_ERR

        Dim objCOMMS As Object = Nothing

        ' 5.6.7 Changes to handle the setting of DB Choice of "Access 2000-2003"
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            objCOMMS = New System.Data.OleDb.OleDbCommand
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
            objCOMMS = New System.Data.SqlClient.SqlCommand
        End If

        Return objCOMMS

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetCommand", "")
    End Function

    ' Gets a DataAdapter object using the current Timesheet database choice.
    Public Function GetDataAdapter(ByVal strSql As String) As Object
        On Error GoTo PROC_ERR

        Dim objCOMMS As Object = Nothing

        ' 5.6.7 Changes to handle the setting of DB Choice of "Access 2000-2003"
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            ' The cast fails if adcConnection was opened for another store. The handler then runs
            ' and Nothing is returned.
            Dim olecon As OleDbConnection = adcConnection

            objCOMMS = New System.Data.OleDb.OleDbDataAdapter(strSql, olecon)
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
            Dim sqlcon As System.Data.SqlClient.SqlConnection = adcConnection

            objCOMMS = New System.Data.SqlClient.SqlDataAdapter(strSql, sqlcon)
        End If

        Return objCOMMS

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetDataAdapter", "")
    End Function

    ' Gets a DataAdapter object using the current Timesheet database choice.
    Public Function GetDataAdapter(ByVal strSql As String, ByVal adc As Object) As Object
        On Error GoTo PROC_ERR

        Dim objCOMMS As Object = Nothing

        ' 5.6.7 Changes to handle the setting of DB Choice of "Access 2000-2003"
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            Dim olecon As OleDbConnection = adc

            objCOMMS = New System.Data.OleDb.OleDbDataAdapter(strSql, olecon)
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
            Dim sqlcon As System.Data.SqlClient.SqlConnection = adc

            objCOMMS = New System.Data.SqlClient.SqlDataAdapter(strSql, sqlcon)
        End If

        Return objCOMMS

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetDataAdapter", "")
    End Function

    Public Function DoesCustomFieldExistsInDatabase(ByVal tblName As String, ByVal strFieldName As String) As Boolean
        On Error GoTo PROC_ERR

        DoesCustomFieldExistsInDatabase = False

        Dim objRecordset As System.Data.DataTable = Nothing

        Dim strSQL As String = ""

        Call subSetupConnection()

        If adcConnection Is Nothing Then
            DoesCustomFieldExistsInDatabase = False
        Else
            If adcConnection.ConnectionString = "" Then
                DoesCustomFieldExistsInDatabase = False
            Else
                ' TOP 1 still fills the column list when the table has no rows, so only the schema
                ' is tested.
                strSQL = "Select TOP 1 * from " & tblName

                objRecordset = fncReturnDBRecordset(strSQL)

                If Not (objRecordset Is Nothing) Then
                    Dim idx As Integer = objRecordset.Columns.IndexOf(strFieldName)

                    If idx = -1 Then
                        ' Field does not exist
                        DoesCustomFieldExistsInDatabase = False
                    Else
                        DoesCustomFieldExistsInDatabase = True
                    End If

                End If

                objRecordset.Dispose()
                objRecordset = Nothing
            End If
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.DoesCustomFieldExistsInDatabase", "")
    End Function

    ' Executes a single SQL command on the current connection. Returns True if exactly one row was affected.
    Public Function ExecuteSQLCommand(ByVal strSQL As String) As Boolean
        On Error GoTo PROC_ERR

        Dim blnReturn As Boolean = False

        Call subSetupConnection()

        If adcConnection Is Nothing Then
            Exit Function
        End If

        If adcConnection.ConnectionString = "" Then
            Exit Function
        End If

        Dim adcTemp As Object = GetCommand()

        If Not (adcTemp Is Nothing) Then
            Dim intResult As Integer

            With adcTemp
                .Connection = adcConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL

                intResult = .ExecuteNonQuery
            End With
            adcTemp.Dispose()

            ' True only for exactly one affected row. Zero rows or several rows both give False,
            ' as do no connection and an empty connection string.
            If intResult = 1 Then
                blnReturn = True
            End If
        Else
            blnReturn = False
        End If

        Return blnReturn

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DBFunctions.ExecuteSQLCommand", "")
    End Function

    ' Added 4.1
    'blnAppointment=True : removing appointment record from DB
    'blnAppointment=False : removing Task record from DB
    Public Function RemoveRecordFromTable(ByVal strReportID As String, ByVal blnAppointment As Boolean) As Integer
        Dim adcTemp As Object = Nothing
        Dim strSQL As String = ""
        Dim ret As Integer = 0

        Dim strTable As String = ""

        On Error GoTo PROC_ERR

        Call subSetupConnection()

        If blnAppointment Then
            strTable = "tReportedAppointments"
        Else
            strTable = "tReportedTasks"
        End If

        ' Only the table name is concatenated; the ID goes in as a parameter.
        strSQL = "DELETE FROM " & strTable & " WHERE ID = @ID"

        'Open Connection, execute update,close connection
        If adcConnection Is Nothing Then
            ' -1 means no connection. Otherwise the result is the deleted row count: 0 when no row
            ' has that ID, and 0 after an error.
            Return -1
        Else
            If adcConnection.ConnectionString = "" Then
                Return -1
            End If

            adcTemp = GetCommand()

            With adcTemp
                .Connection = adcConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Parameters.AddWithValue("@ID", strReportID)

                ret = .ExecuteNonQuery
            End With

            adcTemp.Dispose()

            Return ret
        End If

        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "RemoveRecordFromTable", "")
    End Function

    Public Sub subKillDataObjects()
        ' Errors from Close are ignored and the variable is still cleared, so the next
        ' subSetupConnection always builds a new connection.
        On Error Resume Next
        If Not adcConnection Is Nothing Then
            adcConnection.Close()
            adcConnection = Nothing
        End If

        Err.Clear()
    End Sub


    Public Function CreateNewModifiedDB(ByVal blnShowNewDBdialogs As Boolean) As Boolean
        On Error GoTo PROC_ERR
        CreateNewModifiedDB = False
        Dim objRecordset As System.Data.DataTable = Nothing

        If Not adcConnection Is Nothing Then
            adcConnection.Close()
        End If

        ' Dropping the shared connection makes fncReturnDBRecordset go through subSetupConnection
        ' and fncGetConnection again, which may create the database. Success is judged by reading
        ' tGeneralSettings.
        adcConnection = Nothing

        objRecordset = fncReturnDBRecordset("SELECT * FROM tGeneralSettings", , blnShowNewDBdialogs)

        If Not (objRecordset Is Nothing) Then
            CreateNewModifiedDB = True
        End If

        objRecordset = Nothing
        Return CreateNewModifiedDB

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "Global.CreateNewModifiedDB", "")
    End Function

    Private Function GetUsedDBName() As String
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            GetUsedDBName = objMySettings.DBConnectionString & "\" & DB_ACCESS
        Else
            GetUsedDBName = objMySettings.Server
        End If
    End Function

    ' Copies a new Timesheet database file (either new or a modified existing database)
    Public Function fncCopyNewMDBToFile(ByVal strDBPath As String) As Boolean
        On Error GoTo PROC_ERR

        fncCopyNewMDBToFile = False

        ' File.WriteAllBytes replaces any existing file at strDBPath.
        ExtractFileFromResTHO(DB_ACCESS, strDBPath)

        ' Success means the file exists afterwards.
        fncCopyNewMDBToFile = My.Computer.FileSystem.FileExists(strDBPath)

        If fncCopyNewMDBToFile Then
            If Not (objGlobalSettings Is Nothing) Then
                If blnExportOldDataToNewDB = False Then
                    ' 5.18
                    objGlobalSettings.SaveInitialSettings()
                End If
            End If
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.fncCopyNewMDBToFile", "")
    End Function

    ' Deals with extracting the Timesheet database into the database directory configured by the user
    ' in Timesheet.
    Public Function ExtractFileFromResTHO(ByVal strRescID As String, ByVal strPath As String) As String
        On Error GoTo PROC_ERR

        ' Matched case-insensitively. Any other name writes nothing.
        Select Case UCase(strRescID)
            Case "TEAMTIMESHEET.MDB"
                System.IO.File.WriteAllBytes(strPath, My.Resources.TTO.TeamTimeSheet)

        End Select

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.ExtractFileFromResTHO", "")
    End Function


    Public Function CheckIfTableExistsTest(ByVal tblName As String, ByVal adcTemp As Object) As Boolean
        On Error GoTo PROC_ERR

        ' New String(3) makes four slots: catalog, schema, table and type. Only slot 2, the table
        ' name, is set, so the other parts match anything.
        Dim restriction() As String = New String(3) {}
        restriction(2) = tblName
        Dim dt As System.Data.DataTable = adcTemp.GetSchema("Tables", restriction)
        If (dt.Rows.Count = 0) Then
            CheckIfTableExistsTest = False
        Else
            CheckIfTableExistsTest = True
        End If
        dt.Dispose()
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.CheckIfTableExistsTest", "")
    End Function

    Public Function CheckIfTableExists(ByVal tblName As String) As Boolean
        On Error GoTo PROC_ERR

        CheckIfTableExists = False

        Call subSetupConnection()

        If adcConnection Is Nothing Then
            CheckIfTableExists = False
            Exit Function
        Else
            ' A connection that subSetupConnection could not open is dropped and the table is
            ' reported as absent.
            If Not (adcConnection.State = ConnectionState.Open) Then
                adcConnection.Close()
                adcConnection = Nothing
                CheckIfTableExists = False
                Exit Function
            End If
        End If

        Dim restriction() As String = New String(3) {}
        restriction(2) = tblName

        On Error Resume Next

        Dim dt As System.Data.DataTable = adcConnection.GetSchema("Tables", restriction)
        ' A GetSchema error is reported as the table existing, not as missing.
        If (Err.Number <> 0) Then
            CheckIfTableExists = True
        Else
            If (dt.Rows.Count = 0) Then
                CheckIfTableExists = False
            Else
                CheckIfTableExists = True
            End If
        End If
        dt.Dispose()
        Err.Clear()

        Exit Function
PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.CheckIfTableExists", "")
    End Function

    ' Retrieves an SQL data table (recordset) based on the Timesheet database choice in objMySettings.
    Public Function fncReturnDBRecordset(ByVal strSource As String, Optional ByRef da As Object = Nothing, Optional ByVal blnShowNewDBdialogs As Boolean = True, Optional ByRef blnInvalidColumnName As Boolean = False) As System.Data.DataTable

        On Error GoTo PROC_ERR

        subSetupConnection(blnShowNewDBdialogs)

        ' Returns Nothing when no connection could be set up or its string is empty. Callers must
        ' check before using the table.
        If adcConnection Is Nothing Then
            Exit Function
        End If

        If Not (adcConnection.ConnectionString = "") Then
            Dim objAdapter As Object = GetDataAdapter(strSource)

            Dim dt As New System.Data.DataTable 'data table

            ' 90 seconds for the query itself; the open timeout is handled in subSetupConnection.
            objAdapter.SelectCommand.CommandTimeout = 90

            objAdapter.Fill(dt)

            ' 5.13 Handle the case where the selected DB does not exist
            If (Err.Number = 5) And (dt.Rows.Count = 0) Then
                dt = Nothing
            End If

            ' The adapter is handed back so the caller can later pass it, with the filled table,
            ' to fncUpdateDataInDBTable.
            da = objAdapter

            Return dt
        End If
        Exit Function
' The match relies on the provider's message text containing "Invalid column".
PROC_ERR:
        ' Attempt to detect if this was an invalid column name
        If InStr(Err.Description, "Invalid column") > 0 Then
            blnInvalidColumnName = True
        End If
        Call subGlobalErrorHandler(Err, Erl, "DB.GetRecordset", "Source Table=" & strSource)
    End Function

    ' Update the specified Timesheet sql table using the data from a DB recordset object.
    Public Function fncUpdateDataInDBTable(ByRef dbTable As System.Data.DataTable, ByRef da As Object, Optional ByVal strName As String = "", Optional ByRef strID As Integer = 0) As Boolean
        ' An empty table returns False, the function's default, without contacting the database.
        ' strID receives newReportedID only when Update raised no error.
        Dim blnReturn As Boolean = True

        On Error GoTo PROC_ERR

        If dbTable.Rows.Count = 0 Then Exit Function

        Dim odapdt As OleDbDataAdapter = Nothing
        Dim sdapdt As SqlClient.SqlDataAdapter = Nothing
        Dim cb As Object = Nothing

        'Try to update the connection
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            ' The builder derives insert, update and delete commands from da.SelectCommand. da
            ' must therefore be the adapter that filled dbTable, such as the ByRef da from
            ' fncReturnDBRecordset. The bracket quotes let custom-field column names that need
            ' quoting go through.
            cb = New OleDb.OleDbCommandBuilder(da)

            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            odapdt = da
            AddHandler odapdt.RowUpdated, New OleDb.OleDbRowUpdatedEventHandler(AddressOf OnRowUpdated)
            On Error Resume Next
            odapdt.Update(dbTable)

            ' Error 5 counts as a failed save: it returns False without calling the error handler.
            ' Any other error goes to PROC_ERR, which disposes the adapter, reports the error and
            ' returns False.
            If (Err.Number <> 0) Then
                newReportedID = 0
                blnReturn = False
                If (Err.Number <> 5) Then
                    GoTo PROC_ERR
                Else
                    Err.Clear()
                End If
            Else
                ' 5.12.1
                strID = newReportedID
            End If
            Err.Clear()
            odapdt.Dispose()
        Else
            sdapdt = da
            cb = New SqlClient.SqlCommandBuilder(da)

            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            AddHandler sdapdt.RowUpdated, New SqlClient.SqlRowUpdatedEventHandler(AddressOf OnRowUpdated1)
            On Error Resume Next
            sdapdt.Update(dbTable)

            If (Err.Number <> 0) Then
                newReportedID = 0
                blnReturn = False
                If (Err.Number <> 5) Then
                    GoTo PROC_ERR
                Else
                    Err.Clear()
                End If
            Else
                ' 5.12.1
                strID = newReportedID
            End If
            Err.Clear()
            sdapdt.Dispose()
        End If

        Return blnReturn

        Exit Function

PROC_ERR:
        If Not (sdapdt Is Nothing) Then
            sdapdt.Dispose()
            sdapdt = Nothing
        End If

        If Not (odapdt Is Nothing) Then
            odapdt.Dispose()
            odapdt = Nothing
        End If
        Call subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTable", strName)
    End Function

    ' Use the RowUpdated event to get the insert record ID number using the
    ' appropriate DB function.
    Private Sub OnRowUpdated(ByVal sender As Object, ByVal args As System.Data.OleDb.OleDbRowUpdatedEventArgs)
        ' @@IDENTITY is scoped to a connection, so it must run on args.Command.Connection, the
        ' connection that just executed the insert.
        On Error GoTo PROC_ERR

        Dim idCMD As New OleDb.OleDbCommand("SELECT @@IDENTITY", args.Command.Connection)

        newReportedID = 0

        If args.StatementType = System.Data.StatementType.Insert Then
            newReportedID = fNZ(idCMD.ExecuteScalar(), VariantType.Integer, False)
        End If

        Exit Sub

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTableAccess", "")
    End Sub

    ' Use the RowUpdated event to get the insert record ID number using the
    ' appropriate DB function.
    Private Sub OnRowUpdated1(ByVal sender As Object, ByVal args As System.Data.SqlClient.SqlRowUpdatedEventArgs)
        ' Same rule as OnRowUpdated: the identity is read on the connection that ran the insert,
        ' and non-insert rows reset the value to 0.
        On Error GoTo PROC_ERR

        Dim idCMD As New SqlClient.SqlCommand("SELECT @@IDENTITY", args.Command.Connection)

        newReportedID = 0

        If args.StatementType = System.Data.StatementType.Insert Then
            newReportedID = fNZ(idCMD.ExecuteScalar(), VariantType.Integer, False)
        End If

        Exit Sub

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTableSQLClient", "")
    End Sub

    ''' <summary>
    ''' Leaves adcConnection open and ready, or Nothing when no connection string could be built or
    ''' opening failed.
    ''' </summary>
    Public Sub subSetupConnection(Optional ByVal blnShowNewDBdialogs As Boolean = True)
        Dim strConn As String
        Dim blnIncreaseTimeOut As Boolean

        strConn = ""

        blnIncreaseTimeOut = False

        ' The loop runs at most twice: once normally, and once more with a longer open timeout
        ' after a timeout error. Every other path leaves through the Exit Do at the bottom.
        Do
            Try
                ' A connection that is not Open is dropped and rebuilt. An open one is reused as
                ' is, so calls after the first success skip fncGetConnection.
                If Not (adcConnection Is Nothing) Then
                    If Not (adcConnection.State = ConnectionState.Open) Then
                        adcConnection.Close()
                        adcConnection = Nothing
                    End If
                End If

                If adcConnection Is Nothing Then
                    strConn = fncGetConnection(blnShowNewDBdialogs)

                    If Not (strConn = "") Then
                        adcConnection = GetConnection()

                        If blnIncreaseTimeOut Then
                            ' Only a SqlException reaches the retry branch, so an Access string
                            ' never receives this key.
                            strConn &= ";Connection Timeout=40"
                        End If

                        adcConnection.ConnectionString = strConn
                        adcConnection.Open()
                    Else
                        adcConnection = Nothing

                        Dim strDBName As String = GetDatabaseName()
                    End If
                End If

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case 53, 17142, -1, 2  'MS_SQL Server not started, or server name incorrect   OR Invalid Connection Name
                        ' With the shared connection cleared, callers see adcConnection Is Nothing
                        ' and return their empty or False results.
                        adcConnection.Close()
                        adcConnection = Nothing

                    Case -2, 847, 1421  'SQL Time out error
                        If blnIncreaseTimeOut = False Then
                            blnIncreaseTimeOut = True

                            If Not (adcConnection Is Nothing) Then
                                If Not (adcConnection.State = ConnectionState.Open) Then
                                    adcConnection.Close()
                                    adcConnection = Nothing
                                End If
                            End If

                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Call subGlobalErrorHandlerSQL(exSql, Erl, "subSetupConnectionTimeOut_SqlClient", "")
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "subSetupConnection_SqlClient", "")
                End Select

            Catch ex As Exception
                ' An exception whose text names the ACE 12.0 provider opens the help dialog
                ' instead of the generic handler.
                If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
                    mErrorKBDialog.ShowErrorPeldeNorKBSite("https://www.kb-support.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-2/", Err.Description, Err.Number, Erl, "DBFunctions.subSetupConnection")
                ElseIf InStr(Err.Description, "[DBNETLIB][ConnectionOpen (Connect()).]") > 0 Then
                    adcConnection.Close()
                    adcConnection = Nothing
                Else
                    Call subGlobalErrorHandlerGeneric(ex, Erl, "DB.Initialize", "strConn=" & strConn)
                End If
            End Try

            Exit Do
        Loop
    End Sub

    ' In 5.3.3 changed this from a Global variable which remained true after the first call.
    ' Was a private function which now checks if the configured database is a new database
    Public Function IsNewInstall() As Boolean
        ' True when the Access file is not in the configured folder, or when the SQL connection
        ' string is blank. blnCreateNewDB plays no part here, unlike in fncGetConnection. Also
        ' sets blnNewlyAddedDatabase and strFullAccessFilePath.
        On Error GoTo PROC_ERR

        blnNewlyAddedDatabase = True

        If objMySettings Is Nothing Then
            ' Settings are loaded here when none exist yet.
            objMySettings = New cMySettings
            objMySettings.ReadSettings(True)
        End If

        If objMySettings Is Nothing Then Exit Function

        If objMySettings.DBChoice = enReportTo.ReportToAccess Then 'use access as a dB
            strFullAccessFilePath = Trim(objMySettings.DBConnectionString)
            If strFullAccessFilePath <> "" Then
                strFullAccessFilePath = fncClearEndSlash(objMySettings.DBConnectionString) & "\" & DB_ACCESS

                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then
                    blnNewlyAddedDatabase = False
                End If
            End If
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then ' used sql server as a db
            If objMySettings.DBConnectionString <> "" Then
                blnNewlyAddedDatabase = False
            End If
        End If

        Return blnNewlyAddedDatabase
PROC_EXIT:
        Exit Function
PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.IsNewInstall", "")
    End Function

    ''' <summary>
    ''' Returns the connection string for the current DBChoice, or empty when nothing usable is
    ''' configured or the user declines. It also sets blnNewlyAddedDatabase and
    ''' strFullAccessFilePath. It may show the database settings dialog, copy a new Access file or
    ''' create a SQL database, and it saves settings after a creation.
    ''' </summary>
    Public Function fncGetConnection(Optional ByVal blnShowNewDBdialogs As Boolean = True) As String
        On Error GoTo PROC_ERR

        Dim strPath As String
        Dim strConnString As String = ""

        blnNewlyAddedDatabase = True

        If objMySettings.DBChoice = enReportTo.ReportToAccess Then 'use access
            strFullAccessFilePath = Trim(objMySettings.DBConnectionString)
            If strFullAccessFilePath <> "" Then
                strFullAccessFilePath = fncClearEndSlash(objMySettings.DBConnectionString) & "\" & DB_ACCESS

                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then
                    blnNewlyAddedDatabase = False
                End If
            End If
        Else    ' sql server
            ' For SQL choices, a configured string counts as new only when blnCreateNewDB is set.
            ' An empty string always counts as new.
            If (Trim(objMySettings.DBConnectionString) <> "") Then
                blnNewlyAddedDatabase = blnCreateNewDB
            End If
        End If

        ' The settings dialog is skipped when the caller asks for no dialogs or when
        ' blnCreateNewDB requests direct creation.
        If (blnShowNewDBdialogs And Not (blnCreateNewDB)) Then
            ' now check if the db is null
            If blnNewlyAddedDatabase Then
                ' newly added database
                Dim blnTmpShow As Boolean = True

                If Not (fManagerSettingsDB Is Nothing) Then
                    ' A visible instance is already on screen, so no second one is opened. A
                    ' hidden one is discarded and replaced.
                    If fManagerSettingsDB.Visible Then
                        blnTmpShow = False
                    Else
                        fManagerSettingsDB.Close()
                        fManagerSettingsDB.Dispose()

                        fManagerSettingsDB = Nothing
                    End If

                End If

                If blnTmpShow Then
                    iAdminSections = eAdminSections.DatabaseSettings

                    ' Create a new instance of the Database Settings form
                    fManagerSettingsDB = New frmManagerSettingsDB

                    ' open a new form that asks user to create a new db or connect to an existing db.
                    fManagerSettingsDB.ShowDialog()
                End If

                On Error GoTo PROC_ERR

                ' Exit Function here returns Nothing, which VB's = "" comparison treats as empty,
                ' so callers see no connection.
                If blnProcessMode Then
                    Exit Function
                End If

                If Not (fManagerSettingsDB Is Nothing) Then
                    Dim blnIsSaved As Boolean = fManagerSettingsDB.IsSaved

                    ' Closing the dialog without saving leaves no connection string.
                    If Not (blnIsSaved) Then
                        Exit Function
                    End If
                End If

            End If
        End If

        On Error GoTo PROC_ERR

        Select Case objMySettings.DBChoice
            Case enReportTo.ReportToAccess
                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then
                    ' intOutlookVersion is looked up once and kept. Below 12 selects the Jet 4.0
                    ' provider; 12 and above selects the ACE 12.0 provider.
                    If intOutlookVersion = 0 Then
                        intOutlookVersion = OutlookVersion2(oua)
                    End If

                    If (intOutlookVersion < 12) Then
                        strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                    Else
                        strConnString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                    End If
                Else
                    If (blnNewlyAddedDatabase) Then
                        ' A new Access database is made by writing the embedded file to
                        ' strFullAccessFilePath. Settings are then saved so the path persists.
                        fncCopyNewMDBToFile(strFullAccessFilePath)

                        objMySettings.SaveSettings()

                        If intOutlookVersion = 0 Then
                            intOutlookVersion = OutlookVersion2(oua)
                        End If

                        If (intOutlookVersion < 12) Then
                            strConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                        Else
                            strConnString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                        End If
                    Else
                        strConnString = ""
                    End If

                End If

            Case enReportTo.ReportToMSSQL, enReportTo.ReportToAzure
                Dim blnDBexists As Boolean = False

                If (blnNewlyAddedDatabase = False) Then
                    ' state starts at 0 (SQL_SERVER_OFFLINE). A failure in SQLDBExists that it
                    ' does not map leaves it at 0, so this method returns an empty string just as
                    ' for an offline server. SQL_SERVER_LOGIN_TIMEOUT matches neither branch below
                    ' and carries on as an existing database.
                    Dim state As SQL_DB_STATE
                    If (SQLDBExists(objMySettings.DBConnectionString, state, blnDBexists) = False) Then
                        If state = SQL_DB_STATE.SQL_SERVER_OFFLINE Then
                            'If SQL Server offline then return immediately
                            strConnString = ""
                            Return strConnString
                        ElseIf state = SQL_DB_STATE.SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST Then
                            'If SQL Server is online but database does not exist then ask to create a new database with the configured database name
                            Dim result As MsgBoxResult = MsgBox("The specified database '" & objMySettings.Database & "' does not exist!" & vbNewLine & "Do you want to continue with a new database?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Team TimeSheet Common Library")

                            If result = MsgBoxResult.Yes Then
                                'proceed with new database
                                blnNewlyAddedDatabase = True
                            Else
                                'Abort operation
                                strConnString = ""
                                Return strConnString
                            End If

                        End If
                    Else
                        'Database exists, check if TeamTimeSheet tables exist
                        If blnDBexists = False Then
                            'If TeamTimeSheet tables do not exist then create new database
                            blnNewlyAddedDatabase = True
                        End If
                    End If
                End If


                If (blnNewlyAddedDatabase) Then
                    Dim strTempConnStr As String
                    Dim created As Boolean

                    strTempConnStr = fncCreateSQLDB(created)

                    ' An empty result from fncCreateSQLDB means no usable database. Exit Function
                    ' again returns Nothing.
                    If (strTempConnStr = "") Then
                        'database was not created
                        strConnString = ""
                        Exit Function
                    End If

                    objMySettings.SaveSettings()
                    ' Reset so later calls no longer force creation.
                    blnCreateNewDB = False

                    subSendMessage("Configuring your database... this might take a few seconds...")

                    Thread.Sleep(3000) ' Set the Sleeping State of the Thread.

                    strConnString = strTempConnStr
                Else
                    If (Not (blnNewlyAddedDatabase)) Then
                        strPath = objMySettings.DBConnectionString

                        Dim strDBName As String

                        If Trim(objMySettings.Database) = "" Then
                            strDBName = SQL_DBNAME
                        Else
                            strDBName = objMySettings.Database
                        End If

                        If (objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure) Then
                            ' The database name is appended only when the configured string has no
                            ' ";Database=", compared case-insensitively here. Example:
                            ' "Server=S;Integrated Security=True" with Database blank becomes
                            ' "Server=S;Integrated Security=True;Database=TeamTimeSheetDB".
                            If (InStr(LCase(strPath), LCase(";Database=")) = 0) Then
                                strPath &= ";Database=" & strDBName
                            End If
                        End If

                        strConnString = strPath
                    Else
                        strConnString = ""
                    End If
                End If
        End Select

        Return strConnString

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetCONN", "")
    End Function

    ''' <summary>
    ''' Returns the server-only string plus ";Database=" and objMySettings.Database, whether or not
    ''' anything was created. It returns "" only when RemoveInitialCatalog yields "". blnNewDB is
    ''' ByVal, so values assigned to it stay inside this function.
    ''' </summary>
    Public Function fncCreateSQLDB(Optional blnNewDB As Boolean = False) As String
        On Error GoTo PROC_ERR

        Dim strCompleteSQLScript As String = ""

        Dim strConnOnly As String = ""  'connection string without the database name
        Dim strDBname As String = ""    'database name only
        Dim strNewConn As String = ""

        Dim strCONN As String = ""      'Complete connection string with the database name
        Dim blnDBstatusDeterminedFromConnection As Boolean = False   ' Set in SQLDBExists: True if the TeamTimeSheet tables already exist
        Dim state As SQL_DB_STATE

        Dim blnOK As Boolean

        Dim strConnectionString As String = "CREATE DATABASE [TeamTimeSheetDB]"

        strCONN = objMySettings.DBConnectionString

        ' Get db connection string without the DB name
        strConnOnly = RemoveInitialCatalog(strCONN)

        ' Retrieve the user DB name
        strDBname = objMySettings.Database

        strNewConn = ""

        If strConnOnly <> "" Then


            ' Is DB already created?
            If (SQLDBExists(strCONN, state, blnDBstatusDeterminedFromConnection) = False) Then
                ' Reached both when the database is missing and when the server could not be
                ' reached, since SQLDBExists returns False in both cases.
                blnNewDB = True

                ' CREATE DATABASE runs on the server-only string, because the target database does
                ' not exist yet.
                strCompleteSQLScript = strConnectionString

                ' Replace the default db name by the user name.
                If (strDBname <> "") Then
                    strCompleteSQLScript = Replace(strCompleteSQLScript, SQL_DBNAME, strDBname)
                End If

                ' Create the new SQL database
                Call ExecuteCreateSQLs(strCompleteSQLScript, strConnOnly)

                ' 6.1.2 The time taken for MS SQL Server create the database can vary depending upon the system speed and load on
                ' that system. On a PC with SQL Server Express running in a VM on a busy server executing this line of code
                ' repeatedly would sometimes error out with "intSizeofList value must between 1 and 1024 inclusive."
                ' It appears that problem is that the database is not yet created. A 5 second pause seems to fix this.
                ' In 6.2.1 this is lengthened to 10 seconds for Azure SQL Server.

                If objMySettings.DBChoice = enReportTo.ReportToMSSQL Then
                    Thread.Sleep(5000)

                    MsgBox("A new database '" & strDBname & "' has been created successfully under '" & objMySettings.Server & " server!", MsgBoxStyle.Information, "Team TimeSheet Common Library")

                ElseIf objMySettings.DBChoice = enReportTo.ReportToAzure Then
                    Thread.Sleep(10000)

                    MsgBox("A new database '" & strDBname & "' has been created successfully under '" & objMySettings.Server & ".database.windows.net' server!", MsgBoxStyle.Information, "Team TimeSheet Common Library")
                End If

                ' create tables in the specified database
                blnOK = SubCreatedTablesInAzureDb(strCONN, strDBname)

            Else
                ' Tables are created only when tGeneralSettings was not found, so an initialised
                ' database is not scripted twice. When they already exist, blnOK stays False and
                ' initial settings are not saved.
                blnNewDB = False

                ' 6.1.2 We only want to check existence of tables in an already created database
                ' and if they're found already created we would not want to execute the table create
                ' code a second time.
                If (blnDBstatusDeterminedFromConnection = False) Then
                    ' create tables in the specified database
                    blnOK = SubCreatedTablesInAzureDb(strCONN, strDBname)
                End If
            End If

            If (blnOK) Then
                If blnExportOldDataToNewDB = False Then
                    ' 5.18
                    objGlobalSettings.SaveInitialSettings()
                End If
            End If

            ' Need to return the connection string if a new database was created or not.
            strNewConn = strConnOnly & ";Database=" & strDBname

        End If

        Return strNewConn
PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "fncCreateSQLDB", "")
    End Function
    ' 6.1.2
    ' Creates the TeamTimeSheet tables in the specified database using the script for the
    ' current database choice. Called from fncCreateSQLDB() both for new databases and for existing
    ' databases whose tables are missing.
    Private Function SubCreatedTablesInAzureDb(ByVal strConn As String, ByVal strNewDBName As String) As Boolean
        On Error GoTo PROC_ERR

        ' create tables in the specified database
        Dim strCompleteSQLScript As String = ""

        strCompleteSQLScript = GetSQLScript(objMySettings.DBChoice)

        ' Replace the default db name by the user name.
        If (strNewDBName <> "") Then
            strCompleteSQLScript = Replace(strCompleteSQLScript, SQL_DBNAME, strNewDBName)
        End If

        Return ExecuteCreateSQLs(strCompleteSQLScript, strConn)

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "SubCreatedTablesInAzureDb", "")
    End Function

    ''' <summary>
    ''' Opens its own connection from strConn rather than using adcConnection, and always closes and
    ''' disposes it in Finally.
    ''' </summary>
    Private Function ExecuteCreateSQLs(ByVal strSQL As String, ByVal strConn As String) As Boolean
        ' Create a new SQL database
        Dim adcTemp As Object = Nothing
        Dim adcCommands As Object = Nothing

        Dim strTempScript As Object
        Dim strSQLtemp As Object
        Dim strSQLCommand As String = ""
        Dim UseConnTimeout As Boolean = False
        Dim blnOK As Boolean = False

        Do
            Try
                ' Now add tables
                If UseConnTimeout Then
                    strConn &= ";Connection Timeout=40"
                End If

                adcTemp = GetConnection()

                With adcTemp
                    .ConnectionString = strConn
                    .Open()
                End With

                adcCommands = GetCommand()

                With adcCommands
                    .Connection = adcTemp
                    .CommandType = CommandType.Text
                    .CommandTimeout = 180
                End With


                ' 6.1.2 Splitting db creation into small chunks of collective SQL statements to allow MS SQL Server sufficient
                ' time to create the TeamTimeSheetDb database_id.
                strTempScript = Split(strSQL, "SPLIT")

                ' Split matches the literal text "SPLIT" case-sensitively, so any occurrence in
                ' the script ends a chunk. Each non-blank chunk is sent as one batch with a 180
                ' second timeout. No transaction wraps the chunks, so a failure leaves earlier
                ' chunks applied.
                For Each strSQLtemp In strTempScript
                    strSQLCommand = strSQLtemp

                    ' 4.1 - when user is connecting to other servers and databases are pre-populated then adding table creation doesn't work
                    If Trim(strSQLtemp) <> "" Then
                        With adcCommands
                            .CommandText = strSQLtemp
                            .ExecuteNonQuery()
                        End With
                    End If
                Next

                blnOK = True

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case -2, 847, 1421  'SQL Time out error
                        ' The retry reopens with Connection Timeout=40 and reruns every chunk from
                        ' the first, so chunks must tolerate running twice.
                        If UseConnTimeout = False Then
                            UseConnTimeout = True

                            If Not (adcTemp Is Nothing) Then
                                If Not (adcTemp.State = ConnectionState.Open) Then
                                    adcTemp.Close()
                                    adcTemp = Nothing
                                End If
                            End If

                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "ExecuteCreateSQLs_SqlClient", "Current Task=" & strSQLCommand & vbCrLf & strConn)
                End Select

            Catch ex As Exception
                Call subGlobalErrorHandlerGeneric(ex, Erl, "ExecuteCreateSQLs", "Current Task=" & strSQLCommand & vbCrLf & strConn)

            Finally
                If Not (adcCommands Is Nothing) Then
                    adcCommands.Dispose()
                End If
                If Not (adcTemp Is Nothing) Then
                    adcTemp.Close()
                    adcTemp.Dispose()
                End If
                adcTemp = Nothing
                adcCommands = Nothing
            End Try

            Exit Do
        Loop

        ' True only when every chunk ran. Any caught error leaves it False.
        Return blnOK
    End Function

    Public Function GetSQLScript(ByVal intDBChoice As enReportTo) As String
        On Error GoTo PROC_ERR

        Dim strCompleteSQLScript As String = ""

        ' Branches on objMySettings.DBChoice, not on intDBChoice. Access yields "".
        Select Case objMySettings.DBChoice
            Case enReportTo.ReportToMSSQL
                strCompleteSQLScript = My.Resources.TTO.TeamTimeSheetDB.ToString()
            Case enReportTo.ReportToAzure
                strCompleteSQLScript = My.Resources.TTO.TeamTimeSheetDBAzure.ToString()
        End Select

        Return strCompleteSQLScript

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "GetSQLScript", "")
    End Function

    Public Function RemoveInitialCatalog(ByVal strConn As String) As String
        Dim strTemp As String = strConn
        Dim intPtr1 As Integer

        ' Get db connection string without the Database=TeamTimeSheetDB catalog
        intPtr1 = InStr(strTemp, ";Database")
        ' Cuts at the first ";Database", so every key after it is dropped as well. Example:
        ' "Server=S;Database=D;User ID=U" gives "Server=S". A string that begins with ";Database"
        ' gives "".
        If (intPtr1 > 0) Then
            strTemp = Left(strTemp, intPtr1 - 1)
        End If

        Return strTemp
    End Function

    Public Function CheckDatabaseExists(ByVal strConnString As String, ByVal databaseName As String) As Boolean
        Dim sqlCreateDBQuery As String
        Dim tmpConn As SqlClient.SqlConnection
        Dim retVal As Boolean = False
        Dim strServerOnly As String = ""

        Try
            strServerOnly = (RemoveInitialCatalog(strConnString))
            tmpConn = New SqlClient.SqlConnection(strServerOnly)

            sqlCreateDBQuery = "SELECT database_id FROM sys.databases WHERE Name = @databaseName"

            Using (tmpConn)
                Using sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sqlCreateDBQuery, tmpConn)
                    ' If(databaseName, "") always supplies a value, because a parameter added with
                    ' Nothing is not sent to the server.
                    sqlCmd.Parameters.AddWithValue("@databaseName", If(databaseName, ""))

                    tmpConn.Open()

                    Dim resultObj As Object = sqlCmd.ExecuteScalar()

                    Dim databaseID As Integer = 0

                    ' No matching row gives Nothing, so databaseID stays 0 and the result is
                    ' False. Any SqlException also gives False, so a failed query looks like a
                    ' missing database.
                    If (resultObj IsNot Nothing) Then
                        Integer.TryParse(resultObj.ToString(), databaseID)
                    End If

                    tmpConn.Close()

                    retVal = databaseID > 0
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            retVal = False
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' The caller's connection must already be open at server level. It is neither opened nor
    ''' closed here.
    ''' </summary>
    Public Function CheckDatabaseExists(ByRef tmpConn As SqlClient.SqlConnection, ByVal databaseName As String) As Boolean
        Dim sqlCreateDBQuery As String
        Dim retVal As Boolean = False

        Try


            sqlCreateDBQuery = "SELECT database_id FROM sys.databases WHERE Name = @databaseName"

            Using sqlCmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(sqlCreateDBQuery, tmpConn)
                sqlCmd.Parameters.AddWithValue("@databaseName", If(databaseName, ""))

                Dim resultObj As Object = sqlCmd.ExecuteScalar()

                Dim databaseID As Integer = 0

                If (resultObj IsNot Nothing) Then
                    Integer.TryParse(resultObj.ToString(), databaseID)
                End If

                retVal = databaseID > 0
            End Using

        Catch ex As SqlClient.SqlException
            retVal = False
        End Try

        Return retVal
    End Function

    ' 5.3.3 Added blnTablesExist - checks if a TeamTimeSheetDB exist and the TimeSheet table exists. If not then this must be reinitialized.
    Private Function SQLDBExists(ByVal strConnString As String, ByRef dbState As SQL_DB_STATE, Optional ByRef blnTablesExist As Boolean = False) As Boolean
        ' Returns True when the database exists. blnTablesExist separately reports whether
        ' tGeneralSettings is present. dbState is left as the caller passed it on the success path
        ' and on SQL errors outside the listed numbers.
        Dim blnReturn As Boolean = False

        Dim blnIncreaseTimeOut As Boolean = False
        Dim strConn As String = ""
        Dim strDBname As String = ""
        Dim sqlcon As SqlClient.SqlConnection = Nothing

        Do
            Try
                If Not (sqlcon Is Nothing) Then
                    If Not (sqlcon.State = ConnectionState.Open) Then
                        sqlcon.Close()
                        sqlcon = Nothing
                    End If
                End If

                sqlcon = New SqlClient.SqlConnection

                ' The first connection omits the catalog, so it opens even when the database does
                ' not exist and sys.databases can be queried.
                strConn = RemoveInitialCatalog(strConnString)

                If blnIncreaseTimeOut Then
                    strConn &= ";Connection Timeout=40"
                End If

                With sqlcon
                    .ConnectionString = strConn
                    .Open()
                End With

                strDBname = GetTimeSheetDadtabaseName()

                ' 5.2.5 Added sqlcon as a parameter
                If CheckDatabaseExists(sqlcon, strDBname) Then
                    ' Database exists
                    ' 5.8 - Get tables from specified DB name
                    If (objMySettings.DBChoice = enReportTo.ReportToAzure) Then
                        ' On Azure open a new connection to a database
                        sqlcon.Close()

                        ' On Azure the connection is reopened with the full string. Elsewhere
                        ' ChangeDatabase switches the open connection.
                        With sqlcon
                            .ConnectionString = strConnString
                            .Open()
                        End With
                    Else
                        sqlcon.ChangeDatabase(strDBname)
                    End If

                    ' Now check if table exists (if table exists we assume it is the right schema
                    Dim tablename As String = "tGeneralSettings"
                    Dim restriction() As String = New String(3) {}
                    restriction(2) = tablename
                    Dim dt As System.Data.DataTable = sqlcon.GetSchema("Tables", restriction)

                    If (dt.Rows.Count = 0) Then
                        ' 5.1.0 added blnTablesExist
                        blnTablesExist = False
                    Else
                        blnTablesExist = True
                    End If

                    dt.Dispose()

                    blnReturn = True
                Else
                    ' Specified database was not found
                    blnReturn = False
                    dbState = SQL_DB_STATE.SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST
                End If

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case 53, 17142, -1, 2  'MS_SQL Server not started, or server name incorrect
                        dbState = SQL_DB_STATE.SQL_SERVER_OFFLINE

                    Case -2, 847, 1421  'SQL Time out error
                        dbState = SQL_DB_STATE.SQL_SERVER_LOGIN_TIMEOUT

                        If blnIncreaseTimeOut = False Then
                            blnIncreaseTimeOut = True

                            If Not (sqlcon Is Nothing) Then
                                If Not (sqlcon.State = ConnectionState.Open) Then
                                    sqlcon.Close()
                                    sqlcon = Nothing
                                End If
                            End If

                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Call subGlobalErrorHandlerSQL(exSql, Erl, "SQLDBExists_SqlClient", "")
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "SQLDBExists_SqlClient", "")
                End Select

            Catch ex As Exception
                Call subGlobalErrorHandlerGeneric(ex, Erl, "SQLDBExistsGeneric", "")

            Finally
                ' Make sure this is reset and set to Nothing even if the connection check fails to be established.
                If Not (sqlcon Is Nothing) Then
                    ' Finally also runs on Continue Do, so each pass starts with a fresh
                    ' connection.
                    sqlcon.Close()
                End If
                sqlcon = Nothing
            End Try

            Exit Do
        Loop

        Return blnReturn
    End Function

    ''' <summary>
    ''' Builds a readable label for messages. Returns "" when the chosen store has no path or name
    ''' configured.
    ''' </summary>
    Public Function GetDatabaseName() As String
        On Error Resume Next

        Dim strDbName As String = ""
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            If (objMySettings.DBConnectionString <> "") Then
                Dim strTempFullAccessFilePath As String = ""

                strTempFullAccessFilePath = fncClearEndSlash(objMySettings.DBConnectionString) & "\" & DB_ACCESS

                strDbName = "Access database '" & strTempFullAccessFilePath & "'"
            End If
        ElseIf objMySettings.DBChoice = enReportTo.ReportToMSSQL Then
            If (objMySettings.Database <> "") Then
                strDbName = "SQL Server database '" & objMySettings.Database & "'"
            End If
        ElseIf objMySettings.DBChoice = enReportTo.ReportToAzure Then
            If (objMySettings.Database <> "") Then
                strDbName = "Azure database '" & objMySettings.Database & "'"
            End If
        End If

        Return strDbName

        Exit Function

PROC_ERR:
        Err.Clear()

    End Function

    Public Function GetTimeSheetDadtabaseName() As String
        On Error GoTo PROC_ERR

        Dim strDbName As String = ""

        ' A blank or whitespace-only Database falls back to SQL_DBNAME.
        If Trim(objMySettings.Database) = "" Then
            strDbName = SQL_DBNAME
        Else
            strDbName = objMySettings.Database
        End If

        Return strDbName

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "GetHelpdeskDatabaseName", "")
    End Function

    Public Sub subCloseConnection()
        On Error Resume Next
        If Not (adcConnection Is Nothing) Then
            adcConnection.Close()
            adcConnection = Nothing
        End If

        Err.Clear()
    End Sub

    ' Compare DB field to a value
    Public Function fncCompareFields(ByRef objRow As System.Data.DataRow, ByVal strFieldName As String, ByVal varValue As Object) As Boolean
        ' True means the field differs from varValue, including when the field is DBNull and
        ' varValue is not.
        Dim varField As Object
        fncCompareFields = False

        On Error GoTo PROC_ERR

        varField = objRow(strFieldName)

        If (IsDBNull(varField) And Not (IsDBNull(varValue))) Then
            fncCompareFields = True
        Else
            If varField <> varValue Then
                fncCompareFields = True
            End If
        End If

        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.fncCompareFields", "")
    End Function

    ''' <summary>
    ''' Replaces : ; , | and - with tokens, so the result contains none of those five characters.
    ''' Example: "a:b-c" becomes "a_COLON_b_HYPEN_c". DecodeValue turns it back into "a:b-c".
    ''' </summary>
    Public Function EncodeValue(ByVal strValue As Object) As String
        On Error GoTo PROC_ERR

        Dim strReturn As String

        strReturn = strValue

        strReturn = Replace(strReturn, ":", "_COLON_")
        strReturn = Replace(strReturn, ";", "_SCOLON_")
        strReturn = Replace(strReturn, ",", "_COMMA_")
        strReturn = Replace(strReturn, "|", "_STICK_")
        strReturn = Replace(strReturn, "-", "_HYPEN_")

        Return strReturn

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "Global.EncodeValue", "")
    End Function

    Public Function DecodeValue(ByVal strValue As Object) As String
        On Error GoTo PROC_ERR

        Dim strReturn As String

        strReturn = strValue

        strReturn = Replace(strReturn, "_COLON_", ":")
        strReturn = Replace(strReturn, "_SCOLON_", ";")
        strReturn = Replace(strReturn, "_COMMA_", ",")
        strReturn = Replace(strReturn, "_STICK_", "|")
        strReturn = Replace(strReturn, "_HYPEN_", "-")

        Return strReturn

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "Global.DecodeValue", "")
    End Function

    ' Compare DB field to a value
    Public Function fncCompareFieldsIndex(ByRef objRow As DataRow, ByVal Index As Integer, ByVal varValue As Object) As Boolean
        Dim varField As Object
        fncCompareFieldsIndex = False

        ' Any error while reading or comparing is ignored and leaves False, meaning no difference.
        On Error Resume Next

        varField = objRow(Index)

        If (IsDBNull(varField) And Not (IsDBNull(varValue))) Then
            fncCompareFieldsIndex = True
        Else
            If varField <> varValue Then
                fncCompareFieldsIndex = True
            End If
        End If

        Err.Clear()
        Exit Function
PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "SettingsData.fncCompareFieldsIndex", "")
    End Function

    Public Function GetUpgradeSQLScript(ByVal intDBChoice As enReportTo) As String
        On Error GoTo PROC_ERR

        Dim strCompleteSQLScript As String = ""

        ' Branches on objMySettings.DBChoice, not on intDBChoice.
        Select Case objMySettings.DBChoice
            Case enReportTo.ReportToMSSQL, enReportTo.ReportToAzure
                ' standardize the code by extracting resources from a text file, and merging the db update code
                strCompleteSQLScript = ExtractResourceTextContent("UpgradeTTODB.SQL")

            Case enReportTo.ReportToAccess
                ' standardize the code by extracting resources from a text file, and merging the db update code
                strCompleteSQLScript = ExtractResourceTextContent("UpgradeTTODB_MDB.SQL")
        End Select

        Return strCompleteSQLScript
PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "GetUpgradeSQLScript", "")
    End Function


    ''' <summary>
    ''' Runs the upgrade script for the current store on its own connection, not adcConnection.
    ''' Returns True only when every chunk executed.
    ''' </summary>
    Public Function UpgradeToV8Database() As Boolean
        ' 5.1.6
        Dim adcTemp As Object = Nothing
        Dim adcCommands As Object = Nothing

        Dim strConn As String = ""
        Dim strSQL As String = ""
        Dim strArray As Object
        Dim strItem As Object
        Dim strSQLCommand As String = ""
        Dim strDBname As String = ""

        Dim intIdx As Integer = 0
        Dim blnIncrease As Boolean = False
        Dim blnOK As Boolean = False

        Do
            Try
                'Changed according to TO-617 database split
                If objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
                    strConn = objMySettings.DBConnectionString

                    If Trim(objMySettings.Database) = "" Then
                        strDBname = SQL_DBNAME
                    Else
                        strDBname = objMySettings.Database
                    End If

                    ' The database is appended without checking, whereas fncGetConnection appends
                    ' it only when absent.
                    strConn &= ";Database=" & strDBname

                    If blnIncrease Then
                        strConn &= ";Connection Timeout=40"
                    End If
                ElseIf objMySettings.DBChoice = enReportTo.ReportToAccess Then
                    ' strFullAccessFilePath and intOutlookVersion must already be set. With
                    ' intOutlookVersion still 0, the Jet 4.0 provider is chosen.
                    If intOutlookVersion < 12 Then
                        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                    Else
                        strConn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                    End If
                End If

                If strConn <> "" Then
                    strSQL = GetUpgradeSQLScript(objMySettings.DBChoice)

                    ' Replace the default db name by the user name.
                    If (strDBname <> "") Then
                        ' strDBname stays "" for Access, so the Access script runs unchanged.
                        strSQL = Replace(strSQL, SQL_DBNAME, strDBname)
                    End If

                    adcTemp = GetConnection()

                    With adcTemp
                        .ConnectionString = strConn
                        .Open()
                    End With

                    adcCommands = GetCommand()

                    With adcCommands
                        .Connection = adcTemp
                        .CommandType = CommandType.Text
                        .CommandTimeout = 320
                    End With

                    strArray = Split(strSQL, "SPLIT")

                    For Each strItem In strArray
                        intIdx += 1

                        strSQLCommand = strItem

                        ' 4.1 - when user is connecting to other servers and databases are pre-populated then adding table creation doesn't work
                        If Trim(strItem) <> "" Then
                            With adcCommands
                                .CommandText = strItem
                                .ExecuteNonQuery()
                            End With
                        End If
                    Next

                    blnOK = True
                End If

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case -2, 847, 1421  'SQL Time out error
                        If blnIncrease = False Then
                            blnIncrease = True

                            If Not (adcTemp Is Nothing) Then
                                If Not (adcTemp.State = ConnectionState.Open) Then
                                    adcTemp.Close()
                                    adcTemp = Nothing
                                End If
                            End If

                            ' The retry reruns the whole script from the first chunk.
                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Call subGlobalErrorHandlerSQL(exSql, Erl, "UpgradeToV8Database_SqlClient", "")
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "UpgradeToV8Database_SqlClient", "")
                End Select

            Catch ex As Exception
                Call subGlobalErrorHandlerGeneric(ex, Erl, "UpgradeToV8Database", "")

            Finally
                If Not (adcCommands Is Nothing) Then
                    adcCommands.Dispose()
                End If
                If Not (adcTemp Is Nothing) Then
                    adcTemp.Close()
                    adcTemp.Dispose()
                End If
                adcTemp = Nothing
                adcCommands = Nothing
            End Try

            Exit Do
        Loop

        Return blnOK
    End Function

    ''' <summary>
    ''' Returns "" when every custom field and list already has a column. tblTABLE in the result is
    ''' a placeholder the caller replaces.
    ''' </summary>
    Public Function GetAddNewCustomFieldsColsSQL(ByVal strTable As String) As String
        On Error GoTo PROC_ERR

        Dim strSQL As String = ""
        Dim strFieldSQL As String = ""
        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList
        Dim blnExists As Boolean

        ' Add Custom Fields
        For Each objCustomField In objGlobalSettings.objCustomFields.dicList.Values
            ' One TOP 1 query per field, each going through subSetupConnection.
            blnExists = DoesCustomFieldExistsInDatabase(strTable, objCustomField.Name)

            If (blnExists = False) Then
                Select Case objCustomField.Type
                    Case "Text"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "TEXT (255)"
                        Else
                            strFieldSQL = "[nvarchar] (255)"
                        End If

                    Case "Note"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "TEXT"
                        Else
                            strFieldSQL = "[ntext]"
                        End If

                    Case "Currency"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "CURRENCY"
                        Else
                            strFieldSQL = "[money] NULL"
                        End If

                    Case "Date/Time"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "DATETIME"
                        Else
                            strFieldSQL = "[datetime] NULL"
                        End If

                    Case "Numeric"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "NUMBER"
                        Else
                            strFieldSQL = "[int] NULL"
                        End If

                    Case "Yes/No"
                        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
                            strFieldSQL = "YESNO"
                        Else
                            strFieldSQL = "[bit] NULL"
                        End If
                End Select

                ' Example on SQL Server: a new Text field "A" and Yes/No field "B" give "[A]
                ' [nvarchar] (255), [B] [bit] NULL".
                If strSQL = "" Then
                    strSQL = "[" & objCustomField.Name & "] " & strFieldSQL
                Else
                    strSQL = strSQL & ", " & "[" & objCustomField.Name & "] " & strFieldSQL
                End If
            End If
        Next

        ' Add list columns
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            strFieldSQL = "TEXT (255)"
        Else
            strFieldSQL = "[nvarchar] (255)"
        End If

        ' Custom lists always get a 255-character text column.
        For Each objCustomList In objGlobalSettings.objCustomLists.DicList.Values
            blnExists = DoesCustomFieldExistsInDatabase(strTable, objCustomList.Name)

            If (blnExists = False) Then
                If strSQL = "" Then
                    strSQL = "[" & objCustomList.Name & "] " & strFieldSQL
                Else
                    strSQL = strSQL & ", " & "[" & objCustomList.Name & "] " & strFieldSQL
                End If
            End If
        Next

        ' If Custom Fields were defined for this table then get the SQL
        If (strSQL <> "") Then
            strSQL = "ALTER TABLE tblTABLE ADD " & strSQL & ";"
        End If

        Return strSQL
PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetAddNewCustomFieldsColsSQL", "")
    End Function


    Public Sub AddNewCustomFieldsToReportedTables()
        On Error GoTo PROC_ERR

        Dim strSQL As String = ""

        ' Update the Appointments report table as needed
        strSQL = GetAddNewCustomFieldsColsSQL("tReportedAppointments")

        If (strSQL <> "") Then
            ' Each table is checked separately, so one may gain columns the other already has.
            Call AddNewColumnsToTables(Replace(strSQL, "tblTABLE", "tReportedAppointments"))
        End If

        ' Update the Tasks report table as needed
        strSQL = GetAddNewCustomFieldsColsSQL("tReportedTasks")

        If (strSQL <> "") Then
            Call AddNewColumnsToTables(Replace(strSQL, "tblTABLE", "tReportedTasks"))
        End If

        Exit Sub

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.GetAddNewCustomFieldsColsSQL", "")
    End Sub

    ' This function assumes that the SQL command contains all the needed column names. May not work with other DBs.
    Public Function AddNewColumnsToTables(ByVal strSQL As String) As Integer
        On Error GoTo PROC_ERR

        ' Create a new SQL Column
        Dim adcCommands As Object = Nothing

        Call subSetupConnection()

        AddNewColumnsToTables = 0

        If Not (adcConnection Is Nothing) Then
            adcCommands = GetCommand()

            With adcCommands
                .connection = adcConnection
                .CommandType = CommandType.Text
                .CommandTimeout = 320
                .CommandText = strSQL
            End With

            ' Returns ExecuteNonQuery's count, which SqlClient reports as -1 for DDL such as ALTER
            ' TABLE. It is 0 when adcConnection is Nothing.
            AddNewColumnsToTables = adcCommands.ExecuteNonQuery()
            adcCommands.Dispose()
            adcCommands = Nothing
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.AddNewColumnsToTables", "")
    End Function

    Public Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String) As Boolean
        On Error GoTo PROC_ERR

        Dim strSQL As String = ""
        Dim sdaCheck As Object = Nothing

        Call subSetupConnection()

        If adcConnection Is Nothing Then
            DoesFieldExist = False
            Exit Function
        Else
            If Not (adcConnection.State = ConnectionState.Open) Then
                adcConnection.Close()
                adcConnection = Nothing
                DoesFieldExist = False
                Exit Function
            End If
        End If

        Dim tblCheck As System.Data.DataTable = New System.Data.DataTable
        Dim idx As Integer

        ' Same schema probe as DoesCustomFieldExistsInDatabase, but this one requires an open
        ' connection.
        strSQL = "Select TOP 1 * from " & tblName
        sdaCheck = GetDataAdapter(strSQL)

        sdaCheck.SelectCommand.CommandTimeout = 90
        sdaCheck.Fill(tblCheck)

        ' Check field exists in table
        idx = tblCheck.Columns.IndexOf(fldName)

        If idx = -1 Then
            ' Field does not exist
            DoesFieldExist = False
        Else
            DoesFieldExist = True
        End If

        tblCheck.Dispose()
        sdaCheck.Dispose()

        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "DB.DoesFieldExist", "")
    End Function

    ' 2.5.0
    Private Sub AddNewFieldsToTable61(ByVal strSQL As String)
        Dim adcTemp As Object = Nothing
        Dim adcCommands As Object = Nothing

        Dim strConn As String = ""
        Dim strArray As Object
        Dim strItem As Object
        Dim strSQLCommand As String = ""
        Dim strDBname As String = ""

        Dim intIdx As Integer = 0
        Dim blnIncrease As Boolean = False

        Do
            Try
                'Changed according to TO-617 database split
                If objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
                    strConn = objMySettings.DBConnectionString

                    If Trim(objMySettings.Database) = "" Then
                        strDBname = SQL_DBNAME
                    Else
                        strDBname = objMySettings.Database
                    End If

                    strConn &= ";Database=" & strDBname

                    If blnIncrease Then
                        strConn &= ";Connection Timeout=40"
                    End If
                ElseIf objMySettings.DBChoice = enReportTo.ReportToAccess Then
                    If intOutlookVersion < 12 Then
                        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                    Else
                        strConn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                    End If
                End If

                If strConn <> "" Then

                    ' Replace the default db name by the user name.
                    If (strDBname <> "") Then
                        strSQL = Replace(strSQL, SQL_DBNAME, strDBname)
                    End If

                    adcTemp = GetConnection()

                    With adcTemp
                        .ConnectionString = strConn
                        .Open()
                    End With

                    adcCommands = GetCommand()

                    With adcCommands
                        .Connection = adcTemp
                        .CommandType = CommandType.Text
                        .CommandTimeout = 320
                    End With

                    strArray = Split(strSQL, "SPLIT")

                    For Each strItem In strArray
                        intIdx += 1

                        strSQLCommand = strItem

                        If Trim(strItem) <> "" Then
                            With adcCommands
                                .CommandText = strItem
                                .ExecuteNonQuery()
                            End With
                        End If
                    Next

                End If

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case -2, 847, 1421  'SQL Time out error
                        If blnIncrease = False Then
                            blnIncrease = True

                            If Not (adcTemp Is Nothing) Then
                                If Not (adcTemp.State = ConnectionState.Open) Then
                                    adcTemp.Close()
                                    adcTemp = Nothing
                                End If
                            End If

                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Call subGlobalErrorHandlerSQL(exSql, Erl, "Global.AddNewFieldsToTableSQL_SqlClient", "")
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "Global.AddNewFieldsToTableSQL_SqlClient", "")
                End Select

            Catch ex As Exception
                Call subGlobalErrorHandlerGeneric(ex, Erl, "Global.AddNewFieldsToTable", "")

            Finally
                If Not (adcCommands Is Nothing) Then
                    adcCommands.Dispose()
                End If
                If Not (adcTemp Is Nothing) Then
                    adcTemp.Close()
                    adcTemp.Dispose()
                End If
                adcTemp = Nothing
                adcCommands = Nothing
            End Try

            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Adds CustomListMandatory to tCustomLists for SQL Server and Azure only. For Access nothing
    ''' runs.
    ''' </summary>
    Public Sub AddNewFieldCustomListTable()
        Dim adcTemp As Object = Nothing
        Dim adcCommands As Object = Nothing

        Dim strConn As String = ""
        Dim strArray As Object
        Dim strItem As Object
        Dim strSQLCommand As String = ""
        Dim strDBname As String = ""

        Dim intIdx As Integer = 0
        Dim blnIncrease As Boolean = False
        Dim strSQL As String = ""

        Do
            Try
                'Changed according to TO-617 database split
                If objMySettings.DBChoice = enReportTo.ReportToMSSQL Or objMySettings.DBChoice = enReportTo.ReportToAzure Then
                    strConn = objMySettings.DBConnectionString

                    If Trim(objMySettings.Database) = "" Then
                        strDBname = SQL_DBNAME
                    Else
                        strDBname = objMySettings.Database
                    End If

                    strConn &= ";Database=" & strDBname

                    If blnIncrease Then
                        strConn &= ";Connection Timeout=40"
                    End If

                    If strConn <> "" Then
                        strSQL = getSQLForAddingMandatoryColumnInCustomListsTable()

                        ' Replace the default db name by the user name.
                        If (strDBname <> "") Then
                            ' Renames the script's USE [TeamTimeSheetDB] to the configured
                            ' database.
                            strSQL = Replace(strSQL, SQL_DBNAME, strDBname)
                        End If

                        adcTemp = GetConnection()

                        With adcTemp
                            .ConnectionString = strConn
                            .Open()
                        End With

                        adcCommands = GetCommand()

                        With adcCommands
                            .Connection = adcTemp
                            .CommandType = CommandType.Text
                            .CommandTimeout = 320
                        End With

                        strArray = Split(strSQL, "SPLIT")

                        For Each strItem In strArray
                            intIdx += 1

                            strSQLCommand = strItem

                            If Trim(strItem) <> "" Then
                                With adcCommands
                                    .CommandText = strItem
                                    .ExecuteNonQuery()
                                End With
                            End If
                        Next

                    End If
                End If

            Catch exSql As SqlClient.SqlException
                Select Case exSql.Number
                    Case -2, 847, 1421  'SQL Time out error
                        If blnIncrease = False Then
                            blnIncrease = True

                            If Not (adcTemp Is Nothing) Then
                                If Not (adcTemp.State = ConnectionState.Open) Then
                                    adcTemp.Close()
                                    adcTemp = Nothing
                                End If
                            End If

                            Continue Do
                        Else
                            'Error time out even after increasing connection time out so exit
                            Call subGlobalErrorHandlerSQL(exSql, Erl, "Global.AddNewFieldCustomListTable_SqlClient", "")
                            Exit Do
                        End If

                    Case Else
                        Call subGlobalErrorHandlerSQL(exSql, Erl, "Global.AddNewFieldCustomListTable_SqlClient", "")
                End Select

            Catch ex As Exception
                Call subGlobalErrorHandlerGeneric(ex, Erl, "Global.AddNewFieldCustomListTable", "")

            Finally
                If Not (adcCommands Is Nothing) Then
                    adcCommands.Dispose()
                End If
                If Not (adcTemp Is Nothing) Then
                    adcTemp.Close()
                    adcTemp.Dispose()
                End If
                adcTemp = Nothing
                adcCommands = Nothing
            End Try

            Exit Do
        Loop
    End Sub

    Public Function getSQLForAddingMandatoryColumnInCustomListsTable() As String
        ' Code to add a new column to tCustomLists in TeamTimeSheetDB
        On Error GoTo PROC_ERR

        ' "SPLIT" makes the USE and the ALTER two batches on one connection. The USE stays in
        ' effect for the ALTER.
        Dim strSQL As String = "use [TeamTimeSheetDB]" & vbNewLine & "SPLIT" & vbNewLine & "ALTER TABLE [dbo].[tCustomLists]  ADD [CustomListMandatory]" & vbTab & "[bit] NULL"

        Return strSQL

PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "getSQLForAddingMandatoryColumnInCustomListsTable", "")
    End Function

    ' Check if a DB connection is or not possible. Will handle SqlClient errors
    ' and return False if a connection cannot be established.
    ' Added 4.1.4 to display error if blnShowError
    Public Function CheckIfSQLServerOffline(Optional ByVal blnShowError As Boolean = False) As Boolean
        ' True unless Open succeeds with objMySettings.DBConnectionString as stored. Every error,
        ' shown or not, returns True.
        Dim sqlcon As SqlClient.SqlConnection = Nothing

        CheckIfSQLServerOffline = True

        Try
            Dim strConn As String = ""

            strConn = objMySettings.DBConnectionString
            sqlcon = New SqlClient.SqlConnection

            With sqlcon
                .ConnectionString = strConn
                .Open()
            End With

            ' Finally still runs after this Return, closing the test connection.
            Return False
        Catch ex As System.Data.SqlClient.SqlException
            Select Case ex.Number
                Case 53, 17142, -1, 2  'MS_SQL Server not started
                    If sqlcon IsNot Nothing Then
                        sqlcon.Close()
                    End If

                    sqlcon = Nothing

                Case Else
                    If blnShowError Then
                        Call subGlobalErrorHandlerSQL(ex, Erl, "CheckIfSQLServerOffline_SqlClient", "")
                    End If

            End Select
        Catch exg As Exception
            If (blnShowError) Then
                Call subGlobalErrorHandlerGeneric(exg, Erl, "CheckIfSQLServerOffline_SqlClient", "")
            End If
        Finally
            If sqlcon IsNot Nothing Then
                sqlcon.Close()
            End If

            sqlcon = Nothing
        End Try

        Return CheckIfSQLServerOffline
    End Function

    ' 11.6.3 Modified to take a specific time into account for the End Date. This
    '       fixes details not appearing in last day of date range reports. This operation
    '       also fixes this problem with Azure
    ' V9.0.6 Fixed problem with Report Date Range not including everything for the last day.
    Public Function GetCorrectDBdateFormat(ByVal dtDate As Date, ByVal blnStart As Boolean) As Object
        ' Month and day are zero-padded and the year written in full: month 3, day 5 become "03"
        ' and "05". Access gets #...# date literals; SQL Server and Azure get quoted strings such
        ' as 'yyyy-03-05 23:59:00'.
        Dim strMonth As String
        Dim strDay As String
        Dim strTime As String

        On Error GoTo PROC_ERR

        ' Seconds stay at 00, so the end bound is 23:59:00 on the given day.
        If blnStart Then
            strTime = "00:00:00"
        Else
            ' Time must always be 23 HOURS 59 MINUTES for the end of the range
            strTime = "23:59:00"
        End If

        strMonth = Month(dtDate)

        If Len(strMonth) = 1 Then
            strMonth = "0" & strMonth
        End If

        strDay = DateAndTime.Day(dtDate)

        If Len(strDay) = 1 Then
            strDay = "0" & strDay
        End If

        ' The value is literal SQL text meant for concatenation into a query, not a parameter.
        If objMySettings.DBChoice = enReportTo.ReportToAccess Then
            Return "#" & Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime & "#"
        Else
            Return "'" & Year(dtDate) & "-" & strMonth & "-" & strDay & " " & strTime & "'"
        End If
PROC_EXIT:
        Exit Function

PROC_ERR:
        Call subGlobalErrorHandler(Err, Erl, "GetCorrectDBdateFormat", "")
    End Function
End Module
