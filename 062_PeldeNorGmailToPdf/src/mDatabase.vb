' Caches Gmail message headers in one SQLite file per account, with one table per mail folder.
' ConnectToLocalDb creates any missing folders, the file and the folder table, then opens the
' shared adcConnectionSQL. getDBRecordsForUIDs and UpdateRecordsInTable each connect, run their
' command and close that connection again. The string helpers shorten text, escape values and turn
' folder names into table names. TableExists and CreateTableInDb apply the same table-name rules,
' so they always refer to the same table.
Imports System.Security.Cryptography
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports PeldeNorFIWrapper64
Imports System.Data.SQLite

Module mDatabase
    ''' <summary>
    ''' A single connection for the whole module. Each call to ConnectToLocalDb replaces it with a
    ''' new open connection, so callers must finish with it before connecting again.
    ''' </summary>
    Public adcConnectionSQL As SqliteConnection

    ''' <summary>
    ''' These match the column names created in CreateTableInDb.
    ''' </summary>
    Public Const GMAIL_UID = "UID"
    Public Const GMAIL_SUBJECT = "EmailSubject"
    Public Const GMAIL_FROM = "EmailFrom"
    Public Const GMAIL_TO = "EmailTo"
    Public Const GMAIL_RECEIVED = "EmailReceived"
    Public Const GMAIL_SIZE = "EmailSize"
    Public Const GMAIL_ATTACHMENTS = "EmailHasAttachments"

    ''' <summary>
    ''' A Nothing argument has Len 0, so it is returned as it is.
    ''' </summary>
    Public Function GetOnly255Characters(ByVal strFileName As String) As String
        On Error GoTo ErrorHandler
        Dim strName As String = ""
        If Len(strFileName) > 255 Then
            strName = Left(strFileName, 255)
        Else
            strName = strFileName
        End If
        Return strName
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.GetOnly255Characters")
        Exit Function
    End Function
    Public Function GetOnly120Characters(ByVal strFileName As String) As String
        On Error GoTo ErrorHandler
        Dim strName As String = ""
        If Len(strFileName) > 120 Then
            strName = Left(strFileName, 120)
        Else
            strName = strFileName
        End If
        Return strName
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "MSOffice.GetOnly120Characters")
        Exit Function
    End Function
    ''' <summary>
    ''' Commas are dropped and single quotes doubled for use inside a quoted SQL literal. For
    ''' example, "O'Neil, J" becomes "O''Neil J".
    ''' </summary>
    Public Function GetSafeDbValue(ByVal strValue As String) As String
        On Error GoTo ErrorHandler
        Dim strGoodValue As String = strValue
        strGoodValue = Replace(strGoodValue, ",", "")
        strGoodValue = Replace(strGoodValue, "'", "''")
        Return strGoodValue
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.GetSafeDbValue")
        Exit Function
    End Function
    ''' <summary>
    ''' Opening brackets, parentheses and braces are removed, while closing ones, spaces and dots
    ''' become underscores. For example, "[Gmail]/All Mail" becomes "Gmail_All_Mail". Different
    ''' names can collide: "a b" and "a.b" both give "a_b".
    ''' </summary>
    Public Function GetSafeTableName(ByVal RawTableName As String) As String
        On Error GoTo ErrorHandler
        Dim strTable As String = RawTableName
        strTable = Replace(strTable, "\", "")
        strTable = Replace(strTable, "/", "")
        strTable = Replace(strTable, "?", "")
        strTable = Replace(strTable, ":", "")
        strTable = Replace(strTable, "|", "")
        strTable = Replace(strTable, "*", "")
        strTable = Replace(strTable, "<", "")
        strTable = Replace(strTable, ">", "")
        strTable = Replace(strTable, "&", "")
        strTable = Replace(strTable, " ", "_")
        strTable = Replace(strTable, ".", "_")
        strTable = Replace(strTable, "[", "")
        strTable = Replace(strTable, "]", "_")
        strTable = Replace(strTable, "(", "")
        strTable = Replace(strTable, ")", "_")
        strTable = Replace(strTable, "{", "")
        strTable = Replace(strTable, "}", "_")
        Return strTable
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.GetSafeTableName")
        Exit Function
    End Function
    ''' <summary>
    ''' The database path below uses GmailUserAddress unchanged, not this sanitized name.
    ''' </summary>
    Public Function GetSafeDatabaseName(ByVal RawDBName As String) As String
        Return Replace(RawDBName, ".", "_")
    End Function

    ''' <summary>
    ''' Assigns and opens adcConnectionSQL for the account's database under AppData\PeldeNor\PeldeNor
    ''' Gmail to PDF Converter\Databases. Missing folders, the file and the folder table are created
    ''' first. Returns True on success, or False after reporting an error.
    ''' </summary>
    Public Function ConnectToLocalDb(ByVal GmailUserAddress As String,
                                     ByVal FolderTableName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim strDBPath As String = ""
        Dim strSQLConnectionString As String = ""
        Dim TempSqlCmd As SQLiteCommand = Nothing
        Dim dbname As String = GetSafeDatabaseName(GmailUserAddress)
        Dim dbfoldername As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) '////////@ CHANGED CSIDL_PROFILE TO CSIDL_APPDATA 
        Dim strAppFolder As String = (fncClearEndSlash(dbfoldername) & "\PeldeNor\")
        If My.Computer.FileSystem.DirectoryExists(strAppFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(strAppFolder)
        End If
        Dim strPTPC As String = System.IO.Path.Combine(strAppFolder, "PeldeNor Gmail to PDF Converter")
        If My.Computer.FileSystem.DirectoryExists(strPTPC) = False Then
            My.Computer.FileSystem.CreateDirectory(strPTPC)
        End If
        Dim strFolder As String = (fncClearEndSlash(strPTPC) & "\Databases\")
        If My.Computer.FileSystem.DirectoryExists(strFolder) = False Then
            My.Computer.FileSystem.CreateDirectory(strFolder)
        End If
        strDBPath = fncClearEndSlash(strFolder) & "\" & GmailUserAddress & ".sqlite"
        strSQLConnectionString = "Data Source=" & strDBPath & ";Version=3;"

        ' A missing file is created when the connection opens. The folder table is then created
        ' unconditionally, while an existing file is checked with TableExists first.
        If My.Computer.FileSystem.FileExists(strDBPath) = False Then
            'Creates the database
            adcConnectionSQL = New SQLiteConnection(strSQLConnectionString)
            adcConnectionSQL.Open()
            System.Threading.Thread.Sleep(1000)
            CreateTableInDb(adcConnectionSQL, FolderTableName)
        Else
            adcConnectionSQL = New SQLiteConnection(strSQLConnectionString)
            adcConnectionSQL.Open()
            If TableExists(adcConnectionSQL, FolderTableName) = False Then
                CreateTableInDb(adcConnectionSQL, FolderTableName)
            End If
        End If
        Return True
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.ConnectToLocalDb")
        Exit Function
    End Function
    ''' <summary>
    ''' The name is passed as a parameter after GetSafeTableName, so the lookup finds the table that
    ''' CreateTableInDb made. On error, the handler runs and the function returns the default,
    ''' False.
    ''' </summary>
    Public Function TableExists(ByVal conn As SQLiteConnection, ByVal tableName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim query = "SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @tableName"

        Using commandCount As New SQLiteCommand(query, conn)
            commandCount.Parameters.AddWithValue("@tableName", GetSafeTableName(tableName))
            Dim result = commandCount.ExecuteScalar()

            If Convert.ToInt32(result) > 0 Then
                Return True
            End If
            Return False
        End Using
        Exit Function
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.TableExists")
        Exit Function
    End Function
    ''' <summary>
    ''' CREATE TABLE IF NOT EXISTS makes a repeated call harmless. Because UID is a primary key,
    ''' inserting a UID that is already present fails.
    ''' </summary>
    Private Sub CreateTableInDb(ByRef objCon As SQLiteConnection, ByVal strTableName As String)
        On Error GoTo ErrorHandler
        Dim tempSQLCMD As SQLiteCommand = Nothing
        tempSQLCMD = objCon.CreateCommand
        strSQL = "CREATE TABLE IF NOT EXISTS [" & GetSafeTableName(strTableName) & "] (UID INT PRIMARY KEY, EmailSubject TEXT, EmailFrom TEXT, EmailTo TEXT, EmailReceived TEXT, EmailSize TEXT, EmailHasAttachments BOOLEAN)"
        tempSQLCMD.CommandText = strSQL
        tempSQLCMD.ExecuteNonQuery()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.CreateTableInDb")
        Exit Sub
    End Sub


    ''' <summary>
    ''' The cached rows of the folder whose UIDs are in the given list (IMAP message infos or UID
    ''' strings). The UIDs go in as parameters; a missing database or table is created empty.
    ''' </summary>
    Public Function getDBRecordsForUIDs(ByVal GmailUserAddress As String, ByVal FolderName As String, ByVal colUids As IEnumerable) As cEmailItems
10:     On Error GoTo ErrorHandler
20:     Dim objItems As New cEmailItems
30:     Dim lstUids As New List(Of String)
40:     For Each objUid As Object In colUids
50:         If TypeOf objUid Is GemBox.Email.Imap.ImapMessageInfo Then
60:             lstUids.Add(CType(objUid, GemBox.Email.Imap.ImapMessageInfo).Uid)
70:         Else
80:             lstUids.Add(CStr(objUid))
90:         End If
100:    Next
110:    If lstUids.Count = 0 Then Return objItems
120:    If Not ConnectToLocalDb(GmailUserAddress, FolderName) Then Return objItems

130:    Dim dtRows As New DataTable
140:    For intStart As Integer = 0 To lstUids.Count - 1 Step 500
150:        Using cmd As SqliteCommand = adcConnectionSQL.CreateCommand()
160:            Dim lstNames As New List(Of String)
170:            For i As Integer = intStart To Math.Min(intStart + 499, lstUids.Count - 1)
180:                lstNames.Add("@u" & i)
190:                cmd.Parameters.AddWithValue("@u" & i, CLng(Val(lstUids(i))))
200:            Next
210:            cmd.CommandText = "SELECT * FROM [" & GetSafeTableName(FolderName) & "] WHERE UID IN (" & String.Join(",", lstNames) & ")"
220:            Using rdr = cmd.ExecuteReader()
230:                dtRows.Load(rdr)
240:            End Using
250:        End Using
260:    Next
270:    adcConnectionSQL.Close()
280:    objItems.FromTable(dtRows)
290:    Return objItems
' The UIDs are queried in batches of at most 500 parameters, which stays below SQLite's limit on
' host parameters. For 1203 UIDs, the batches cover 0–499, 500–999 and 1000–1202 with parameters
' @u0 to @u1202, and every batch appends its rows to dtRows. Val turns a non-numeric UID into 0.
' Erl reports the numbered label of the failing statement, such as 220 for the reader. After the
' handler runs, the function returns Nothing, because no value was assigned.
ErrorHandler:
300:    subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.getDBRecordsForUIDs")
    End Function

    ''' <summary>
    ''' Runs the INSERT that cEmailItems.ToTable built on the folder's table and returns the number
    ''' of rows added.
    ''' </summary>
    Public Function UpdateRecordsInTable(ByVal strSQL As String, ByVal GmailUserAddress As String, ByVal FolderName As String) As Integer
10:     On Error GoTo ErrorHandler
20:     If Not ConnectToLocalDb(GmailUserAddress, FolderName) Then Return 0
30:     Using cmd As SqliteCommand = adcConnectionSQL.CreateCommand()
40:         cmd.CommandText = strSQL
50:         UpdateRecordsInTable = cmd.ExecuteNonQuery()
60:     End Using
70:     adcConnectionSQL.Close()
80:     Exit Function
' After an error, for example a duplicate UID breaking the primary key at label 50, the function
' returns 0.
ErrorHandler:
90:     subGlobalErrorHandler(Err.Description, Err.Number, Erl(), "mDatabase.UpdateRecordsInTable")
    End Function

End Module
