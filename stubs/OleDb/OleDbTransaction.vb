' Stand-in for System.Data.OleDb.OleDbTransaction, OleDbException, OleDbError(Collection) and
' OleDbSchemaGuid (Access through Jet/ACE), which Mono lacks. A transaction is Mono.Data.Sqlite's;
' an SQLite failure comes back as an OleDbException with the Jet wording where one fits.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbTransaction
        Inherits Global.System.Data.Common.DbTransaction

        Private ReadOnly objConn As OleDbConnection
        Friend objSqlite As Global.Mono.Data.Sqlite.SqliteTransaction

        Friend Sub New(ByVal connection As OleDbConnection, ByVal transaction As Global.Mono.Data.Sqlite.SqliteTransaction)
            objConn = connection
            objSqlite = transaction
        End Sub

        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return objConn
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As Global.System.Data.Common.DbConnection
            Get
                Return objConn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As Global.System.Data.IsolationLevel
            Get
                Return Global.System.Data.IsolationLevel.ReadCommitted
            End Get
        End Property

        Public Overrides Sub Commit()
            objSqlite.Commit()
        End Sub

        Public Overrides Sub Rollback()
            objSqlite.Rollback()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso objSqlite IsNot Nothing Then objSqlite.Dispose() : objSqlite = Nothing
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class OleDbError
        Private ReadOnly strMessage As String
        Private ReadOnly intNative As Integer

        Friend Sub New(ByVal message As String, ByVal nativeError As Integer)
            strMessage = message
            intNative = nativeError
        End Sub

        Public ReadOnly Property Message As String
            Get
                Return strMessage
            End Get
        End Property

        Public ReadOnly Property NativeError As Integer
            Get
                Return intNative
            End Get
        End Property

        Public ReadOnly Property Source As String
            Get
                Return "Microsoft Access Database Engine"
            End Get
        End Property

        Public ReadOnly Property SQLState As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return strMessage
        End Function
    End Class

    Public NotInheritable Class OleDbErrorCollection
        Implements Global.System.Collections.ICollection

        Private ReadOnly lst As New Global.System.Collections.ArrayList

        Friend Sub New(ByVal e As OleDbError)
            lst.Add(e)
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbError
            Get
                Return CType(lst(index), OleDbError)
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements Global.System.Collections.ICollection.Count
            Get
                Return lst.Count
            End Get
        End Property

        Private ReadOnly Property IsSynchronized As Boolean Implements Global.System.Collections.ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property

        Private ReadOnly Property SyncRoot As Object Implements Global.System.Collections.ICollection.SyncRoot
            Get
                Return lst
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Global.System.Array, ByVal index As Integer) Implements Global.System.Collections.ICollection.CopyTo
            lst.CopyTo(array, index)
        End Sub

        Public Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return lst.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class OleDbException
        Inherits Global.System.Runtime.InteropServices.ExternalException

        Private ReadOnly colErrors As OleDbErrorCollection

        Friend Sub New(ByVal message As String, ByVal errorCode As Integer, Optional ByVal inner As Global.System.Exception = Nothing)
            MyBase.New(message, inner)
            HResult = errorCode
            colErrors = New OleDbErrorCollection(New OleDbError(message, errorCode))
        End Sub

        Public ReadOnly Property Errors As OleDbErrorCollection
            Get
                Return colErrors
            End Get
        End Property

        Public Overrides Property Source As String
            Get
                Return "Microsoft Access Database Engine"
            End Get
            Set(value As String)
            End Set
        End Property

        ''' <summary>An SQLite failure in Jet's words where one fits (callers test for them).</summary>
        Friend Shared Function From(ByVal ex As Global.System.Exception) As Global.System.Exception
            If TypeOf ex Is OleDbException Then Return ex
            Dim strMsg As String = ex.Message
            Dim m = Global.System.Text.RegularExpressions.Regex.Match(strMsg, "no such table: (\S+)")
            If m.Success Then Return New OleDbException("The Microsoft Access database engine cannot find the input table or query '" & m.Groups(1).Value & "'. Make sure it exists and that its name is spelled correctly.", -2147217865, ex)
            m = Global.System.Text.RegularExpressions.Regex.Match(strMsg, "no such column: (\S+)")
            If m.Success Then Return New OleDbException("No value given for one or more required parameters. Invalid column name '" & m.Groups(1).Value & "'.", -2147217904, ex)
            If strMsg.Contains("UNIQUE constraint failed") Then Return New OleDbException("The changes you requested to the table were not successful because they would create duplicate values in the index, primary key, or relationship.", -2147467259, ex)
            If strMsg.Contains("syntax error") Then Return New OleDbException("Syntax error in SQL statement. " & strMsg, -2147217900, ex)
            Return New OleDbException(strMsg, -2147467259, ex)
        End Function
    End Class

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Global.System.Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Global.System.Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")

        Private Sub New()
        End Sub
    End Class

End Namespace
