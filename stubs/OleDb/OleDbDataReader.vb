' Stand-in for System.Data.OleDb.OleDbDataReader (Access through Jet/ACE), which Mono lacks.
' Reads through Mono.Data.Sqlite's reader; a Jet "Long Integer" column (INTEGER, LONG, COUNTER,
' AUTOINCREMENT) comes back as Int32, as Jet gives it.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbDataReader
        Inherits Global.System.Data.Common.DbDataReader

        Private rd As Global.Mono.Data.Sqlite.SqliteDataReader
        Private cmd As Global.Mono.Data.Sqlite.SqliteCommand
        Private connClose As OleDbConnection
        Private arrInt32() As Boolean

        Friend Sub New(ByVal reader As Global.Mono.Data.Sqlite.SqliteDataReader, ByVal command As Global.Mono.Data.Sqlite.SqliteCommand, ByVal closeConnection As OleDbConnection)
            rd = reader
            cmd = command
            connClose = closeConnection
            ReadLayout()
        End Sub

        Private Sub ReadLayout()
            ReDim arrInt32(Math.Max(rd.FieldCount, 1) - 1)
            For i As Integer = 0 To rd.FieldCount - 1
                Dim strT As String = ""
                Try
                    strT = UCase(rd.GetDataTypeName(i))
                Catch
                End Try
                arrInt32(i) = JetSql.IsJetLong(strT)
            Next
        End Sub

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return rd.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return rd.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return rd Is Nothing OrElse rd.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return rd.RecordsAffected
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Sub Close()
            If rd IsNot Nothing AndAlso Not rd.IsClosed Then rd.Close()
            If cmd IsNot Nothing Then cmd.Dispose() : cmd = Nothing
            If connClose IsNot Nothing Then connClose.Close() : connClose = Nothing
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Function Read() As Boolean
            Try
                Return rd.Read()
            Catch ex As Global.System.Exception
                Throw OleDbException.From(ex)
            End Try
        End Function

        Public Overrides Function NextResult() As Boolean
            Dim b As Boolean = rd.NextResult()
            If b Then ReadLayout()
            Return b
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return rd.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return rd.GetOrdinal(name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return rd.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Global.System.Type
            If arrInt32(ordinal) Then Return GetType(Integer)
            Return rd.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Dim v As Object = rd.GetValue(ordinal)
            If arrInt32(ordinal) AndAlso TypeOf v Is Long Then
                Dim l As Long = CLng(v)
                If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
            End If
            Return v
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim n As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return rd.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return Global.System.Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Global.System.Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return rd.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Global.System.Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return rd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return Global.System.Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Global.System.Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Global.System.Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Global.System.Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Global.System.Guid
            Return rd.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Global.System.Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Global.System.Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Global.System.Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Global.System.Convert.ToString(GetValue(ordinal))
        End Function

        Public Overrides Function GetEnumerator() As Global.System.Collections.IEnumerator
            Return New Global.System.Data.Common.DbEnumerator(Me)
        End Function

        ''' <summary>The SQLite schema, with the Jet "Long Integer" columns given as Int32.</summary>
        Public Overrides Function GetSchemaTable() As Global.System.Data.DataTable
            Dim dt As Global.System.Data.DataTable = rd.GetSchemaTable()
            If dt Is Nothing Then Return Nothing
            For i As Integer = 0 To Math.Min(dt.Rows.Count, arrInt32.Length) - 1
                If arrInt32(i) AndAlso dt.Columns.Contains("DataType") Then
                    dt.Columns("DataType").ReadOnly = False
                    dt.Rows(i)("DataType") = GetType(Integer)
                End If
            Next
            Return dt
        End Function

    End Class

End Namespace
