Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text.RegularExpressions

Public Module mDBFunctions
    ''' <summary>
    ''' Default SQL database name, used when objTeamSettings.Database is blank. It is also the
    ''' literal token that fncCreateSQLDB, SubCreatedTablesInAzureDb and UpgradeToV8Database replace
    ''' inside the embedded scripts with the configured name. The scripts must spell it exactly this
    ''' way, because Replace is case-sensitive here.
    ''' </summary>
    Public Const SQL_DBNAME = "PelviVanSettingsDB"
    ''' <summary>
    ''' Resource key passed to ExtractFileFromResTHO when a fresh .mdb is written. The same file
    ''' name is also built into paths literally in IsNewInstall, fncGetConnection, GetUsedDBName and
    ''' GetDatabaseName, so a rename has to touch all of them.
    ''' </summary>
    Public Const DB_ACCESS = "PelviVanSettings.mdb"
    ''' <summary>
    ''' Full path of the .mdb file, written by IsNewInstall and fncGetConnection and read by
    ''' fncGetConnection and UpgradeToV8Database. For the Access choice, one of the first two must
    ''' have run before UpgradeToV8Database, or it opens whatever path was left here.
    ''' </summary>
    Public strFullAccessFilePath As String
    ''' <summary>
    ''' Set to True at the start of every IsNewInstall and fncGetConnection call, and cleared only
    ''' when an existing .mdb or a usable SQL configuration is found, so it reflects the most recent
    ''' of those calls.
    ''' </summary>
    Public blnNewlyAddedDatabase As Boolean
    ''' <summary>
    ''' Database settings dialog opened by fncGetConnection. It is kept between calls so that a
    ''' still-visible instance blocks a second one, while a hidden one is closed, disposed and
    ''' replaced.
    ''' </summary>
    Public fManagerSettingsDB As frmManagerSettingsDB
    ''' <summary>
    ''' Checked by fncGetConnection right after the settings dialog closes; when True, that function
    ''' leaves without producing a connection string.
    ''' </summary>
    Public blnProcessMode As Boolean
    Public blnDBConfigureFromSettings As Boolean ' Indicates that first launch from the Settings is processed
    Public blnDBConfigureFromClientLook As Boolean ' Indicates that first launch from the FromClientLook window is processed
    Public blnExportOldDataToNewDB As Boolean ' Checks if "New DB" button is pressed in Settings
    Public blnDisconnectedNetworkMessageDisplayed As Boolean ' Displays message of under Initialization to cover the case when network is down
    ''' <summary>
    ''' Opened only by subSetupConnection and shared by every query helper here. It is closed and
    ''' cleared by subKillDataObjects, subCloseConnection, CreateNewModifiedDB and the state checks.
    ''' A connection found in any state other than Open is discarded rather than reopened.
    ''' </summary>
    Public adcConnection As Object = Nothing ' global connection object (OleDbConnection or SqlConnection)

    ''' <summary>
    ''' When True, fncGetConnection skips the settings dialog and, for SQL choices with a non-blank
    ''' connection string, treats the database as new so that it gets created. fncGetConnection
    ''' resets it to False after a successful creation.
    ''' </summary>
    Public blnCreateNewDB As Boolean = False
    ''' <summary>
    ''' Identity of the last row processed by the adapter update handlers. Each RowUpdated event
    ''' resets it to 0 and only an insert stores the value read back; fncUpdateDataInDBTable copies
    ''' it out through strID.
    ''' </summary>
    Public newReportedID As Integer = 0
    ''' <summary>
    ''' Returns a new, unopened OleDbConnection for the Access choice or a SqlConnection for SQL
    ''' Server and Azure; any other DBChoice yields Nothing. Callers set ConnectionString and call
    ''' Open through late binding.
    ''' </summary>
    Public Function GetConnection() As Object
        On Error GoTo L0

        Dim objConn As Object = Nothing
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            objConn = New OleDbConnection
        ElseIf (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
            objConn = New SqlConnection
        End If
        GetConnection = objConn

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.GetConnection")
        GoTo L_ERR_EXIT
    End Function

    ''' <summary>
    ''' Same provider switch as GetConnection, returning a command with no connection attached.
    ''' ExecuteSQLCommand and RemoveRecordFromTable attach it to adcConnection, while the script
    ''' runners attach it to their own temporary connection.
    ''' </summary>
    Public Function GetCommand() As Object
        On Error GoTo L0

        Dim objComm As Object = Nothing
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            objComm = New OleDbCommand
        ElseIf (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
            objComm = New SqlCommand
        End If
        GetCommand = objComm
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.GetCommand")
    End Function

    ''' <summary>
    ''' Builds an adapter over the shared adcConnection, so subSetupConnection must already have
    ''' opened it. The global is cast to the provider type that matches the current DBChoice, so a
    ''' connection of the other provider type raises here and goes to the handler.
    ''' </summary>
    Public Function GetDataAdapter(ByVal strSql As String) As Object
        On Error GoTo L0

        Dim objDA As Object = Nothing
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            Dim objConn As OleDbConnection = adcConnection
            objDA = New OleDbDataAdapter(strSql, objConn)
        ElseIf (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
            Dim objConn As SqlConnection = adcConnection
            objDA = New SqlDataAdapter(strSql, objConn)
        End If
        GetDataAdapter = objDA

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.GetDataAdapter")
    End Function

    ''' <summary>
    ''' Overload that binds the adapter to a caller-supplied connection instead of the shared one,
    ''' with the same provider switch and the same cast rule.
    ''' </summary>
    Public Function GetDataAdapter(ByVal strSql As String, ByVal adc As Object) As Object
        On Error GoTo L0

        Dim objDA As Object = Nothing
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            Dim objConn As OleDbConnection = adc
            objDA = New OleDbDataAdapter(strSql, objConn)
        ElseIf (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
            Dim objConn As SqlConnection = adc
            objDA = New SqlDataAdapter(strSql, objConn)
        End If
        GetDataAdapter = objDA

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.GetDataAdapter")
    End Function


    ''' <summary>
    ''' Checks for a column by reading at most one row. Fill loads the table's column schema into
    ''' the DataTable even when no rows come back, so strFieldName is found in Columns whenever the
    ''' table itself can be queried. A missing connection, an empty connection string or a Nothing
    ''' result all give False.
    ''' </summary>
    Public Function DoesCustomFieldExistsInDatabase(tblName As String, strFieldName As String) As Boolean
        On Error GoTo L0

        Dim blnRet As Boolean = False
        Dim dt As DataTable
        Dim strTmpSQL As String = ""

        ' Passing True lets subSetupConnection show the new-database dialogs if no connection
        ' exists yet.
        subSetupConnection(True)
        If adcConnection Is Nothing Then
            blnRet = False
        Else

            ' A connection object with an empty connection string is treated the same as having no
            ' connection.
            If adcConnection.ConnectionString = "" Then blnRet = False : GoTo L_ERR_EXIT

            ' tblName is concatenated into the SQL text, so it must be a plain table name. TOP 1
            ' keeps the read to at most one row on both Access and SQL Server.
            strTmpSQL = "Select TOP 1 * from " & tblName
            dt = fncReturnDBRecordset(strTmpSQL, blnShowNewDBdialogs:=True)
            If Not dt Is Nothing Then
                Dim intTempID As Integer = dt.Columns.IndexOf(strFieldName)
                If intTempID = -1 Then
                    blnRet = False
                Else
                    blnRet = True
                End If

            End If
            If Not dt Is Nothing Then dt.Dispose()
            dt = Nothing

        End If

L_ERR_EXIT:
        DoesCustomFieldExistsInDatabase = blnRet
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.DoesCustomFieldExistsInDatabase")
    End Function

    ''' <summary>
    ''' Runs strSQL on the shared connection and returns True only when exactly one row is affected.
    ''' An UPDATE touching 3 rows gives 3 and therefore False, and statements that report -1, such
    ''' as most DDL, also give False. No connection, or an empty connection string, returns False
    ''' before anything runs.
    ''' </summary>
    Public Function ExecuteSQLCommand(strSQL As String) As Boolean
        On Error GoTo L0

        Dim blnRet As Boolean = False
        subSetupConnection()

        If adcConnection Is Nothing Then Exit Function
        If adcConnection.ConnectionString = "" Then Exit Function

        Dim objComm As Object
        objComm = GetCommand()
        If Not objComm Is Nothing Then
            With objComm
                .Connection = adcConnection
                .CommandType = CommandType.Text
                .CommandText = strSQL
                Dim intExecTest As Integer = .ExecuteNonQuery()
                .Dispose()
                If intExecTest = 1 Then blnRet = True

            End With
        Else
            blnRet = False
        End If

L_ERR_EXIT:
        ExecuteSQLCommand = blnRet
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DBFunctions.ExecuteSQLCommand")
    End Function

    ''' <summary>
    ''' Deletes by numeric ID from tReportedAppointments or tReportedTasks and returns the row count
    ''' from ExecuteNonQuery, or -1 when no connection is available. The ID is passed as a parameter
    ''' but must convert with CInt: "12" becomes 12, while a non-numeric value raises and goes to
    ''' the handler.
    ''' </summary>
    Public Function RemoveRecordFromTable(ByVal strReportID As String, ByVal blnAppointment As Boolean) As Integer
        On Error GoTo L0

        Dim objComm As Object = Nothing
        Dim strSQL As String = ""
        Dim intUpdate As Integer = 0

        Dim strTableName As String = ""
        subSetupConnection()

        If blnAppointment Then
            strTableName = "tReportedAppointments"
        Else
            strTableName = "tReportedTasks"
        End If
        strSQL = "DELETE FROM " & strTableName & " WHERE ID = @ID"

        ' The connection checks run after the SQL text is built, so a missing connection returns
        ' -1 without a command ever being created.
        If adcConnection Is Nothing Then Return -1
        If adcConnection.ConnectionString = "" Then Return -1

        objComm = GetCommand()
        With objComm
            .Connection = adcConnection
            .CommandType = CommandType.Text
            .CommandText = strSQL
            .Parameters.AddWithValue("@ID", CInt(strReportID))
            intUpdate = .ExecuteNonQuery()

        End With
        objComm.Dispose()
        Return intUpdate

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "RemoveRecordFromTable")
    End Function

    ''' <summary>
    ''' Closes and drops the shared connection and ignores any error from Close. The next helper
    ''' that needs data reconnects through subSetupConnection.
    ''' </summary>
    Public Sub subKillDataObjects()
        On Error Resume Next
        If Not adcConnection Is Nothing Then
            adcConnection.Close()
            adcConnection = Nothing
        End If
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Forces a fresh connection by closing the shared one and then reading tGeneralSettings, which
    ''' makes subSetupConnection and fncGetConnection run again, including any database creation or
    ''' template copy. True means that read returned a table.
    ''' </summary>
    Public Function CreateNewModifiedDB(ByVal blnShowNewDBdialogs As Boolean) As Boolean
        On Error GoTo L0

        Dim blnReturn As Boolean = False
        If Not adcConnection Is Nothing Then adcConnection.Close()
        adcConnection = Nothing
        Dim dtTest As DataTable = fncReturnDBRecordset("SELECT * FROM tGeneralSettings", blnShowNewDBdialogs:=blnShowNewDBdialogs)
        If Not dtTest Is Nothing Then
            blnReturn = True
        End If
        dtTest = Nothing

        CreateNewModifiedDB = blnReturn

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Global.CreateNewModifiedDB")
    End Function

    ''' <summary>
    ''' For the Access choice, returns the .mdb path built by appending the file name to the
    ''' configured folder without trimming a trailing slash; for SQL choices, returns the server
    ''' name.
    ''' </summary>
    Private Function GetUsedDBName() As String
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            Return objTeamSettings.DBConnectionString + "\" + "PelviVanSettings.mdb"
        Else
            Return objTeamSettings.Server
        End If
    End Function

    ''' <summary>
    ''' Writes the embedded .mdb template to strDBPath and judges success only by whether the file
    ''' exists afterwards. On success, initial settings are saved with True unless
    ''' blnExportOldDataToNewDB is set.
    ''' </summary>
    Public Function fncCopyNewMDBToFile(strDBPath As String) As Boolean
        On Error GoTo L0
        Dim blnRet As Boolean = False
        ' WriteAllBytes overwrites any file already at strDBPath; fncGetConnection only calls this
        ' when the file is missing.
        ExtractFileFromResTHO(DB_ACCESS, strDBPath) ' Create the actual file when obtaining the full access path!
        blnRet = My.Computer.FileSystem.FileExists(strDBPath)
        If blnRet Then
            If Not objTeamSettings Is Nothing Then
                If Not blnExportOldDataToNewDB Then
                    objTeamSettings.SaveInitialSettings(True) ' To prevent upgrade on new Database on first run
                End If
            End If
        End If
        fncCopyNewMDBToFile = blnRet
L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "DB.fncCopyNewMDBToFile")
    End Function

    ''' <summary>
    ''' Matches the resource name case-insensitively through UCase. Both accepted names write the
    ''' same embedded byte array to strPath, and any other name writes nothing.
    ''' </summary>
    Public Function ExtractFileFromResTHO(strRescID As String, strPath As String) As String
        On Error GoTo L0

        Select Case UCase(strRescID)
            Case "TEAMKBSETTINGS.MDB", "PELVIVANSETTINGS.MDB"
                System.IO.File.WriteAllBytes(strPath, My.Resources.TKBFiles.PelviVanSettings)
            Case Else
        End Select
L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "DB.ExtractFileFromResTHO")

    End Function

    ''' <summary>
    ''' Looks up tblName in the connection's Tables schema. Index 2 of the four restriction values
    ''' is the table-name slot for both OleDb and SqlClient, and the slots left Nothing match
    ''' anything. adcTemp must already be open.
    ''' </summary>
    Public Function CheckIfTableExistsTest(tblName As String, adcTemp As Object) As Boolean
        On Error GoTo L0

        Dim MyConnection As Object = adcTemp


        Dim restrictions(3) As String
        restrictions(2) = tblName

        ' Get the list of tables.
        Dim dtTest As DataTable = MyConnection.GetSchema("Tables", restrictions)

        If dtTest.Rows.Count = 0 Then
            CheckIfTableExistsTest = False
        Else
            CheckIfTableExistsTest = True
        End If
        dtTest.Dispose()

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.CheckIfTableExistsTest")
    End Function

    ''' <summary>
    ''' Same schema lookup on the shared connection, but the connection state is checked first. A
    ''' connection that subSetupConnection could not leave Open is closed and cleared, and the
    ''' result is False. If GetSchema itself raises, the error is swallowed and the table is
    ''' reported as existing.
    ''' </summary>
    Public Function CheckIfTableExists(tblName As String) As Boolean
        On Error GoTo L1

        Dim blnReturn As Boolean = False
        subSetupConnection()
        If adcConnection Is Nothing Then Return False
        If adcConnection.State <> ConnectionState.Open Then
            adcConnection.Close()
            adcConnection = Nothing
            Return False
        End If

        Dim restrictions(3) As String
        restrictions(2) = tblName

        ' From here on, errors no longer jump to L1 and Err.Number is tested by hand, which is why
        ' a failed schema call lands in the True branch.
        On Error Resume Next

        Dim dtTest As DataTable = adcConnection.GetSchema("Tables", restrictions)
        If Err.Number Then
            blnReturn = True
        Else

            If dtTest.Rows.Count = 0 Then
                blnReturn = False
            Else
                blnReturn = True
            End If
        End If
        dtTest.Dispose()
        Err.Clear()

        CheckIfTableExists = blnReturn
L_ERR_EXIT:
        Exit Function
L1:
        subGlobalErrorHandler(Err, Erl, "DB.CheckIfTableExists")
    End Function

    ''' <summary>
    ''' Runs strSource on the shared connection and returns the filled DataTable. The adapter comes
    ''' back through da, so the caller can later pass both to fncUpdateDataInDBTable to save
    ''' changes. No table is returned when no connection can be made or the connection string is
    ''' empty. An error whose text contains "Invalid column" sets blnInvalidColumnName before the
    ''' global handler runs.
    ''' </summary>
    Public Function fncReturnDBRecordset(strSource As String, Optional ByRef da As Object = Nothing, Optional ByVal blnShowNewDBdialogs As Boolean = True, Optional ByRef blnInvalidColumnName As Boolean = False) As DataTable
        On Error GoTo L0

        subSetupConnection(blnShowNewDBdialogs)

        If adcConnection Is Nothing Then
            GoTo L_ERR_EXIT
        End If

        If adcConnection.ConnectionString = "" Then Exit Function

        Dim objAdapter As Object
        objAdapter = GetDataAdapter(strSource)

        Dim objDataSet As New DataTable
        ' This 90-second limit applies to the query only; opening the connection is governed by
        ' subSetupConnection.
        objAdapter.SelectCommand.CommandTimeout = 90 ' 90 Seconds
        objAdapter.Fill(objDataSet)

        If (Err.Number = 5) And (objDataSet.Rows.Count = 0) Then
            objDataSet = Nothing
        End If

        da = objAdapter
L_ERR_EXIT:
        fncReturnDBRecordset = objDataSet
        Exit Function
L0:
        If (InStr(Err.Description, "Invalid column")) > 0 Then
            blnInvalidColumnName = True
        End If
        subGlobalErrorHandler(Err, Erl, "DB.GetRecordset", "Source Table=" & strSource)
    End Function

    ''' <summary>
    ''' Saves the changes in dbTable through the adapter that came from fncReturnDBRecordset. A
    ''' command builder is attached so the adapter can generate INSERT, UPDATE and DELETE from its
    ''' SELECT, quoting names in brackets so that columns with spaces or reserved words still work.
    ''' A row-updated handler reads back the identity of inserted rows into newReportedID, which is
    ''' copied to strID on success.
    ''' </summary>
    Public Function fncUpdateDataInDBTable(ByRef dbTable As DataTable, ByRef da As Object, Optional ByVal strName As String = "", Optional ByRef strID As Integer = 0) As Boolean
        On Error GoTo L4

        Dim blnRet As Boolean = True
        ' Returns before any adapter work. The function result has not been assigned yet, so an
        ' empty table gives False.
        If dbTable.Rows.Count = 0 Then Exit Function
        Dim objOleAdapter As OleDbDataAdapter = Nothing
        Dim objSqlAdapter As SqlDataAdapter = Nothing
        Dim objCommand As Object = Nothing

        ' ----------------------------
        ' Get New Report ID function
        ' ----------------------------
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            ' Creating the builder over da registers it with that adapter, which is what lets
            ' Update generate statements; the builder object is not used again after its quote
            ' characters are set.
            objCommand = New OleDbCommandBuilder(da)
            objCommand.QuotePrefix = "["
            objCommand.QuoteSuffix = "]"

            objOleAdapter = da
            ' The handler fires after each row is sent and, for inserts, queries the new identity
            ' on the same connection that ran the insert.
            AddHandler objOleAdapter.RowUpdated, AddressOf OnRowUpdated
            On Error Resume Next
            objOleAdapter.Update(dbTable)
            ' With Resume Next active, Update failures are inspected here. Error 5 is cleared and
            ' the call returns False; any other error number goes to L4, which disposes the
            ' adapter and reports the error with strName.
            If Err.Number Then
                newReportedID = 0
                blnRet = False
                If Err.Number <> 5 Then
                    GoTo L4
                Else
                    Err.Clear()
                End If
            Else
                ' newReportedID holds the value from the last row processed, so when the last
                ' changed row was an update rather than an insert, strID receives 0.
                strID = newReportedID
            End If
            Err.Clear()
            ' Disposing da here means the adapter from fncReturnDBRecordset cannot be reused for a
            ' second save; fetch a new one first.
            objOleAdapter.Dispose()
        Else
            objSqlAdapter = da
            objCommand = New SqlCommandBuilder(da)
            objCommand.QuotePrefix = "["
            objCommand.QuoteSuffix = "]"

            AddHandler objSqlAdapter.RowUpdated, AddressOf OnRowUpdated1
            ' Same sequence for SQL Server and Azure, using the SqlClient builder and the
            ' OnRowUpdated1 handler.
            On Error Resume Next
            objSqlAdapter.Update(dbTable)
            If Err.Number Then
                newReportedID = 0
                blnRet = False
                If Err.Number <> 5 Then
                    GoTo L4
                Else
                    Err.Clear()
                End If
            Else
                strID = newReportedID
            End If
            Err.Clear()
            objSqlAdapter.Dispose()
        End If

        fncUpdateDataInDBTable = blnRet
        Exit Function

L4:
        If Not objSqlAdapter Is Nothing Then
            objSqlAdapter.Dispose()
            objSqlAdapter = Nothing
        End If
        If Not objOleAdapter Is Nothing Then
            objOleAdapter.Dispose()
            objOleAdapter = Nothing
        End If
        subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTable", strName)
    End Function
    Private Sub OnRowUpdated(ByVal sender As Object, _
                             ByVal args As OleDbRowUpdatedEventArgs)

        On Error GoTo L0

        ' Get identity for inserted row.
        Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand( _
                "SELECT @@IDENTITY", args.Command.Connection)
        newReportedID = 0
        If args.StatementType = StatementType.Insert Then
            newReportedID = fnz(cmd.ExecuteScalar(), VariantType.Integer)
        End If
L_ERR_EXIT:
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTableAccess")
    End Sub
    ''' <summary>
    ''' SqlClient counterpart of OnRowUpdated, with the same reset-then-read rule, run on the
    ''' connection the adapter used.
    ''' </summary>
    Private Sub OnRowUpdated1(ByVal sender As Object, _
                             ByVal args As SqlRowUpdatedEventArgs)

        On Error GoTo L0

        ' Get identity for inserted row.
        Dim cmd As New SqlCommand("SELECT @@IDENTITY", args.Command.Connection)
        newReportedID = 0
        If args.StatementType = StatementType.Insert Then
            newReportedID = fnz(cmd.ExecuteScalar(), VariantType.Integer)
        End If
L_ERR_EXIT:
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTableSQLClient")
    End Sub

    ''' <summary>
    ''' Masks password values before a connection string goes into an error report. The key keeps
    ''' its original spelling and everything up to the next semicolon is replaced, so "Server=s;pwd
    ''' = abc;User Id=u" becomes "Server=s;pwd=*****;User Id=u". An empty string is returned
    ''' unchanged.
    ''' </summary>
    Private Function fncHideConnectionPassword(ByVal strConn As String) As String
        If strConn = "" Then Return strConn
        Return Regex.Replace(strConn, "(Password|Pwd)\s*=[^;]*", "$1=*****", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Makes sure adcConnection is open before any shared query. When no usable connection is left,
    ''' fncGetConnection supplies the string (possibly after dialogs or database creation),
    ''' GetConnection supplies the provider object, and the connection is opened. An empty string
    ''' leaves adcConnection Nothing and, outside admin mode, tells the user the named database is
    ''' unreachable. The loop runs at most twice: only a timeout-class SqlException on the first
    ''' attempt causes a second pass.
    ''' </summary>
    Public Sub subSetupConnection(Optional ByVal blnShowNewDBdialogs As Boolean = True)
        Dim intErrorChecker As Integer = 10
        Dim strConn As String = ""
        intErrorChecker = 20
        Dim blnConnectionTimeOut As Boolean = False
        Do

            intErrorChecker = 30
            Try
                intErrorChecker = 40
                'First check if Active connection is still valid!
                If Not adcConnection Is Nothing Then
                    intErrorChecker = 50
                    If adcConnection.State <> ConnectionState.Open Then
                        ' Any state other than Open leads to a full rebuild from a new connection
                        ' string rather than a reopen.
                        adcConnection.Close()
                        adcConnection = Nothing
                    End If
                    intErrorChecker = 60

                End If


                intErrorChecker = 70
                If adcConnection Is Nothing Then

                    intErrorChecker = 80
                    strConn = fncGetConnection(blnShowNewDBdialogs)
                    intErrorChecker = 90
                    If strConn <> "" Then

                        intErrorChecker = 100
                        adcConnection = GetConnection()
                        intErrorChecker = 110
                        ' Only on the retry pass, after a timeout-class SqlException on the first
                        ' attempt.
                        If blnConnectionTimeOut Then
                            strConn = strConn & ";Connection Timeout=40"
                        End If
                        intErrorChecker = 120
                        adcConnection.ConnectionString = strConn
                        intErrorChecker = 130
                        ' Open is where unreachable servers and timeouts raise; those
                        ' SqlExceptions are sorted by number in the Catch below.
                        adcConnection.Open()
                        intErrorChecker = 140
                    Else
                        intErrorChecker = 150
                        adcConnection = Nothing
                        intErrorChecker = 160
                        Dim strCurDBname As String = GetDatabaseName()
                        intErrorChecker = 170
                        ' GetDatabaseName returns an empty string when no database is configured,
                        ' which suppresses the message.
                        If strCurDBname <> "" Then
                            intErrorChecker = 180
                            If Not IsAdminMode Then
                                intErrorChecker = 190
                                subSendMessage("Live connection to the " & strCurDBname & " not available in your network!")
                                intErrorChecker = 200
                            End If
                            intErrorChecker = 210
                        End If
                        intErrorChecker = 220
                    End If
                    intErrorChecker = 230
                End If
                intErrorChecker = 240
                Exit Do
            Catch ex As SqlException
                intErrorChecker = 250
                Select Case ex.Number
                    ' These error numbers are handled as an unreachable server: the connection is
                    ' dropped without an error report, so callers simply find adcConnection
                    ' Nothing.
                    Case -1, 2, 53, 17142
                        intErrorChecker = 260
                        adcConnection.Close()
                        intErrorChecker = 270
                        adcConnection = Nothing
                        intErrorChecker = 280
                    ' These numbers get one retry. Continue Do returns to the top of the loop,
                    ' after Finally runs, with blnConnectionTimeOut set; a second occurrence is
                    ' reported through subGlobalErrorHandlerSQL.
                    Case -2, 847, 1421
                        intErrorChecker = 290
                        If Not blnConnectionTimeOut Then
                            intErrorChecker = 300
                            blnConnectionTimeOut = True
                            intErrorChecker = 310
                            If Not adcConnection Is Nothing Then
                                intErrorChecker = 320
                                If adcConnection.State <> ConnectionState.Open Then
                                    adcConnection.Close()
                                    adcConnection = Nothing
                                End If

                                intErrorChecker = 330
                            End If
                            intErrorChecker = 340
                            Continue Do
                        Else
                            intErrorChecker = 360
                            subGlobalErrorHandlerSQL(ex, Erl, "subSetupConnectionTimeOut_SqlClient")
                            intErrorChecker = 370
                        End If
                        intErrorChecker = 380
                    Case Else
                        intErrorChecker = 390
                        subGlobalErrorHandlerSQL(ex, Erl, "subSetupConnection_SqlClient")
                        intErrorChecker = 400
                End Select
                intErrorChecker = 410
            Catch ex As Exception
                intErrorChecker = 420
                ' The exception text is read through Err, which the runtime fills from the caught
                ' exception. A message naming the ACE provider opens a help page through
                ' ShowErrorPeldeNorKBSite, a message with the DBNETLIB connect marker drops the
                ' connection quietly, and anything else is reported with the password masked.
                If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
                    intErrorChecker = 430
                    ShowErrorPeldeNorKBSite("https://www.kbvendor.example/kb/the-microsoft-ace-oledb-12-0-provider-is-not-registered-on-the-local-machine-3/", Err.Description, Err.Number, Erl, "DBFunctions.subSetupConnection")
                    intErrorChecker = 440
                ElseIf InStr(Err.Description, "[DBNETLIB][ConnectionOpen (Connect()).]") > 0 Then
                    intErrorChecker = 450
                    adcConnection.Close()
                    intErrorChecker = 460
                    adcConnection = Nothing
                    intErrorChecker = 470
                Else
                    intErrorChecker = 480
                    subGlobalErrorHandlerGeneric(ex, Erl, "DB.Initialize", "strConn=" & fncHideConnectionPassword(strConn))
                    intErrorChecker = 490
                End If
                intErrorChecker = 500
            Finally
                intErrorChecker = 510
            End Try
            ' Every path that does not Continue reaches this point, so the Do exists only for the
            ' single timeout retry.
            Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Reports whether the configured database still has to be set up, using the same test as the
    ''' start of fncGetConnection. For Access, it gives True when the folder is blank or the .mdb is
    ''' missing there, and sets strFullAccessFilePath as a side effect. For SQL choices, it gives
    ''' True only when the connection string is empty. Any other DBChoice gives True.
    ''' </summary>
    Public Function IsNewInstall() As Boolean
        On Error GoTo L0

        blnNewlyAddedDatabase = True
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            strFullAccessFilePath = Trim(objTeamSettings.DBConnectionString)
            If strFullAccessFilePath <> "" Then
                ' Trim is used only for the blank test; the path itself is built from the
                ' untrimmed setting.
                strFullAccessFilePath = fncClearEndSlash(objTeamSettings.DBConnectionString) & "\" & "PelviVanSettings.mdb"
                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then
                    blnNewlyAddedDatabase = False
                End If
            End If
        ElseIf (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
            If objTeamSettings.DBConnectionString <> "" Then
                blnNewlyAddedDatabase = False
            End If
        End If
        Return blnNewlyAddedDatabase
L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "DB.IsNewInstall")
    End Function

    ''' <summary>
    ''' A variable of this type starts at 0, which is SQL_SERVER_OFFLINE, until a check assigns it.
    ''' SQLDBExists never assigns SQL_SERVER_NO_PERMISSION_TO_ACCESS_DB.
    ''' </summary>
    Public Enum SQL_DB_STATE
        SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST = 1 ' This state can be processed fine so folder structure is right, just need to create db and folders
        SQL_SERVER_OFFLINE = 0 ' This is fatal state, MSSQL server is not installed or service is not started or after update like that...
        SQL_SERVER_LOGIN_TIMEOUT = 2 ' Still can be used later, maybe SQL server is temporarily down or some other network issue
        SQL_SERVER_NO_PERMISSION_TO_ACCESS_DB = 3 ' User was created on SQL server and not linked to the database with the needed permissions
    End Enum

    ''' <summary>
    ''' Produces the connection string for subSetupConnection and, in admin mode, does the first-run
    ''' work needed to have a database to connect to. It decides whether the database is new and may
    ''' show the settings dialog. It then either builds an OLE DB string for the .mdb (copying the
    ''' template when it is missing), or checks the SQL server and database and creates them when
    ''' needed, or builds the SQL string from settings. An empty or unassigned result means no
    ''' connection should be attempted.
    ''' </summary>
    Public Function fncGetConnection(Optional blnShowNewDBdialogs As Boolean = True) As String
        On Error GoTo L0

        Dim strDBConn As String
        Dim strReturn As String = ""
        Dim strSQLCreateResult As String
        Dim tmpDBState As SQL_DB_STATE
        Dim blnNoPermissionsToDB As Boolean

        ' New-install test. For Access, the database is new unless the .mdb already exists in the
        ' configured folder. For SQL choices, a blank connection string keeps it True, and a
        ' filled one copies blnCreateNewDB, so an existing SQL configuration counts as new only
        ' while a creation is requested.
        blnNewlyAddedDatabase = True
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            strFullAccessFilePath = Trim(objTeamSettings.DBConnectionString)
            If strFullAccessFilePath <> "" Then
                strFullAccessFilePath = fncClearEndSlash(objTeamSettings.DBConnectionString) & "\" & "PelviVanSettings.mdb"
                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then
                    blnNewlyAddedDatabase = False
                End If
            End If
        Else
            If Trim(objTeamSettings.DBConnectionString) <> "" Then
                blnNewlyAddedDatabase = blnCreateNewDB
            End If
        End If

        ' The dialog appears only when dialogs are allowed, no creation is in progress, the
        ' database is new and the user is in admin mode. Leaving early through L_ERR_EXIT returns
        ' without assigning a result, and the caller's <> "" test treats that like an empty
        ' string.
        If (blnShowNewDBdialogs) And (Not blnCreateNewDB) Then
            If blnNewlyAddedDatabase And IsAdminMode Then
                Dim blnCanShowForm As Boolean = True
                If Not fManagerSettingsDB Is Nothing Then
                    If fManagerSettingsDB.Visible Then
                        blnCanShowForm = False
                    Else
                        fManagerSettingsDB.Close()
                        fManagerSettingsDB.Dispose()
                        fManagerSettingsDB = Nothing
                    End If
                End If
                If blnCanShowForm Then

                    iAdminSections = eAdminSections.DatabaseSettings
                    fManagerSettingsDB = New frmManagerSettingsDB
                    fManagerSettingsDB.ShowDialog()
                End If
                ' The function continues only when blnProcessMode is False and the dialog reports
                ' IsSaved; otherwise it leaves with no string.
                On Error GoTo L0
                If blnProcessMode Then
                    GoTo L_ERR_EXIT
                End If

                If Not fManagerSettingsDB Is Nothing Then
                    If Not fManagerSettingsDB.IsSaved Then
                        GoTo L_ERR_EXIT
                    End If
                End If
            End If
        End If

        On Error GoTo L0
        Select Case objTeamSettings.DBChoice

            Case enReportTo.ReportToAccess

                If My.Computer.FileSystem.FileExists(strFullAccessFilePath) Then

                    ' The version is looked up once and cached in intOutlookVersion. Values below
                    ' 12 select the Jet 4.0 provider and 12 or above the ACE 12.0 provider, so 11
                    ' gives Jet and 16 gives ACE.
                    If intOutlookVersion = 0 Then intOutlookVersion = mOutlookCode.OutlookVersion2(oua)

                    If intOutlookVersion < 12 Then
                        strReturn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                    Else
                        strReturn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                    End If
                Else
                    ' Only an admin on a new install creates the missing file; on any other
                    ' machine a missing file means no connection.
                    If blnNewlyAddedDatabase And IsAdminMode Then
                        fncCopyNewMDBToFile(strFullAccessFilePath)
                        objTeamSettings.SaveSettingsToRegistry()
                        If intOutlookVersion = 0 Then intOutlookVersion = mOutlookCode.OutlookVersion2(oua)
                        If intOutlookVersion < 12 Then
                            strReturn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                        Else
                            strReturn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                        End If
                    Else
                        strReturn = "" ' Access File does not exists and we are not on PC on which is used as database!
                    End If
                End If

            Case enReportTo.ReportToMSSQL, enReportTo.ReportToAzure

                blnNoPermissionsToDB = False
                ' An admin with an existing configuration verifies the server and database first,
                ' and the third argument receives whether tGeneralSettings exists. Because
                ' tmpDBState starts at 0, a failure that SQLDBExists leaves unclassified is
                ' handled as offline. A persisting login timeout matches neither branch and falls
                ' through to building the normal string.
                If (IsAdminMode) And (Not blnNewlyAddedDatabase) Then
                    If Not SQLDBExists(objTeamSettings.DBConnectionString, tmpDBState, blnNoPermissionsToDB) Then
                        If tmpDBState = SQL_DB_STATE.SQL_SERVER_OFFLINE Then
                            strReturn = ""
                            Return strReturn
                        ElseIf tmpDBState = SQL_DB_STATE.SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST Then
                            ' A missing database is created only after the user confirms.
                            ' Answering No returns an empty string, so subSetupConnection leaves
                            ' the connection unset.
                            Dim msgBRet As MsgBoxResult = MsgBox("The specified database '" & objTeamSettings.Database & "' does not exist!" & vbNewLine & "Do you want to continue with a new database?", vbQuestion Or vbYesNo, "Team Knowledgebase Add-in")
                            If msgBRet = vbYes Then
                                blnNewlyAddedDatabase = True
                            Else
                                Return ""
                            End If
                        End If
                    Else
                        ' The database exists; when tGeneralSettings is missing, the database is
                        ' treated as new so that its tables get created below.
                        If Not blnNoPermissionsToDB Then
                            blnNewlyAddedDatabase = True
                        End If
                    End If
                End If

                ' Creation returns the connection string for the new or completed database, and an
                ' empty result ends the call with no string. On success the settings are saved and
                ' the creation request is cleared. The user is then told to wait while a 3-second
                ' pause runs.
                If (blnNewlyAddedDatabase) And (IsAdminMode) Then
                    strSQLCreateResult = fncCreateSQLDB(blnNewDB:=blnNoPermissionsToDB)
                    If strSQLCreateResult = "" Then
                        strReturn = ""
                        Exit Function
                    End If

                    ' Settings are saved only after creation has returned a non-empty string.
                    objTeamSettings.SaveSettingsToRegistry()

                    blnCreateNewDB = False


                    subSendMessage("Configuring your database... this might take a few seconds...")
                    System.Threading.Thread.Sleep(3000)
                    strReturn = strSQLCreateResult
                ElseIf Not blnNewlyAddedDatabase Then
                    strDBConn = objTeamSettings.DBConnectionString

                    Dim strDBName As String
                    ' A blank Database setting falls back to SQL_DBNAME, the same rule as
                    ' GetTimeSheetDadtabaseName.
                    If Trim(objTeamSettings.Database) = "" Then
                        strDBName = SQL_DBNAME
                    Else
                        strDBName = objTeamSettings.Database
                    End If

                    If (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then
                        ' Database= is added only when absent, compared without case. Example with
                        ' Database blank: "Server=s;User Id=u" becomes "Server=s;User
                        ' Id=u;Database=PelviVanSettingsDB".
                        If InStr(LCase(strDBConn), LCase(";Database=")) = 0 Then
                            strDBConn = strDBConn & ";Database=" & strDBName
                        End If
                    End If

                    strReturn = strDBConn
                Else
                    strReturn = "" ' newly MSSQL database has been added. Let program create one for the moment
                End If
            Case Else

        End Select

        fncGetConnection = strReturn


L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "DB.GetCONN")
    End Function

    ''' <summary>
    ''' Creates the SQL database when it is missing and its tables when they are missing, then
    ''' returns the connection string to use: the configured string cut at ;Database by
    ''' RemoveInitialCatalog, plus ;Database= and the configured name. An empty configured
    ''' connection string returns an empty string. CREATE DATABASE runs against the server-level
    ''' string, and the table script runs against the full configured string.
    ''' </summary>
    Public Function fncCreateSQLDB(Optional ByVal blnNewDB As Boolean = False) As String
        On Error GoTo L0

        Dim strSQL As String = ""

        Dim strConn As String = ""
        Dim strDBname As String = ""
        Dim strConnMASTER As String = ""
        Dim dbState As SQL_DB_STATE
        Dim blnNoTalesCreated As Boolean = False
        Dim blnTablesCreated As Boolean

        Dim strFinalDBScript = "CREATE DATABASE [PelviVanSettingsDB]"

        strConn = objTeamSettings.DBConnectionString
        strConnMASTER = RemoveInitialCatalog(strConn)
        strDBname = objTeamSettings.Database

        fncCreateSQLDB = ""
        If strConnMASTER <> "" Then
            ' SQLDBExists checks the name from GetTimeSheetDadtabaseName and reports through
            ' blnNoTalesCreated whether tGeneralSettings is already there. That flag decides
            ' whether the table script runs for an existing database.
            If Not SQLDBExists(strConn, dbState, blnNoTalesCreated) Then
                blnNewDB = True
                strSQL = strFinalDBScript
                ' The script names SQL_DBNAME, and a configured name replaces it; with Database
                ' set to "Sales", the statement becomes CREATE DATABASE [Sales].
                If strDBname <> "" Then
                    strSQL = Replace(strSQL, SQL_DBNAME, strDBname)
                End If
                ExecuteCreateSQLs(strSQL, strConnMASTER)
                If objTeamSettings.DBChoice = enReportTo.ReportToMSSQL Then
                    ' A fixed wait runs between CREATE DATABASE and the table script: 5 seconds
                    ' for SQL Server, 10 for Azure.
                    System.Threading.Thread.Sleep(5000)
                    MsgBox("A new database '" & strDBname & "' has been created successfully under '" & objTeamSettings.Server & " server!", vbInformation, "Team Knowledgebase Add-in")
                ElseIf objTeamSettings.DBChoice = enReportTo.ReportToAzure Then
                    System.Threading.Thread.Sleep(10000)
                    MsgBox("A new database '" & strDBname & "' has been created successfully under '" & objTeamSettings.Server & ".database.windows.net' server!", vbInformation, "Team Knowledgebase Add-in")
                End If
                ' After a new database is created, the table script always runs, against strConn,
                ' the configured connection string.
                blnTablesCreated = SubCreatedTablesInAzureDb(strConn, strDBname)

            Else ' Still create SQL tables if not yet created...
                blnNewDB = False
                ' For an existing database, the table script runs only when tGeneralSettings was
                ' not found.
                If Not blnNoTalesCreated Then blnTablesCreated = SubCreatedTablesInAzureDb(strConn, strDBname)
            End If

            ' Initial settings are saved with False only after the table script succeeded, and not
            ' while blnExportOldDataToNewDB is set.
            If blnTablesCreated Then
                If Not blnExportOldDataToNewDB Then
                    objTeamSettings.SaveInitialSettings(False)
                End If
            End If
            ' The result is built even when the table script failed, so on its own it does not
            ' show that the tables exist.
            fncCreateSQLDB = strConnMASTER & ";Database=" & strDBname
        End If
L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "fncCreateSQLDB")
    End Function

    ''' <summary>
    ''' Create tables when create new database
    ''' </summary>
    Private Function SubCreatedTablesInAzureDb(strConn As String, strNewDBName As String) As Boolean
        ' Loads the table script for the current DBChoice and rewrites SQL_DBNAME to the given
        ' name when one is set. It runs the script on strConn through ExecuteCreateSQLs and
        ' returns that call's success flag; it serves SQL Server as well as Azure.
        On Error GoTo L0

        Dim strTmpSQL As String = ""
        strTmpSQL = GetSQLScript(objTeamSettings.DBChoice)
        If strNewDBName <> "" Then
            strTmpSQL = Replace(strTmpSQL, SQL_DBNAME, strNewDBName)
        End If

        SubCreatedTablesInAzureDb = ExecuteCreateSQLs(strTmpSQL, strConn)
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "SubCreatedTablesInAzureDb")
    End Function


    ''' <summary>
    ''' Runs a multi-statement script on its own temporary connection. The script is split on the
    ''' literal text SPLIT (case-sensitive), and each non-blank piece is sent as a separate command
    ''' with a 180-second timeout, so "A SPLIT B" runs "A " and then " B". True means every piece
    ''' ran. A first timeout-class SqlException retries the whole script with a 40-second connection
    ''' timeout, and a second one ends with False and no report.
    ''' </summary>
    Private Function ExecuteCreateSQLs(strSQL As String, strConn As String) As Boolean
        Dim conTemp As Object = Nothing
        Dim comTemp As Object = Nothing
        Dim sSQLAddons() As Object
        Dim vSQL As Object
        Dim strSQLCommand As String = ""
        Dim blnConnectionTimeOut As Boolean = False

        ExecuteCreateSQLs = False

        Do

            Try
                If blnConnectionTimeOut Then
                    strConn = strConn & ";Connection Timeout=40"
                End If
                conTemp = GetConnection()
                With conTemp
                    .ConnectionString = strConn
                    .Open()
                End With
                comTemp = GetCommand()
                With comTemp
                    .Connection = conTemp
                    .CommandType = CommandType.Text
                    .CommandTimeout = 180 ' Adding 180 seconds to avoid timeout on Azure
                End With

                ' The split token must not occur inside any statement's own text, or that
                ' statement would be cut in two.
                sSQLAddons = Split(strSQL, "SPLIT")
                For Each vSQL In sSQLAddons
                    strSQLCommand = vSQL
                    If Trim(vSQL) <> "" Then
                        With comTemp
                            .CommandText = vSQL
                            .ExecuteNonQuery()
                        End With
                    End If
                Next

                ExecuteCreateSQLs = True
                Exit Do
            Catch ex As SqlException
                Select Case ex.Number
                    Case -2, 847, 1421
                        If Not blnConnectionTimeOut Then
                            blnConnectionTimeOut = True
                            If Not conTemp Is Nothing Then
                                If conTemp.State <> ConnectionState.Open Then
                                    conTemp.Close()
                                    conTemp = Nothing
                                End If
                            End If
                            Continue Do
                        End If
                    Case Else
                        ' Other SQL errors are reported with the piece that was running and the
                        ' masked connection string, and the result stays False.
                        subGlobalErrorHandlerSQL(ex, Erl, "ExecuteCreateSQLs_SqlClient", "Current Task=" & strSQLCommand & vbNewLine & fncHideConnectionPassword(strConn))
                End Select
            Catch ex As Exception
                subGlobalErrorHandlerGeneric(ex, Erl, "ExecuteCreateSQLs", "Current Task=" & strSQLCommand & vbNewLine & fncHideConnectionPassword(strConn))
            Finally
                ' Cleanup runs on every exit, including the Continue Do retry, so each pass starts
                ' with a new connection.
                If Not comTemp Is Nothing Then comTemp.Dispose()
                If Not conTemp Is Nothing Then
                    conTemp.Close()
                    conTemp.Dispose()
                End If
                conTemp = Nothing
                comTemp = Nothing
            End Try
            Exit Do
        Loop
L_ERR_EXIT:
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the embedded creation script for SQL Server or Azure according to
    ''' objTeamSettings.DBChoice; the Access choice yields an empty string.
    ''' </summary>
    Public Function GetSQLScript(ByVal intDBChoice As enReportTo) As String
        On Error GoTo L0

        Dim strTmpSQL As String = ""

        Select Case objTeamSettings.DBChoice
            Case enReportTo.ReportToMSSQL
                strTmpSQL = My.Resources.TKBFiles.TeamKBDB.ToString()
            Case enReportTo.ReportToAzure
                strTmpSQL = My.Resources.TKBFiles.TeamKBDBAzure.ToString()
        End Select

        Return strTmpSQL
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetSQLScript")

    End Function

    ''' <summary>
    ''' Cuts the connection string at the first ";Database", dropping that key and every key after
    ''' it, so "Server=s;Database=d;User Id=u" becomes "Server=s". The match is case-sensitive and
    ''' needs the leading semicolon, so ";database=d", or a string that starts with Database=, is
    ''' returned unchanged.
    ''' </summary>
    Public Function RemoveInitialCatalog(ByVal strConn As String) As String
        Dim returnString As String = strConn
        Dim i As Integer = InStr(returnString, ";Database")
        If i > 0 Then
            returnString = Left(returnString, i - 1)
        End If
        Return returnString
    End Function

    ''' <summary>
    ''' Connects at server level through RemoveInitialCatalog and looks the name up in sys.databases
    ''' with a parameter; a returned database_id above 0 means the database exists. A SqlException,
    ''' including a failure to connect, gives False, and other exceptions are not caught here.
    ''' </summary>
    Public Function CheckDatabaseExists(strConnString As String, databaseName As String) As Boolean
        Dim tmpString As String
        Dim result As Boolean = False
        Dim strConnMASTER As String = ""

        tmpString = "SELECT database_id FROM sys.databases WHERE Name = @Name"
        Try
            ' Open connection to the database
            strConnMASTER = RemoveInitialCatalog(strConnString)
            Using connection As New SqlConnection(strConnMASTER)
                Using command As New SqlCommand(tmpString, connection)
                    command.Parameters.AddWithValue("@Name", databaseName)
                    connection.Open()
                    Dim retObj As Object = command.ExecuteScalar()

                    Dim id As Integer = 0
                    If Not retObj Is Nothing Then
                        Integer.TryParse(retObj.ToString(), id)
                    End If
                    connection.Close()

                    result = If(id > 0, True, False)
                End Using
            End Using

        Catch ex As SqlException
            ' Could not connect to SQL Server
            result = False
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Same lookup on a connection the caller has already opened and still owns. Nothing here opens
    ''' or closes it, which lets SQLDBExists go on using that connection to switch into the
    ''' database.
    ''' </summary>
    Public Function CheckDatabaseExists(ByRef tmpConn As SqlConnection, databaseName As String) As Boolean
        Dim tmpString As String
        Dim result As Boolean = False

        tmpString = "SELECT database_id FROM sys.databases WHERE Name = @Name"
        Try

            Using command As New SqlCommand(tmpString, tmpConn)
                command.Parameters.AddWithValue("@Name", databaseName)
                Dim retObj As Object = command.ExecuteScalar()

                Dim id As Integer = 0
                If Not retObj Is Nothing Then
                    Integer.TryParse(retObj.ToString(), id)
                End If

                result = If(id > 0, True, False)
            End Using

        Catch ex As SqlException
            ' Could not connect to SQL Server
            result = False
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Connects at server level and reports whether the configured database exists, and through
    ''' blnTablesExist whether it contains tGeneralSettings. dbState is written only on failure
    ''' paths: does-not-exist, offline for the unreachable error numbers, or login timeout; on
    ''' success it keeps the caller's value. A first timeout-class error retries with a 40-second
    ''' connection timeout, and Finally closes the connection on each pass.
    ''' </summary>
    Private Function SQLDBExists(strConnString As String, ByRef dbState As SQL_DB_STATE, Optional ByRef blnTablesExist As Boolean = False) As Boolean
        Dim blnConnectionTimeOut As Boolean = False

        Dim strConnMASTER As String = ""
        Dim conTemp As SqlConnection = Nothing
        SQLDBExists = False
        Dim strTmpDatabase As String = ""

        Do

            Try
                If Not conTemp Is Nothing Then
                    If conTemp.State <> ConnectionState.Open Then
                        conTemp.Close()
                        conTemp = Nothing
                    End If
                End If

                ' A new SqlConnection is made on each pass, and the retry pass builds the
                ' server-level string again with the longer timeout.
                conTemp = New SqlConnection()

                strConnMASTER = RemoveInitialCatalog(strConnString)
                If blnConnectionTimeOut Then
                    strConnMASTER = strConnMASTER & ";Connection Timeout=40"
                End If
                With conTemp
                    .ConnectionString = strConnMASTER
                    .Open()
                End With

                strTmpDatabase = GetTimeSheetDadtabaseName()
                ' The Database key inside strConnString is not used for this lookup; the name
                ' comes from the settings.
                If CheckDatabaseExists(conTemp, strTmpDatabase) Then

                    ' ----------------------------------------------------------
                    ' Actually open real database in order to check the tables!
                    ' ----------------------------------------------------------
                    If objTeamSettings.DBChoice = enReportTo.ReportToAzure Then
                        ' For Azure, the check reopens the connection with the full strConnString
                        ' so that it connects straight to the database; for SQL Server,
                        ' ChangeDatabase switches the connection that is already open.
                        conTemp.Close()
                        With conTemp
                            .ConnectionString = strConnString
                            .Open()
                        End With
                    Else
                        conTemp.ChangeDatabase(strTmpDatabase)
                    End If

                    Dim strTestTable As String = "tGeneralSettings"
                    Dim restrictions(3) As String
                    restrictions(2) = strTestTable

                    ' Only tGeneralSettings is checked; no other table is looked at.
                    Dim dtTest As DataTable = conTemp.GetSchema("Tables", restrictions)

                    If dtTest.Rows.Count = 0 Then
                        blnTablesExist = False
                    Else
                        blnTablesExist = True
                    End If
                    dtTest.Dispose()

                    SQLDBExists = True
                Else
                    SQLDBExists = False
                    ' Only this path sets SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST, which
                    ' fncGetConnection answers by asking the user.
                    dbState = SQL_DB_STATE.SQL_SERVER_ONLINE_BUT_DB_DOES_NOT_EXIST ' SQL server exists but database was not created!
                End If
                Exit Do
            Catch ex As SqlException
                Select Case ex.Number
                    Case -1, 2, 53, 17142
                        dbState = SQL_DB_STATE.SQL_SERVER_OFFLINE
                    Case -2, 847, 1421
                        dbState = SQL_DB_STATE.SQL_SERVER_LOGIN_TIMEOUT
                        If Not blnConnectionTimeOut Then
                            blnConnectionTimeOut = True
                            If Not conTemp Is Nothing Then
                                If conTemp.State <> ConnectionState.Open Then
                                    conTemp.Close()
                                    conTemp = Nothing
                                End If
                            End If
                            Continue Do
                        Else
                            subGlobalErrorHandlerSQL(ex, Erl, "SQLDBExists_SqlClient")
                        End If
                    Case Else
                        subGlobalErrorHandlerSQL(ex, Erl, "SQLDBExists_SqlClient")
                End Select
            Catch ex As Exception
                subGlobalErrorHandlerGeneric(ex, Erl, "SQLDBExistsGeneric")
            Finally
                If Not conTemp Is Nothing Then conTemp.Close()
                conTemp = Nothing
            End Try
            Exit Do
        Loop

    End Function

    Public Function GetDatabaseName() As String
        ' Used just for Notification purpose nothing else!
        On Error Resume Next

        ' Builds display text that names the database kind and location, such as SQL Server
        ' database 'Sales'. It stays empty when the relevant setting is blank, and under Resume
        ' Next an error leaves whatever was built so far.
        Dim strRetName As String = ""
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            If objTeamSettings.DBConnectionString <> "" Then
                Dim strAccessDatabasePath As String = ""
                strAccessDatabasePath = fncClearEndSlash(objTeamSettings.DBConnectionString) & "\" & "PelviVanSettings.mdb"
                strRetName = "Access database '" & strAccessDatabasePath & "'"
            End If
        ElseIf objTeamSettings.DBChoice = enReportTo.ReportToMSSQL Then
            If objTeamSettings.Database <> "" Then
                strRetName = "SQL Server database '" & objTeamSettings.Database & "'"
            End If
        ElseIf objTeamSettings.DBChoice = enReportTo.ReportToAzure Then
            If objTeamSettings.Database <> "" Then
                strRetName = "Azure database '" & objTeamSettings.Database & "'"
            End If
        End If

        Return strRetName

    End Function

    Public Function GetTimeSheetDadtabaseName() As String
        On Error GoTo L0

        'Used just for checking if the database exists.

        Dim strRetName As String = ""
        ' A blank or whitespace-only Database setting falls back to SQL_DBNAME; this is the name
        ' SQLDBExists searches for.
        If Trim(objTeamSettings.Database) = "" Then
            strRetName = SQL_DBNAME
        Else
            strRetName = objTeamSettings.Database
        End If

        GetTimeSheetDadtabaseName = strRetName

L_ERR_EXIT:
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "GetHelpdeskDatabaseName")
    End Function

    ''' <summary>
    ''' Same effect as subKillDataObjects: closes and clears the shared connection and discards any
    ''' error from Close.
    ''' </summary>
    Public Sub subCloseConnection()
        On Error Resume Next
        If Not adcConnection Is Nothing Then
            adcConnection.Close()
            adcConnection = Nothing
        End If
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Returns True when the row's value differs from varValue. A DBNull in the row against a real
    ''' value counts as a change; otherwise VB's late-bound &lt;&gt; decides, so 5 and "5" compare
    ''' equal. Errors, such as an unknown field name, go to the global handler.
    ''' </summary>
    Public Function fncCompareFields(ByRef objRow As DataRow, ByVal strFieldName As String, ByVal varValue As Object) As Boolean
        On Error GoTo L0

        Dim varCurentValue As Object
        Dim blnOutput As Boolean = False

        ' Let compare data
        varCurentValue = objRow.Item(strFieldName)
        If IsDBNull(varCurentValue) And Not IsDBNull(varValue) Then
            blnOutput = True
        Else
            If varCurentValue <> varValue Then blnOutput = True
        End If
        fncCompareFields = blnOutput
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "SettingsData.fncCompareFields")
    End Function

    ''' <summary>
    ''' Index-based variant of fncCompareFields. Here errors are swallowed and cleared instead of
    ''' reported, so a bad index or an incomparable pair does not raise to the caller.
    ''' </summary>
    Public Function fncCompareFieldsIndex(ByRef objRow As DataRow, ByVal Index As Integer, ByVal varValue As Object) As Boolean
        On Error Resume Next

        Dim varCurentValue As Object
        Dim blnOutput As Boolean = False

        ' Let compare data
        varCurentValue = objRow.Item(Index)
        If IsDBNull(varCurentValue) And Not IsDBNull(varValue) Then
            blnOutput = True
        Else
            If varCurentValue <> varValue Then blnOutput = True
        End If

        Err.Clear()

        Return blnOutput
    End Function
    ''' <summary>
    ''' Loads the upgrade script text by resource name, chosen by objTeamSettings.DBChoice:
    ''' UpgradeTTODB.SQL for both SQL choices and UpgradeTTODB_MDB.SQL for Access. Any other choice
    ''' gives an empty string.
    ''' </summary>
    Public Function GetUpgradeSQLScript(ByVal intDBChoice As enReportTo) As String
        Dim strTmpSQL As String = ""
        On Error GoTo L0

        Select Case objTeamSettings.DBChoice
            Case enReportTo.ReportToMSSQL, enReportTo.ReportToAzure
                strTmpSQL = ExtractResourceTextContent("UpgradeTTODB.SQL")
            Case enReportTo.ReportToAccess
                strTmpSQL = ExtractResourceTextContent("UpgradeTTODB_MDB.SQL")
        End Select

        GetUpgradeSQLScript = strTmpSQL
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetUpgradeSQLScript")

    End Function

    ''' <summary>
    ''' Runs the upgrade script against the configured database on a temporary connection, splitting
    ''' it on SPLIT and running each non-blank piece with a 320-second timeout. For SQL choices,
    ''' SQL_DBNAME in the script is rewritten to the database name. For Access, the string uses
    ''' strFullAccessFilePath and intOutlookVersion, so IsNewInstall or fncGetConnection must have
    ''' set them first. Retry and cleanup follow ExecuteCreateSQLs, except that a second timeout is
    ''' reported; True means all pieces ran.
    ''' </summary>
    Public Function UpgradeToV8Database() As Boolean
        Dim conTemp As Object = Nothing
        Dim comTemp As Object = Nothing
        Dim strConn As String = ""
        Dim strSQL As String = ""
        Dim strDatabase As String = ""
        Dim sSQLAddons() As Object
        Dim vSQL As Object
        Dim strTMPError As String = ""

        UpgradeToV8Database = False
        Dim blnConnectionTimeout As Boolean = False
        Do
            Try

                If (objTeamSettings.DBChoice = enReportTo.ReportToMSSQL) Or (objTeamSettings.DBChoice = enReportTo.ReportToAzure) Then

                    strConn = objTeamSettings.DBConnectionString
                    If Trim(objTeamSettings.Database) = "" Then
                        strDatabase = SQL_DBNAME
                    Else
                        strDatabase = objTeamSettings.Database
                    End If
                    ' Unlike fncGetConnection, this appends the Database key without checking
                    ' whether the stored string already has one.
                    strConn = strConn & ";Database=" & strDatabase
                    If blnConnectionTimeout Then
                        strConn = strConn & ";Connection Timeout=40"
                    End If
                ElseIf objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                    ' intOutlookVersion is read as it stands, so while it is still 0 the Jet
                    ' provider is chosen.
                    If intOutlookVersion < 12 Then
                        strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePath
                    Else
                        strConn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePath
                    End If
                End If

                If strConn <> "" Then
                    strSQL = GetUpgradeSQLScript(objTeamSettings.DBChoice)
                    ' strDatabase stays empty for Access, so the name rewrite applies only to the
                    ' SQL choices.
                    If strDatabase <> "" Then
                        strSQL = Replace(strSQL, SQL_DBNAME, strDatabase)
                    End If

                    conTemp = GetConnection()
                    With conTemp
                        .ConnectionString = strConn
                        .Open()
                    End With
                    comTemp = GetCommand()
                    With comTemp
                        .Connection = conTemp
                        .CommandType = CommandType.Text
                        .CommandTimeout = 320 ' 320 seconds should be more then enough
                    End With

                    sSQLAddons = Split(strSQL, "SPLIT")
                    Dim intLineCounter As Integer = 0
                    For Each vSQL In sSQLAddons
                        intLineCounter = intLineCounter + 1
                        strTMPError = vSQL
                        If Trim(vSQL) <> "" Then
                            With comTemp
                                .CommandText = vSQL
                                .ExecuteNonQuery()
                            End With
                        End If
                    Next

                    UpgradeToV8Database = True
                End If
                Exit Do
            Catch ex As SqlException
                Select Case ex.Number
                    Case -2, 847, 1421
                        If Not blnConnectionTimeout Then
                            blnConnectionTimeout = True
                            If Not conTemp Is Nothing Then
                                If conTemp.State <> ConnectionState.Open Then
                                    conTemp.Close()
                                    conTemp = Nothing
                                End If
                            End If
                            Continue Do
                        Else
                            subGlobalErrorHandlerSQL(ex, Erl, "UpgradeToV8Database_SqlClient")
                        End If
                    Case Else
                        subGlobalErrorHandlerSQL(ex, Erl, "UpgradeToV8Database_SqlClient")
                End Select
            Catch ex As Exception
                subGlobalErrorHandlerGeneric(ex, Erl, "UpgradeToV8Database")
            Finally
                If Not comTemp Is Nothing Then comTemp.Dispose()
                If Not conTemp Is Nothing Then
                    conTemp.Close()
                    conTemp.Dispose()
                End If
                conTemp = Nothing
                comTemp = Nothing
            End Try
            Exit Do
        Loop


L_ERR_EXIT:
        Exit Function

    End Function

    ''' <summary>
    ''' Builds one ALTER TABLE ... ADD statement for every configured custom field and custom list
    ''' that is not yet a column in strTable, or returns an empty string when none is missing. The
    ''' table name in the result is the literal tblTABLE; strTable is used only for the existence
    ''' checks, each of which queries the database once. On SQL Server, a missing Currency field
    ''' Cost and a missing list Region give: ALTER TABLE tblTABLE ADD [Cost] [money] NULL, [Region]
    ''' [nvarchar] (255);
    ''' </summary>
    Public Function GetAddNewCustomFieldsColsSQL(ByVal strTable As String) As String
        On Error GoTo L_ERR

        Dim strTmpSQL As String = ""
        Dim strTmpColType As String = ""
        Dim blnFieldExists As Boolean
        For Each objTempCustomField As cCustomField In objTeamSettings.objCustomFields.dicList.Values
            blnFieldExists = DoesCustomFieldExistsInDatabase(strTable, objTempCustomField.Name)
            If Not blnFieldExists Then
                ' Field types map to Access or SQL Server column types. A type outside these six
                ' leaves strTmpColType at its previous value, which is "" for the first field.
                Select Case objTempCustomField.Type
                    Case "Text"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "TEXT (255)"
                        Else
                            strTmpColType = "[nvarchar] (255)"
                        End If
                    Case "Note"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "TEXT"
                        Else
                            strTmpColType = "[ntext]"
                        End If
                    Case "Currency"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "CURRENCY"
                        Else
                            strTmpColType = "[money] NULL"
                        End If
                    Case "Date/Time"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "DATETIME"
                        Else
                            strTmpColType = "[datetime] NULL"
                        End If
                    Case "Numeric"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "NUMBER"
                        Else
                            strTmpColType = "[int] NULL"
                        End If
                    Case "Yes/No"
                        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
                            strTmpColType = "YESNO"
                        Else
                            strTmpColType = "[bit] NULL"
                        End If

                End Select
                If strTmpSQL = "" Then
                    strTmpSQL = "[" & objTempCustomField.Name & "] " & strTmpColType
                Else
                    strTmpSQL = strTmpSQL & ", [" & objTempCustomField.Name & "] " & strTmpColType
                End If

            End If

        Next

        ' Custom lists are always added as 255-character text columns.
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            strTmpColType = "TEXT (255)"
        Else
            strTmpColType = "[nvarchar] (255)"
        End If

        For Each objCustomList As cCustomList In objTeamSettings.objCustomLists.DicList.Values
            blnFieldExists = DoesCustomFieldExistsInDatabase(strTable, objCustomList.Name)
            If Not blnFieldExists Then
                If strTmpSQL = "" Then
                    strTmpSQL = "[" & objCustomList.Name & "] " & strTmpColType
                Else
                    strTmpSQL = strTmpSQL & ", [" & objCustomList.Name & "] " & strTmpColType
                End If
            End If
        Next

        If strTmpSQL <> "" Then
            ' Field and list columns share one comma-separated list, so all of them are added in a
            ' single ALTER TABLE.
            strTmpSQL = "ALTER TABLE tblTABLE ADD " & strTmpSQL & ";"
        End If

        GetAddNewCustomFieldsColsSQL = strTmpSQL

L_ERR_EXIT:
        Exit Function
L_ERR:
        subGlobalErrorHandler(Err, Erl, "DB.GetAddNewCustomFieldsColsSQL")
    End Function

    ''' <summary>
    ''' Like DoesCustomFieldExistsInDatabase, but it fills its own adapter on the shared connection
    ''' and returns False straight away when no open connection is available. A failed query goes to
    ''' the handler instead of returning an empty table.
    ''' </summary>
    Public Function DoesFieldExist(ByVal tblName As String, ByVal fldName As String) As Boolean
        On Error GoTo L0

        subSetupConnection()
        If adcConnection Is Nothing Then
            Return False
        End If
        If adcConnection.State <> ConnectionState.Open Then
            adcConnection.Close()
            adcConnection = Nothing
            Return False
        End If

        Dim dtTest As DataTable = New DataTable
        Dim strTmpSQL As String = "Select TOP 1 * from " & tblName

        Dim da As Object = GetDataAdapter(strTmpSQL)
        da.SelectCommand.CommandTimeout = 90 ' 90 seconds
        ' Fill loads the column schema even when the table has no rows, so the column check below
        ' works on empty tables.
        da.Fill(dtTest)

        Dim intTempID As Integer = dtTest.Columns.IndexOf(fldName)
        If intTempID = -1 Then
            DoesFieldExist = False
        Else
            DoesFieldExist = True
        End If

        dtTest.Dispose()
        dtTest = Nothing
        da.Dispose()
        da = Nothing

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "DB.DoesFieldExist")
    End Function

    ''' <summary>
    ''' Returns False only when the configured connection string opens; everything else counts as
    ''' offline. The string is used exactly as stored, with no ;Database= added. The unreachable
    ''' error numbers are never reported, and other errors are reported only when blnShowError is
    ''' True. Leaving the Try through GoTo still runs Finally, which closes the connection.
    ''' </summary>
    Public Function CheckIfSQLServerOffline(Optional ByVal blnShowError As Boolean = False) As Boolean
        Dim conTemp As SqlClient.SqlConnection = Nothing
        CheckIfSQLServerOffline = True
        Try
            Dim strConnection As String = ""
            strConnection = objTeamSettings.DBConnectionString
            conTemp = New SqlClient.SqlConnection
            With conTemp
                .ConnectionString = strConnection
                .Open()
            End With
            CheckIfSQLServerOffline = False
            GoTo L_ERR_EXIT
        Catch ex As SqlException
            Select Case ex.Number
                Case -1, 2, 53, 17142
                    If Not conTemp Is Nothing Then conTemp.Close()
                    conTemp = Nothing
                Case Else
                    If blnShowError Then
                        subGlobalErrorHandlerSQL(ex, Erl, "CheckIfSQLServerOffline_SqlClient")
                    End If
            End Select
        Catch ex As Exception
            If blnShowError Then
                subGlobalErrorHandlerGeneric(ex, Erl, "CheckIfSQLServerOffline_SqlClient")
            End If
        Finally
            If Not conTemp Is Nothing Then conTemp.Close()
            conTemp = Nothing
        End Try
L_ERR_EXIT:
        Exit Function
    End Function

    ''' <summary>
    ''' Turns a date into a literal for SQL text, returned as Object because no type is declared.
    ''' The time part becomes 00:00:00 for a range start or 23:59:00 for a range end, and Access
    ''' gets # delimiters while SQL choices get single quotes. Month 3, day 7 with blnStart False
    ''' gives #Y-03-07 23:59:00# for Access, where Y is the four-digit year, so times after 23:59:00
    ''' on the end day lie outside the end value.
    ''' </summary>
    Public Function GetCorrectDBdateFormat(ByVal dtDate As DateTime, ByVal blnStart As Boolean)
        On Error GoTo L0

        'Actually just add the leading 0 when required

        Dim strTime As String
        If blnStart Then
            strTime = "00:00:00"
        Else
            strTime = "23:59:00"
        End If

        ' Month and Day return integers. Storing them in a String and checking Len gives the zero
        ' padding, so 3 becomes "03" and 11 stays "11".
        Dim strTmpMonth As String = Month(dtDate)
        If Len(strTmpMonth) = 1 Then strTmpMonth = "0" & strTmpMonth
        Dim strTmpDay As String = Microsoft.VisualBasic.Day(dtDate)
        If Len(strTmpDay) = 1 Then strTmpDay = "0" & strTmpDay

        Dim strDate As String = ""
        If objTeamSettings.DBChoice = enReportTo.ReportToAccess Then
            strDate = "#" & Microsoft.VisualBasic.Year(dtDate) & "-" & strTmpMonth & "-" & strTmpDay & " " & strTime & "#"
        Else
            strDate = "'" & Microsoft.VisualBasic.Year(dtDate) & "-" & strTmpMonth & "-" & strTmpDay & " " & strTime & "'"
        End If

        Return strDate

L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "GetCorrectDBdateFormat")

    End Function


#Region "Field Encoding Methods"


    ''' <summary>
    ''' Replaces five punctuation characters with word tokens so that the value can sit inside a
    ''' delimited string; "a:b-c" becomes "a_COLON_b_HYPEN_c". DecodeValue reverses this, and text
    ''' that already contains a token such as _COMMA_ decodes to a comma.
    ''' </summary>
    Public Function EncodeValue(ByVal strValue As Object) As String
        On Error GoTo L0
        'Area to add more char (: , space etc)
        ' Used for text card URL encoding
        Dim strNew As String = strValue

        strNew = Replace(strNew, ":", "_COLON_")
        strNew = Replace(strNew, ";", "_SCOLON_")
        strNew = Replace(strNew, ",", "_COMMA_")
        strNew = Replace(strNew, "|", "_STICK_")
        strNew = Replace(strNew, "-", "_HYPEN_")

        Return strNew
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Global.EncodeValue")
    End Function


    ''' <summary>
    ''' Inverse of EncodeValue. _COLON_ can be replaced before _SCOLON_ because _SCOLON_ does not
    ''' contain _COLON_ (the character before COLON is S), so "x_SCOLON_y" still becomes "x;y".
    ''' </summary>
    Public Function DecodeValue(ByVal strValue As Object) As String
        On Error GoTo L0
        'Area to add more char (: , space etc)
        ' Used for text card URL encoding

        Dim strNew As String = strValue

        strNew = Replace(strNew, "_COLON_", ":")
        strNew = Replace(strNew, "_SCOLON_", ";")
        strNew = Replace(strNew, "_COMMA_", ",")
        strNew = Replace(strNew, "_STICK_", "|")
        strNew = Replace(strNew, "_HYPEN_", "-")

        Return strNew
L_ERR_EXIT:
        Exit Function
L0:
        subGlobalErrorHandler(Err, Erl, "Global.DecodeValue")
    End Function

#End Region


End Module
