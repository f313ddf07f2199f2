Imports PeldeNor.TeamIssueTrackerHelper

''' <summary>
''' Module-wide state: a single shared OLAP connection, the database file path and a cancel flag
''' that the fill loop checks.
''' </summary>
Public Module mDBCode

    Public strFullAccessFilePathOLAP As String = ""
    '=========================================
    'Connection to MDB OLAP
    Public adcConnectionOLAP As OleDb.OleDbConnection
    Public blnCancelProcessing As Boolean

    ''' <summary>
    ''' Runs one DDL statement against the OLAP file. It always opens a new connection first, which
    ''' replaces any connection held in adcConnectionOLAP.
    ''' </summary>
    Public Sub AddNewColumnToTable(ByVal strSQL As String)
        On Error GoTo L0
        '---------------------------------------------------------------

        If subSetConnectionForOLAPDatabase() = False Then
            Exit Sub
        End If

        If Not adcConnectionOLAP Is Nothing Then
            Dim cmd As New OleDb.OleDbCommand(strSQL, adcConnectionOLAP)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            cmd = Nothing
        End If

        Exit Sub
L0:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.AddNewColumnToTable", "SQL = " & strSQL)
    End Sub

    ''' <summary>
    ''' Returns True only when Open succeeds. On any error it returns False, so callers must check
    ''' the result before using adcConnectionOLAP.
    ''' </summary>
    Public Function subSetConnectionForOLAPDatabase() As Boolean
        On Error GoTo L0
        '---------------------------------------------------------------

        Dim blnOK As Boolean = False
        ' The trailing slash is removed first so the joined path never contains a doubled
        ' backslash.
        strFullAccessFilePathOLAP = TeamIssueTrackerHelper.fncClearEndSlash(getLocalOLAPDB()) & "\TeamIssueTrackerTickets.mdb"

        Dim strConnection As String

        ' Below version 12 the Jet 4.0 provider is used; from 12 upward the ACE 12.0 provider is
        ' used.
        If intOutlookVersion < 12 Then
            strConnection = "Provider=" & "Microsoft.Jet.OLEDB.4.0;Data Source=" & strFullAccessFilePathOLAP
        Else
            strConnection = "Provider=" & "Microsoft.ACE.OLEDB.12.0;Data Source=" & strFullAccessFilePathOLAP
        End If
        adcConnectionOLAP = New OleDb.OleDbConnection

        adcConnectionOLAP.ConnectionString = strConnection
        adcConnectionOLAP.Open()
        blnOK = True
        Return blnOK

L0:
        ' A missing ACE provider is shown through the help dialog instead of the generic handler.
        ' The error is then cleared so it is not reported twice.
        If InStr(Err.Description, "Microsoft.ACE.OLEDB.12.0") > 0 Then
            ShowErrorPeldeNorKBSite(mErrorKBDialog.KB_400, Err.Description, Err.Number, Erl(), "DB.subSetConnectionForOLAPDatabase")
            Err.Clear()
        Else
            TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.subSetConnectionForOLAPDatabase", "")
        End If
    End Function

    ''' <summary>
    ''' Reuses the open connection when one exists with a connection string, and connects otherwise.
    ''' Returns Nothing if the connection cannot be made. The adapter is handed back through da so
    ''' the same SELECT can drive a later Update.
    ''' </summary>
    Public Function fncReturnDBRecordsetOLAP(ByVal strSource As String, Optional ByRef da As OleDb.OleDbDataAdapter = Nothing) As DataTable
        On Error GoTo L0
        '---------------------------------------------------------------
        Dim blnOK As Boolean = True

        If adcConnectionOLAP Is Nothing Then
            blnOK = subSetConnectionForOLAPDatabase()
        Else
            blnOK = True
            If Not adcConnectionOLAP.ConnectionString = "" Then
            Else
                blnOK = subSetConnectionForOLAPDatabase()
            End If
        End If

        If blnOK = False Then Exit Function

        Dim dataAdapter As OleDb.OleDbDataAdapter
        dataAdapter = New OleDb.OleDbDataAdapter(strSource, adcConnectionOLAP)
        Dim dbTable As DataTable = New DataTable
        dataAdapter.Fill(dbTable)

        fncReturnDBRecordsetOLAP = dbTable
        da = dataAdapter

        Exit Function
L0:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.fncReturnDBRecordsetOLAP", "")
    End Function

    ''' <summary>
    ''' The command builder derives INSERT and UPDATE commands from the adapter's SELECT. So da must
    ''' be the adapter that filled dbTable. The adapter is disposed afterwards and cannot be reused.
    ''' </summary>
    Public Function fncUpdateDataInDBTable(ByRef dbTable As DataTable, ByRef da As OleDb.OleDbDataAdapter, Optional ByVal strName As String = "") As Boolean
        On Error GoTo L0

        Dim cb As New OleDb.OleDbCommandBuilder(da)
        ' Brackets quote column names that contain spaces or reserved words.
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"
        da.Update(dbTable)
        da.Dispose()

        Exit Function
L0:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.fncUpdateDataInDBTable", strName)
    End Function

    ''' <summary>
    ''' Can be called when no connection exists. Resetting to Nothing makes the next fetch open a
    ''' new connection.
    ''' </summary>
    Public Sub subCloseConnectionOLAP()
        On Error Resume Next
        '---------------------------------------------------------------
        If Not adcConnectionOLAP Is Nothing Then
            adcConnectionOLAP.Close()
            adcConnectionOLAP.Dispose()

            adcConnectionOLAP = Nothing
        End If
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Example: "Cost. Center" becomes "Cost Center" and then "Cost_Center". Lists and fields both
    ''' pass through here, so their column names follow the same rule.
    ''' </summary>
    Public Function GetSQLFriendlyField(ByVal strField As String) As String
        Dim strTemp As String = Replace(strField, ".", "")
        GetSQLFriendlyField = Replace(strTemp, " ", "_")
    End Function

    ''' <summary>
    ''' Success is judged only by whether the file exists after extraction.
    ''' </summary>
    Public Function fncCopyNewOLAP_MDBToFile(ByVal strDBPath As String) As Boolean
        On Error GoTo L0
        '---------------------------------------------------------------

        ExtractOLAP_MDB(strDBPath)
        ' The template ships as its schema script (Resources\OLAP.sql): written where the extract
        ' left no file or an empty one, the Access stand-in builds tblTable from it when the file is first opened.
        If Not My.Computer.FileSystem.FileExists(strDBPath) OrElse FileLen(strDBPath) = 0 Then System.IO.File.WriteAllText(strDBPath, My.Resources.Resources.OLAPSchema)

        If My.Computer.FileSystem.FileExists(strDBPath) Then
            Return True
        Else
            Return False
        End If

        Exit Function
L0:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.fncCopyNewOLAP_MDBToFile", "")
    End Function

    ''' <summary>
    ''' Builds one ALTER TABLE statement that adds every custom list and field. Returns "" when
    ''' there is nothing to add. Example: a list "Site" and a Number field "Hours Left" give "ALTER
    ''' TABLE tblTable ADD [Site] TEXT, [Hours_Left] NUMBER;".
    ''' </summary>
    Public Function GetAddNewCustomFieldsColsSQL() As String
        On Error GoTo L6
        Dim strSQL As String = "", strType As String = ""
        '---------------------------------------------------------------
        '10        'Text
        '20        'Note
        '30        'Currency
        '40        'Date/Time
        '50        'Number
        '60        'Yes/No

        If objTeamSettings.objCustomLists.DicList.Count > 0 Then
            ' Every custom list is stored as text, so the type is set once before the loop.
            strType = "TEXT"
            For Each [Single] As cSingleList In objTeamSettings.objCustomLists.DicList.Values
                If strSQL = "" Then
                    strSQL = "[" & GetSQLFriendlyField([Single].ListName) & "] " & strType
                Else
                    strSQL = strSQL & ", [" & GetSQLFriendlyField([Single].ListName) & "] " & strType
                End If
            Next
        End If
        '=========================================================================================================================================
        If objTeamSettings.objCustomFields.dicList.Count > 0 Then

            For Each objField As cCustomField In objTeamSettings.objCustomFields.dicList.Values

                ' Note fields get no column at all.
                If objField.Type <> "Note" Then

                    Select Case objField.Type
                        Case "Text"
                            strType = "TEXT"
                        Case "Note"
                            strType = "TEXT"
                        Case "Currency"
                            strType = "CURRENCY"
                        Case "Date/Time"
                            strType = "DATETIME"
                        Case "Number"
                            strType = "NUMBER"
                        Case "Yes/No"
                            strType = "YESNO"
                    End Select

                    If strSQL = "" Then
                        strSQL = "[" & GetSQLFriendlyField(objField.Name) & "] " & strType
                    Else
                        strSQL = strSQL & ", [" & GetSQLFriendlyField(objField.Name) & "] " & strType
                    End If
                End If
            Next
        End If
        '=========================================================================================================================================

        If strSQL <> "" Then
            strSQL = "ALTER TABLE tblTable ADD " & strSQL & ";"
        End If

        GetAddNewCustomFieldsColsSQL = strSQL
        Exit Function
L6:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DB.GetAddNewCustomFieldsColsSQL", "")
    End Function
    ''' <summary>
    ''' Order: extract an empty file, add the custom columns, load tblTable, add one row per ticket,
    ''' write all rows in one Update, then close. A Nothing dictionary exits before any file work.
    ''' An empty one still extracts the file when blnCreateDB is True.
    ''' </summary>
    Public Sub subFillDataToDB(ByRef dicTickets As Dictionary(Of String, cSearchData), ByVal blnCreateDB As Boolean, ByRef pb As ProgressBar, ByRef lblProgressMain As Label)
        On Error GoTo L0
        '---------------------------------------------------------------
        Dim dbTable As DataTable = Nothing
        Dim objData As cSearchData
        Dim objValue As Object
        Dim objValueTimeline As Object
        Dim objoMapping As cMappings
        Dim intRows As Integer = 0
        Dim blnFirstRow As Boolean = False
        Dim dbRow As DataRow = Nothing
        Dim dbAdapter As OleDb.OleDbDataAdapter = Nothing
        Dim lngProgress As Long

        If dicTickets Is Nothing Then
            Exit Sub
        Else

        End If


        '------------------------------------------------------
        strFullAccessFilePathOLAP = TeamIssueTrackerHelper.fncClearEndSlash(getLocalOLAPDB()) & "\TeamIssueTrackerTickets.mdb"

        '------------------------------------------------------
        objoMapping = objSelectedConfigureList.Mappings

        '------------------------------------------------------
        'Extract the empty MDB
        If blnCreateDB = True Then
            '---------------------------------------------------------
            If fncCopyNewOLAP_MDBToFile(strFullAccessFilePathOLAP) = False Then Exit Sub
        End If

        If dicTickets.Count <= 0 Then

        Else
            ' Columns are added only to a freshly extracted file. When blnCreateDB is False, the
            ' existing table is used as it stands.
            If blnCreateDB = True Then

                'Add new column to table if needed by customer
                Dim strSQL As String = ""

                strSQL = GetAddNewCustomFieldsColsSQL()

                If strSQL <> "" Then
                    AddNewColumnToTable(strSQL)
                End If
            End If

            ' dbAdapter is returned here and is required by the Update below.
            dbTable = fncReturnDBRecordsetOLAP("Select * from tblTable", dbAdapter)

            If Not dbTable Is Nothing Then
                ' Lets the form repaint and handle a Cancel click before the loop starts.
                Application.DoEvents()
                'initialise progress bar
                pb.Value = 0
                ' lngProgress counts only non-Nothing tickets, so it never passes this maximum.
                pb.Maximum = dicTickets.Count
                pb.Minimum = 0
                pb.Visible = True

                lblProgressMain.Text = "Generating table and database file..."
                lblProgressMain.Visible = True

                For Each objData In dicTickets.Values
                    ' Counts every visited entry, including Nothing entries and the one on which
                    ' cancel is seen.
                    intRecordCount = intRecordCount + 1
                    Application.DoEvents()

                    ' Cancelling stops adding rows, but the rows already added are still written
                    ' below.
                    If blnCancelProcessing = True Then
                        Exit For
                    End If

                    If objData Is Nothing Then
                    Else
                        With dbTable
                            intRows = 0
                            ' Appends a row with default values that ToRS then fills from the
                            ' mappings.
                            dbRow = dbTable.Rows.Add()
                            blnFirstRow = False

                            objData.ToRS(dbRow, objoMapping)

                            lngProgress = lngProgress + 1
                            pb.Value = lngProgress
                        End With
                    End If
                Next

                ' All rows reach the database in this single batch. Nothing is written while the
                ' loop runs.
                fncUpdateDataInDBTable(dbTable, dbAdapter)

                dbTable.Clear()
                subCloseConnectionOLAP()

            End If
        End If
        objValue = Nothing
        objValueTimeline = Nothing
        '------------------------------------------------------
        dbTable = Nothing
        objData = Nothing
        Exit Sub
L0:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DBHelper.FillData", "")
    End Sub

    ''' <summary>
    ''' Maps internal field names to display captions. Names not listed are returned unchanged.
    ''' </summary>
    Public Function GetOutlookFieldCaption(ByVal strFieldName As String) As String
        On Error GoTo L56
        '---------------------------------------------------------------
        Dim strName As String = ""

        Select Case strFieldName
            Case "ID"
                strName = "Ticket ID"
            Case "Author"
                strName = "Author"
            Case "PrefixCode"
                strName = "Prefix Code"
            Case "AssignTo"
                strName = "Technician"
            Case "SenderName"
                strName = "Caller Name"
            Case "SenderEmailAddress"
                strName = "Caller Email"
            Case "SenderContactNumber"
                strName = "Caller Phone"
            Case "SenderCompanyName"
                strName = "Caller Company"
            Case "DueDate"
                strName = "Due Date"
            Case "Created"
                strName = "Created Date"
            Case "Modified"
                strName = "Modified Date"
            Case "ProblemCategory"
                strName = "Problem Category"
            Case "ProblemType"
                strName = "Problem Type"

            Case "ProblemStatus"
                strName = "Problem Status"
            Case "Rate"
                strName = "Ticket Rate"
            Case "Resolved"
                strName = "Resolved"
            Case "TicketType"
                strName = "Ticket Type"
            Case "ResolvedDate"
                strName = "Resolved Date"

            Case "Subject"
                strName = "Subject"
            Case "TimeSpent"
                strName = "Time Spent"
            Case "TotalCost"
                strName = "Total Cost"


                'Open, Resolution, Elapsed Duration Time (Mins, Hrs)
            Case "OpenDuration"
                ' Each duration has a minutes variant and an "Hr" variant.
                strName = "Open Duration (Mins)"
            Case "OpenDurationHr"
                strName = "Open Duration (Hrs)"

            Case "ResolutionDuration"
                strName = "Resolution Duration (Mins)"
            Case "ResolutionDurationHr"
                strName = "Resolution Duration (Hrs)"

            Case "ElapsedDuration"
                strName = "Elapsed Duration (Mins)"
            Case "ElapsedDurationHr"
                strName = "Elapsed Duration (Hrs)"

            Case Else
                strName = strFieldName
        End Select

        GetOutlookFieldCaption = strName
        Exit Function
L56:
        TeamIssueTrackerHelper.subGlobalErrorHandler(Err, Erl, "DataStructure.GetOutlookFieldCaption", "")
    End Function

End Module
