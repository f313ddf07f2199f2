' Stand-in for System.Data.OleDb.OleDbCommand (Access through Jet/ACE), which Mono lacks.
' Translates the Jet SQL of CommandText to SQLite (see JetSql.vb) and runs it through
' Mono.Data.Sqlite; "?" and "@name" markers take the parameters by position, as Jet does.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbCommand
        Inherits Global.System.Data.Common.DbCommand
        Implements Global.System.ICloneable

        Private strText As String = ""
        Private objConn As OleDbConnection
        Private objTrans As OleDbTransaction
        Private ReadOnly colParams As New OleDbParameterCollection()
        Private intTimeout As Integer = 30
        Private enType As Global.System.Data.CommandType = Global.System.Data.CommandType.Text
        Private blnVisible As Boolean = True
        Private enUpdated As Global.System.Data.UpdateRowSource = Global.System.Data.UpdateRowSource.Both

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String)
            strText = cmdText
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            strText = cmdText
            objConn = connection
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction)
            strText = cmdText
            objConn = connection
            objTrans = transaction
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return strText
            End Get
            Set(value As String)
                strText = If(value, "")
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return intTimeout
            End Get
            Set(value As Integer)
                intTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As Global.System.Data.CommandType
            Get
                Return enType
            End Get
            Set(value As Global.System.Data.CommandType)
                enType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
            Get
                Return blnVisible
            End Get
            Set(value As Boolean)
                blnVisible = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource As Global.System.Data.UpdateRowSource
            Get
                Return enUpdated
            End Get
            Set(value As Global.System.Data.UpdateRowSource)
                enUpdated = value
            End Set
        End Property

        Public Shadows Property Connection As OleDbConnection
            Get
                Return objConn
            End Get
            Set(value As OleDbConnection)
                objConn = value
            End Set
        End Property

        Protected Overrides Property DbConnection As Global.System.Data.Common.DbConnection
            Get
                Return objConn
            End Get
            Set(value As Global.System.Data.Common.DbConnection)
                objConn = CType(value, OleDbConnection)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return colParams
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As Global.System.Data.Common.DbParameterCollection
            Get
                Return colParams
            End Get
        End Property

        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return objTrans
            End Get
            Set(value As OleDbTransaction)
                objTrans = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As Global.System.Data.Common.DbTransaction
            Get
                Return objTrans
            End Get
            Set(value As Global.System.Data.Common.DbTransaction)
                objTrans = CType(value, OleDbTransaction)
            End Set
        End Property

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Public Shadows Function CreateParameter() As OleDbParameter
            Return New OleDbParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As Global.System.Data.Common.DbParameter
            Return New OleDbParameter()
        End Function

        Public Function Clone() As Object Implements Global.System.ICloneable.Clone
            Dim c As New OleDbCommand(strText, objConn, objTrans)
            c.CommandType = enType
            c.CommandTimeout = intTimeout
            c.UpdatedRowSource = enUpdated
            For Each p As OleDbParameter In colParams
                c.Parameters.Add(CType(p.Clone(), OleDbParameter))
            Next
            Return c
        End Function

        ''' <summary>The SQLite command for the current text and parameters.</summary>
        Private Function Build() As Global.Mono.Data.Sqlite.SqliteCommand
            If objConn Is Nothing Then Throw New Global.System.InvalidOperationException("ExecuteReader: Connection property has not been initialized.")
            objConn.CheckOpen()
            Dim strSql As String = strText
            If enType = Global.System.Data.CommandType.TableDirect Then strSql = "SELECT * FROM [" & strText & "]"
            If enType = Global.System.Data.CommandType.StoredProcedure Then strSql = "SELECT * FROM [" & strText & "]"
            Dim intMarkers As Integer = 0
            Dim strSqlite As String = JetSql.Translate(strSql, intMarkers)
            Dim cmd As New Global.Mono.Data.Sqlite.SqliteCommand(strSqlite, objConn.objSqlite)
            If objTrans IsNot Nothing AndAlso objTrans.objSqlite IsNot Nothing Then cmd.Transaction = objTrans.objSqlite
            Dim lstIn As New Global.System.Collections.Generic.List(Of OleDbParameter)
            For Each p As OleDbParameter In colParams
                If p.Direction = Global.System.Data.ParameterDirection.Input OrElse p.Direction = Global.System.Data.ParameterDirection.InputOutput Then lstIn.Add(p)
            Next
            If intMarkers > lstIn.Count Then
                Throw New OleDbException("No value given for one or more required parameters.", -2147217904)
            End If
            For i As Integer = 0 To intMarkers - 1
                cmd.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter(JetSql.MarkerName(i), JetSql.ToSqliteValue(lstIn(i))))
            Next
            Return cmd
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using cmd = Build()
                Try
                    Dim n As Integer = cmd.ExecuteNonQuery()
                    If JetSql.IsDdl(strText) Then Return -1
                    Return n
                Catch ex As Global.System.Exception
                    Throw OleDbException.From(ex)
                End Try
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using rd = ExecuteReader()
                If rd.Read() AndAlso rd.FieldCount > 0 Then Return rd.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(Global.System.Data.CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(ByVal behavior As Global.System.Data.CommandBehavior) As OleDbDataReader
            Dim cmd = Build()
            Try
                Return New OleDbDataReader(cmd.ExecuteReader(behavior And Not Global.System.Data.CommandBehavior.CloseConnection), cmd, If((behavior And Global.System.Data.CommandBehavior.CloseConnection) <> 0, objConn, Nothing))
            Catch ex As Global.System.Exception
                cmd.Dispose()
                Throw OleDbException.From(ex)
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As Global.System.Data.CommandBehavior) As Global.System.Data.Common.DbDataReader
            Return ExecuteReader(behavior)
        End Function

    End Class

End Namespace
