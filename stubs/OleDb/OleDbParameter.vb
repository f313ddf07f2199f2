' Stand-in for System.Data.OleDb.OleDbParameter, OleDbParameterCollection and OleDbType (Access
' through Jet/ACE), which Mono lacks. Values go on to Mono.Data.Sqlite by position (OleDbCommand).
Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Empty = 0
        SmallInt = 2
        [Integer] = 3
        [Single] = 4
        [Double] = 5
        Currency = 6
        [Date] = 7
        BSTR = 8
        IDispatch = 9
        [Error] = 10
        [Boolean] = 11
        [Variant] = 12
        IUnknown = 13
        [Decimal] = 14
        TinyInt = 16
        UnsignedTinyInt = 17
        UnsignedSmallInt = 18
        UnsignedInt = 19
        BigInt = 20
        UnsignedBigInt = 21
        Filetime = 64
        Guid = 72
        Binary = 128
        [Char] = 129
        WChar = 130
        Numeric = 131
        DBDate = 133
        DBTime = 134
        DBTimeStamp = 135
        PropVariant = 138
        VarNumeric = 139
        VarChar = 200
        LongVarChar = 201
        VarWChar = 202
        LongVarWChar = 203
        VarBinary = 204
        LongVarBinary = 205
    End Enum

    Public NotInheritable Class OleDbParameter
        Inherits Global.System.Data.Common.DbParameter
        Implements Global.System.ICloneable

        Private strName As String = ""
        Private enOleDbType As OleDbType = OleDbType.VarWChar
        Private blnTypeSet As Boolean
        Private objValue As Object
        Private intSize As Integer
        Private enDirection As Global.System.Data.ParameterDirection = Global.System.Data.ParameterDirection.Input
        Private blnNullable As Boolean
        Private strSourceColumn As String = ""
        Private blnSourceColumnNullMapping As Boolean
        Private enSourceVersion As Global.System.Data.DataRowVersion = Global.System.Data.DataRowVersion.Current

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            strName = name
            Me.Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            strName = name
            OleDbType = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer)
            Me.New(name, dataType)
            intSize = size
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            Me.New(name, dataType, size)
            strSourceColumn = srcColumn
        End Sub

        Public Overrides Property ParameterName As String
            Get
                Return strName
            End Get
            Set(value As String)
                strName = If(value, "")
            End Set
        End Property

        Public Property OleDbType As OleDbType
            Get
                Return enOleDbType
            End Get
            Set(value As OleDbType)
                enOleDbType = value
                blnTypeSet = True
            End Set
        End Property

        Public Overrides Property DbType As Global.System.Data.DbType
            Get
                Select Case enOleDbType
                    Case OleDbType.Boolean : Return Global.System.Data.DbType.Boolean
                    Case OleDbType.Integer : Return Global.System.Data.DbType.Int32
                    Case OleDbType.SmallInt : Return Global.System.Data.DbType.Int16
                    Case OleDbType.TinyInt, OleDbType.UnsignedTinyInt : Return Global.System.Data.DbType.Byte
                    Case OleDbType.BigInt : Return Global.System.Data.DbType.Int64
                    Case OleDbType.Single : Return Global.System.Data.DbType.Single
                    Case OleDbType.Double : Return Global.System.Data.DbType.Double
                    Case OleDbType.Currency : Return Global.System.Data.DbType.Currency
                    Case OleDbType.Decimal, OleDbType.Numeric, OleDbType.VarNumeric : Return Global.System.Data.DbType.Decimal
                    Case OleDbType.Date, OleDbType.DBDate, OleDbType.DBTimeStamp, OleDbType.DBTime, OleDbType.Filetime : Return Global.System.Data.DbType.DateTime
                    Case OleDbType.Guid : Return Global.System.Data.DbType.Guid
                    Case OleDbType.Binary, OleDbType.VarBinary, OleDbType.LongVarBinary : Return Global.System.Data.DbType.Binary
                    Case OleDbType.Variant : Return Global.System.Data.DbType.Object
                    Case Else : Return Global.System.Data.DbType.String
                End Select
            End Get
            Set(value As Global.System.Data.DbType)
                enOleDbType = JetSql.OleDbTypeOf(value)
                blnTypeSet = True
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            enOleDbType = OleDbType.VarWChar
            blnTypeSet = False
            If objValue IsNot Nothing Then enOleDbType = JetSql.OleDbTypeOf(objValue.GetType())
        End Sub

        Public Overrides Property Value As Object
            Get
                Return objValue
            End Get
            Set(value As Object)
                objValue = value
                If Not blnTypeSet AndAlso value IsNot Nothing Then enOleDbType = JetSql.OleDbTypeOf(value.GetType())
            End Set
        End Property

        Public Overrides Property Direction As Global.System.Data.ParameterDirection
            Get
                Return enDirection
            End Get
            Set(value As Global.System.Data.ParameterDirection)
                enDirection = value
            End Set
        End Property

        Public Overrides Property IsNullable As Boolean
            Get
                Return blnNullable
            End Get
            Set(value As Boolean)
                blnNullable = value
            End Set
        End Property

        Public Overrides Property Size As Integer
            Get
                Return intSize
            End Get
            Set(value As Integer)
                intSize = value
            End Set
        End Property

        Public Overrides Property SourceColumn As String
            Get
                Return strSourceColumn
            End Get
            Set(value As String)
                strSourceColumn = If(value, "")
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping As Boolean
            Get
                Return blnSourceColumnNullMapping
            End Get
            Set(value As Boolean)
                blnSourceColumnNullMapping = value
            End Set
        End Property

        Public Overrides Property SourceVersion As Global.System.Data.DataRowVersion
            Get
                Return enSourceVersion
            End Get
            Set(value As Global.System.Data.DataRowVersion)
                enSourceVersion = value
            End Set
        End Property

        Public Function Clone() As Object Implements Global.System.ICloneable.Clone
            Dim p As New OleDbParameter(strName, objValue)
            p.enOleDbType = enOleDbType
            p.blnTypeSet = blnTypeSet
            p.intSize = intSize
            p.enDirection = enDirection
            p.blnNullable = blnNullable
            p.strSourceColumn = strSourceColumn
            p.blnSourceColumnNullMapping = blnSourceColumnNullMapping
            p.enSourceVersion = enSourceVersion
            Return p
        End Function

        Public Overrides Function ToString() As String
            Return strName
        End Function

    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits Global.System.Data.Common.DbParameterCollection

        Private ReadOnly lst As New Global.System.Collections.Generic.List(Of OleDbParameter)

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return lst.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return lst
            End Get
        End Property

        Default Public Shadows Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return lst(index)
            End Get
            Set(value As OleDbParameter)
                lst(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(ByVal parameterName As String) As OleDbParameter
            Get
                Dim i As Integer = IndexOf(parameterName)
                If i < 0 Then Throw New Global.System.IndexOutOfRangeException("An OleDbParameter with ParameterName '" & parameterName & "' is not contained by this OleDbParameterCollection.")
                Return lst(i)
            End Get
            Set(value As OleDbParameter)
                lst(IndexOf(parameterName)) = value
            End Set
        End Property

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            lst.Add(value)
            Return value
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            lst.Add(CType(value, OleDbParameter))
            Return lst.Count - 1
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType, size))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType, size, sourceColumn))
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overrides Sub AddRange(ByVal values As Global.System.Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            lst.Clear()
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return lst.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Global.System.Array, ByVal index As Integer)
            CType(lst, Global.System.Collections.ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As Global.System.Collections.IEnumerator
            Return lst.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return lst.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            For i As Integer = 0 To lst.Count - 1
                If String.Equals(lst(i).ParameterName, parameterName, Global.System.StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            lst.Insert(index, CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            lst.Remove(CType(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            lst.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            lst.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Function GetParameter(ByVal index As Integer) As Global.System.Data.Common.DbParameter
            Return lst(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As Global.System.Data.Common.DbParameter
            Return Item(parameterName)
        End Function

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As Global.System.Data.Common.DbParameter)
            lst(index) = CType(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As Global.System.Data.Common.DbParameter)
            lst(IndexOf(parameterName)) = CType(value, OleDbParameter)
        End Sub

    End Class

End Namespace
