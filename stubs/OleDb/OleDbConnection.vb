' Stand-in for System.Data.OleDb.OleDbConnection (Access .mdb through Jet/ACE), which Mono lacks.
' Hands on to SQLite through Mono.Data.Sqlite over libsqlite3: the "Data Source" of the connection
' string names the SQLite database file. A file there that is a Jet schema script (text) is turned
' into the database on first open. Linked as source into each part that uses OleDb.
Imports System.IO
Imports System.Text

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits Global.System.Data.Common.DbConnection
        Implements Global.System.ICloneable

        Private strConn As String = ""
        Private strFile As String = ""
        Private enState As Global.System.Data.ConnectionState = Global.System.Data.ConnectionState.Closed
        Friend objSqlite As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return strConn
            End Get
            Set(value As String)
                If enState <> Global.System.Data.ConnectionState.Closed Then Throw New Global.System.InvalidOperationException("The connection is open.")
                strConn = If(value, "")
                strFile = FileFromConnectionString(strConn)
            End Set
        End Property

        Public Overrides ReadOnly Property ConnectionTimeout As Integer
            Get
                Return 15
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return strFile
            End Get
        End Property

        Public ReadOnly Property Provider As String
            Get
                Dim b As New Global.System.Data.Common.DbConnectionStringBuilder()
                b.ConnectionString = strConn
                If b.ContainsKey("Provider") Then Return CStr(b("Provider"))
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return "04.00.0000"
            End Get
        End Property

        Public Overrides ReadOnly Property State As Global.System.Data.ConnectionState
            Get
                Return enState
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New Global.System.NotSupportedException("ChangeDatabase is not supported for an Access database.")
        End Sub

        Public Overrides Sub Open()
            If enState = Global.System.Data.ConnectionState.Open Then Throw New Global.System.InvalidOperationException("The connection is already open.")
            If strFile = "" Then Throw New Global.System.InvalidOperationException("The ConnectionString property has not been initialized.")
            Dim strPath As String = NativePath(strFile)
            If Not File.Exists(strPath) Then
                Throw New OleDbException("Could not find file '" & strFile & "'.", -2147467259)
            End If
            If Not IsSqliteFile(strPath) Then BuildFromScript(strPath)
            Try
                objSqlite = New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & strPath & ";Version=3")
                objSqlite.Open()
            Catch ex As Global.System.Exception
                objSqlite = Nothing
                Throw OleDbException.From(ex)
            End Try
            enState = Global.System.Data.ConnectionState.Open
            OnStateChange(New Global.System.Data.StateChangeEventArgs(Global.System.Data.ConnectionState.Closed, enState))
        End Sub

        Public Overrides Sub Close()
            If objSqlite IsNot Nothing Then
                objSqlite.Close()
                objSqlite.Dispose()
                objSqlite = Nothing
            End If
            If enState <> Global.System.Data.ConnectionState.Closed Then
                enState = Global.System.Data.ConnectionState.Closed
                OnStateChange(New Global.System.Data.StateChangeEventArgs(Global.System.Data.ConnectionState.Open, enState))
            End If
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(BeginDbTransaction(Global.System.Data.IsolationLevel.Unspecified), OleDbTransaction)
        End Function

        Public Shadows Function BeginTransaction(isolationLevel As Global.System.Data.IsolationLevel) As OleDbTransaction
            Return CType(BeginDbTransaction(isolationLevel), OleDbTransaction)
        End Function

        Protected Overrides Function BeginDbTransaction(isolationLevel As Global.System.Data.IsolationLevel) As Global.System.Data.Common.DbTransaction
            CheckOpen()
            Return New OleDbTransaction(Me, objSqlite.BeginTransaction())
        End Function

        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As Global.System.Data.Common.DbCommand
            Return CreateCommand()
        End Function

        Public Function Clone() As Object Implements Global.System.ICloneable.Clone
            Return New OleDbConnection(strConn)
        End Function

        ''' <summary>Tables (restrictions: catalog, schema, name, type) and Columns (catalog, schema, table, column).</summary>
        Public Overrides Function GetSchema() As Global.System.Data.DataTable
            Return GetSchema("MetaDataCollections", Nothing)
        End Function

        Public Overrides Function GetSchema(collectionName As String) As Global.System.Data.DataTable
            Return GetSchema(collectionName, Nothing)
        End Function

        Public Overrides Function GetSchema(collectionName As String, restrictionValues() As String) As Global.System.Data.DataTable
            CheckOpen()
            Select Case UCase(collectionName)
                Case "TABLES"
                    Return SchemaTables(restrictionValues)
                Case "COLUMNS"
                    Return SchemaColumns(restrictionValues)
                Case Else
                    Throw New Global.System.ArgumentException("The requested collection (" & collectionName & ") is not defined.")
            End Select
        End Function

        Public Function GetOleDbSchemaTable(schema As Global.System.Guid, restrictions() As Object) As Global.System.Data.DataTable
            Dim r() As String = Nothing
            If restrictions IsNot Nothing Then
                ReDim r(restrictions.Length - 1)
                For i As Integer = 0 To restrictions.Length - 1
                    If restrictions(i) IsNot Nothing AndAlso Not Global.System.Convert.IsDBNull(restrictions(i)) Then r(i) = CStr(restrictions(i))
                Next
            End If
            If schema = OleDbSchemaGuid.Tables Then Return GetSchema("Tables", r)
            If schema = OleDbSchemaGuid.Columns Then Return GetSchema("Columns", r)
            Throw New Global.System.ArgumentException("The schema is not supported.")
        End Function

        Private Function Restriction(r() As String, i As Integer) As String
            If r Is Nothing OrElse r.Length <= i Then Return Nothing
            Return r(i)
        End Function

        Private Function SchemaTables(r() As String) As Global.System.Data.DataTable
            Dim dt As New Global.System.Data.DataTable("Tables")
            For Each c As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID", "DESCRIPTION"}
                dt.Columns.Add(c, GetType(String))
            Next
            dt.Columns.Add("DATE_CREATED", GetType(Global.System.DateTime))
            dt.Columns.Add("DATE_MODIFIED", GetType(Global.System.DateTime))
            Using cmd As New Global.Mono.Data.Sqlite.SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' ORDER BY name", objSqlite)
                Using rd = cmd.ExecuteReader()
                    While rd.Read()
                        Dim strName As String = rd.GetString(0)
                        Dim strType As String = If(rd.GetString(1) = "view", "VIEW", "TABLE")
                        Dim strR As String = Restriction(r, 2)
                        If strR IsNot Nothing AndAlso Not String.Equals(strR, strName, Global.System.StringComparison.OrdinalIgnoreCase) Then Continue While
                        strR = Restriction(r, 3)
                        If strR IsNot Nothing AndAlso Not String.Equals(strR, strType, Global.System.StringComparison.OrdinalIgnoreCase) Then Continue While
                        dt.Rows.Add(Nothing, Nothing, strName, strType)
                    End While
                End Using
            End Using
            Return dt
        End Function

        Private Function SchemaColumns(r() As String) As Global.System.Data.DataTable
            Dim dt As New Global.System.Data.DataTable("Columns")
            For Each c As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME"}
                dt.Columns.Add(c, GetType(String))
            Next
            dt.Columns.Add("ORDINAL_POSITION", GetType(Long))
            dt.Columns.Add("COLUMN_HASDEFAULT", GetType(Boolean))
            dt.Columns.Add("COLUMN_DEFAULT", GetType(String))
            dt.Columns.Add("IS_NULLABLE", GetType(Boolean))
            dt.Columns.Add("DATA_TYPE", GetType(Integer))
            dt.Columns.Add("TYPE_NAME", GetType(String))
            Dim tables As Global.System.Data.DataTable = SchemaTables(New String() {Nothing, Nothing, Restriction(r, 2), Nothing})
            For Each t As Global.System.Data.DataRow In tables.Rows
                Using cmd As New Global.Mono.Data.Sqlite.SqliteCommand("PRAGMA table_info([" & CStr(t("TABLE_NAME")).Replace("]", "]]") & "])", objSqlite)
                    Using rd = cmd.ExecuteReader()
                        While rd.Read()
                            Dim strCol As String = CStr(rd("name"))
                            Dim strR As String = Restriction(r, 3)
                            If strR IsNot Nothing AndAlso Not String.Equals(strR, strCol, Global.System.StringComparison.OrdinalIgnoreCase) Then Continue While
                            Dim strType As String = Global.System.Convert.ToString(rd("type"))
                            dt.Rows.Add(Nothing, Nothing, t("TABLE_NAME"), strCol, CLng(rd("cid")) + 1, Not Global.System.Convert.IsDBNull(rd("dflt_value")),
                                        Global.System.Convert.ToString(rd("dflt_value")), CLng(rd("notnull")) = 0, CInt(JetSql.OleDbTypeOfDeclared(strType)), strType)
                        End While
                    End Using
                End Using
            Next
            Return dt
        End Function

        Friend Sub CheckOpen()
            If enState <> Global.System.Data.ConnectionState.Open OrElse objSqlite Is Nothing Then
                Throw New Global.System.InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
            End If
        End Sub

        ' ---- the database file ----

        Private Shared Function FileFromConnectionString(ByVal s As String) As String
            If Trim(s) = "" Then Return ""
            Dim b As New Global.System.Data.Common.DbConnectionStringBuilder()
            b.ConnectionString = s
            For Each k As String In {"Data Source", "DataSource", "DBQ"}
                If b.ContainsKey(k) Then Return Trim(CStr(b(k)))
            Next
            Return ""
        End Function

        ''' <summary>A Windows path as the native library can open it: "\" becomes "/", a drive letter
        ''' goes (as MONO_IOMAP does), and each part is matched without case where the exact one is absent.</summary>
        Friend Shared Function NativePath(ByVal strPath As String) As String
            If Path.DirectorySeparatorChar = "\"c Then Return strPath
            Dim p As String = strPath.Replace("\"c, "/"c)
            If p.Length >= 2 AndAlso p(1) = ":"c Then p = p.Substring(2)
            If File.Exists(p) OrElse Directory.Exists(p) Then Return p
            Dim parts() As String = p.Split("/"c)
            Dim cur As String = If(p.StartsWith("/"), "/", ".")
            For i As Integer = 0 To parts.Length - 1
                If parts(i) = "" Then Continue For
                Dim nxt As String = Path.Combine(cur, parts(i))
                If Not (File.Exists(nxt) OrElse Directory.Exists(nxt)) AndAlso Directory.Exists(cur) Then
                    For Each e As String In Directory.GetFileSystemEntries(cur)
                        If String.Equals(Path.GetFileName(e), parts(i), Global.System.StringComparison.OrdinalIgnoreCase) Then nxt = e : Exit For
                    Next
                End If
                cur = nxt
            Next
            Return cur
        End Function

        Private Shared Function IsSqliteFile(ByVal strPath As String) As Boolean
            Dim fi As New FileInfo(strPath)
            If fi.Length = 0 Then Return True
            Dim head(15) As Byte
            Using fs As New FileStream(strPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                If fs.Read(head, 0, 16) < 16 Then Return False
            End Using
            Return Encoding.ASCII.GetString(head, 0, 15) = "SQLite format 3"
        End Function

        ''' <summary>The file holds a Jet schema script (statements ended by ";"): it is run into a new
        ''' SQLite database, which then takes the file's place.</summary>
        Private Shared Sub BuildFromScript(ByVal strPath As String)
            Dim strScript As String = File.ReadAllText(strPath)
            Dim strTmp As String = strPath & ".building"
            If File.Exists(strTmp) Then File.Delete(strTmp)
            Try
                Using c As New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & strTmp & ";Version=3")
                    c.Open()
                    Using tr = c.BeginTransaction()
                        For Each strStmt As String In JetSql.SplitStatements(strScript)
                            Using cmd As New Global.Mono.Data.Sqlite.SqliteCommand(JetSql.Translate(strStmt, Nothing), c, tr)
                                cmd.ExecuteNonQuery()
                            End Using
                        Next
                        tr.Commit()
                    End Using
                End Using
            Catch ex As Global.System.Exception
                If File.Exists(strTmp) Then File.Delete(strTmp)
                Throw New OleDbException("Unrecognized database format '" & strPath & "'. " & ex.Message, -2147467259)
            End Try
            File.Copy(strTmp, strPath, True)
            File.Delete(strTmp)
        End Sub

    End Class

End Namespace
