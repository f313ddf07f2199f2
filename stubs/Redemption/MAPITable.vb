' Stand-in for Redemption's MAPITable: an SQL-like query over the items of a folder
' ("SELECT EntryID, ""http://schemas.microsoft.com/mapi/string/{…}/Prop"" FROM Folder WHERE
' BillingInformation <> 'x' AND ReceivedTime < '2020-01-01 00:00'"), reached through a loader
' (RedemptionLoaded.MAPITable, then .Item = folder.Items) or through RDOItems.MAPITable. The WHERE
' clause is evaluated by the filter that Restrict uses (LocalMailStore.ItemFilter).
Imports System.Text.RegularExpressions
Imports LocalMailStore
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public NotInheritable Class cAMTLibLoader
    Public Function MAPITable() As Object
        Return New MAPITable()
    End Function
End Class

Public Class MAPITable
    ''' <summary>The items (a folder's Items, Outlook's or RDO's) the query runs over.</summary>
    Public Property Item As Object

    ''' <summary>
    ''' Runs "SELECT col[, col…] FROM Folder [WHERE filter]" over Item and returns the rows as a
    ''' recordset (RecordCount, EOF, Fields, MoveNext, Close). A column is a field name or a DASL
    ''' name in double quotes; a field an item lacks is Null (DBNull).
    ''' </summary>
    Public Function ExecSQL(strSql As String) As MAPITableRecordset
        Dim m = Regex.Match(strSql, "^\s*select\s+(.+?)\s+from\s+\S+(\s+where\s+(.+))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not m.Success Then Throw New ArgumentException("Unsupported query: " & strSql)
        Dim cols = Regex.Matches(m.Groups(1).Value, "\s*(""[^""]*""|\[[^\]]*\]|[^,]+?)\s*(,|$)").Cast(Of Match)() _
            .Select(Function(c) c.Groups(1).Value.Trim().Trim(""""c, "["c, "]"c)).Where(Function(c) c <> "").ToList()
        Dim objFilter As ItemFilter = If(m.Groups(3).Success, ItemFilter.Parse(m.Groups(3).Value), Nothing)
        Dim rows As New List(Of Dictionary(Of String, Object))
        If Item IsNot Nothing Then
            For Each it As Object In CType(Item, IEnumerable)
                Dim d = TryCast(it, Outlook.OutlookItem)?.Data
                If objFilter IsNot Nothing AndAlso (d Is Nothing OrElse Not objFilter.Matches(d)) Then Continue For
                Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For Each col In cols
                    row(col) = ColumnValue(it, d, col)
                Next
                rows.Add(row)
            Next
        End If
        Return New MAPITableRecordset(rows)
    End Function

    ''' <summary>The stored field (as the WHERE clause reads it: ReceivedTime of an unsent item is its
    ''' creation time), a user property by its DASL name, else the item's own property of that name.</summary>
    Private Shared Function ColumnValue(it As Object, d As ItemData, strCol As String) As Object
        Dim v As Object = Nothing
        If d IsNot Nothing Then v = ItemFilter.FieldValue(d, strCol)
        If v Is Nothing AndAlso Regex.IsMatch(strCol, "^\w+$") AndAlso it.GetType().GetProperties().Any(Function(p) String.Equals(p.Name, strCol, StringComparison.OrdinalIgnoreCase)) Then
            v = CallByName(it, strCol, CallType.Get)
        End If
        Return If(v, DBNull.Value)
    End Function
End Class

Public Class MAPITableRecordset
    Private ReadOnly m_Rows As List(Of Dictionary(Of String, Object))
    Private m_Pos As Integer
    Public Sub New(rows As List(Of Dictionary(Of String, Object)))
        m_Rows = rows
    End Sub
    Public ReadOnly Property RecordCount As Integer
        Get
            Return m_Rows.Count
        End Get
    End Property
    Public ReadOnly Property EOF As Boolean
        Get
            Return m_Pos >= m_Rows.Count
        End Get
    End Property
    Public Sub MoveNext()
        m_Pos += 1
    End Sub
    ''' <summary>Back to the first row (the personal KB's article picker reads from there).</summary>
    Public Sub MoveFirst()
        m_Pos = 0
    End Sub
    ''' <summary>Ends the recordset: its rows are let go.</summary>
    Public Sub Close()
        m_Rows.Clear()
        m_Pos = 0
    End Sub
    Public ReadOnly Property Fields As MAPITableFields
        Get
            Return New MAPITableFields(If(EOF, New Dictionary(Of String, Object), m_Rows(m_Pos)))
        End Get
    End Property
End Class

Public Class MAPITableFields
    Private ReadOnly m_Row As Dictionary(Of String, Object)
    Public Sub New(row As Dictionary(Of String, Object))
        m_Row = row
    End Sub
    Default Public ReadOnly Property Item(Name As String) As MAPITableField
        Get
            Return New MAPITableField(If(m_Row.ContainsKey(Name), m_Row(Name), Nothing))
        End Get
    End Property
End Class

Public Class MAPITableField
    Public ReadOnly Property Value As Object
    Public Sub New(v As Object)
        Value = v
    End Sub
End Class
