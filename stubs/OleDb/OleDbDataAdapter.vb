' Stand-in for System.Data.OleDb.OleDbDataAdapter, OleDbCommandBuilder and the RowUpdating /
' RowUpdated event types (Access through Jet/ACE), which Mono lacks. Fill and Update are those of
' System.Data's DbDataAdapter over the OleDbCommand stand-in (which hands on to SQLite); the
' builder writes Jet SQL with "?" markers, as Jet's does.
Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbRowUpdatingEventArgs
        Inherits Global.System.Data.Common.RowUpdatingEventArgs

        Public Sub New(ByVal dataRow As Global.System.Data.DataRow, ByVal command As Global.System.Data.IDbCommand, ByVal statementType As Global.System.Data.StatementType, ByVal tableMapping As Global.System.Data.Common.DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub

        Public Shadows Property Command As OleDbCommand
            Get
                Return CType(MyBase.Command, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.Command = value
            End Set
        End Property
    End Class

    Public NotInheritable Class OleDbRowUpdatedEventArgs
        Inherits Global.System.Data.Common.RowUpdatedEventArgs

        Public Sub New(ByVal dataRow As Global.System.Data.DataRow, ByVal command As Global.System.Data.IDbCommand, ByVal statementType As Global.System.Data.StatementType, ByVal tableMapping As Global.System.Data.Common.DataTableMapping)
            MyBase.New(dataRow, command, statementType, tableMapping)
        End Sub

        Public Shadows ReadOnly Property Command As OleDbCommand
            Get
                Return CType(MyBase.Command, OleDbCommand)
            End Get
        End Property
    End Class

    Public Delegate Sub OleDbRowUpdatingEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatingEventArgs)
    Public Delegate Sub OleDbRowUpdatedEventHandler(ByVal sender As Object, ByVal e As OleDbRowUpdatedEventArgs)

    Public NotInheritable Class OleDbDataAdapter
        Inherits Global.System.Data.Common.DbDataAdapter
        Implements Global.System.Data.IDbDataAdapter

        Public Event RowUpdating As OleDbRowUpdatingEventHandler
        Public Event RowUpdated As OleDbRowUpdatedEventHandler

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property

        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property

        Protected Overrides Function CreateRowUpdatedEvent(ByVal dataRow As Global.System.Data.DataRow, ByVal command As Global.System.Data.IDbCommand, ByVal statementType As Global.System.Data.StatementType, ByVal tableMapping As Global.System.Data.Common.DataTableMapping) As Global.System.Data.Common.RowUpdatedEventArgs
            Return New OleDbRowUpdatedEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Function CreateRowUpdatingEvent(ByVal dataRow As Global.System.Data.DataRow, ByVal command As Global.System.Data.IDbCommand, ByVal statementType As Global.System.Data.StatementType, ByVal tableMapping As Global.System.Data.Common.DataTableMapping) As Global.System.Data.Common.RowUpdatingEventArgs
            Return New OleDbRowUpdatingEventArgs(dataRow, command, statementType, tableMapping)
        End Function

        Protected Overrides Sub OnRowUpdating(ByVal value As Global.System.Data.Common.RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, CType(value, OleDbRowUpdatingEventArgs))
        End Sub

        Protected Overrides Sub OnRowUpdated(ByVal value As Global.System.Data.Common.RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(value, OleDbRowUpdatedEventArgs))
        End Sub

    End Class

    Public NotInheritable Class OleDbCommandBuilder
        Inherits Global.System.Data.Common.DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
        End Sub

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub

        Public Shadows Property DataAdapter As OleDbDataAdapter
            Get
                Return CType(MyBase.DataAdapter, OleDbDataAdapter)
            End Get
            Set(value As OleDbDataAdapter)
                MyBase.DataAdapter = value
            End Set
        End Property

        Public Shadows Function GetInsertCommand() As OleDbCommand
            Return CType(MyBase.GetInsertCommand(), OleDbCommand)
        End Function

        Public Shadows Function GetUpdateCommand() As OleDbCommand
            Return CType(MyBase.GetUpdateCommand(), OleDbCommand)
        End Function

        Public Shadows Function GetDeleteCommand() As OleDbCommand
            Return CType(MyBase.GetDeleteCommand(), OleDbCommand)
        End Function

        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As Global.System.Data.Common.DbParameter, ByVal datarow As Global.System.Data.DataRow, ByVal statementType As Global.System.Data.StatementType, ByVal whereClause As Boolean)
            Dim p As OleDbParameter = CType(parameter, OleDbParameter)
            Dim t As Global.System.Type = TryCast(datarow("DataType"), Global.System.Type)
            If t IsNot Nothing Then p.OleDbType = JetSql.OleDbTypeOf(t)
        End Sub

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal.ToString(Global.System.Globalization.CultureInfo.InvariantCulture)
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return "?"
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As Global.System.Data.Common.DbDataAdapter)
            Dim a As OleDbDataAdapter = CType(adapter, OleDbDataAdapter)
            ' called with the old adapter (still the builder's) to unhook, then with the new one
            If a Is MyBase.DataAdapter Then
                RemoveHandler a.RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler a.RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub

        Private Sub OnRowUpdating(ByVal sender As Object, ByVal e As OleDbRowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

    End Class

End Namespace
