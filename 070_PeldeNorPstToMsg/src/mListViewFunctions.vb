''' <summary>Sorting the message list by a clicked column (after the suite's mListViewFunctions).</summary>
Public Module mListViewFunctions

    ''' <summary>Sorts by the column; a second click on the same column reverses the order ("&gt; " / "&lt; " marks it).</summary>
    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)
        On Error Resume Next
        Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)
        Dim sort_order As SortOrder = SortOrder.Ascending
        If m_SortingColumn IsNot Nothing Then
            If new_sorting_column.Equals(m_SortingColumn) AndAlso m_SortingColumn.Text.StartsWith("> ") Then sort_order = SortOrder.Descending
            If m_SortingColumn.Text.StartsWith("> ") Or m_SortingColumn.Text.StartsWith("< ") Then m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = new_sorting_column
        m_SortingColumn.Text = If(sort_order = SortOrder.Ascending, "> ", "< ") & m_SortingColumn.Text
        lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)
        lvwBooks.Sort()
        Err.Clear()
    End Sub

    ''' <summary>Compares two rows by one column: as dates or numbers when both are, else as text.</summary>
    Public Class ListViewComparer
        Implements IComparer
        Private ReadOnly m_Column As Integer
        Private ReadOnly m_Order As SortOrder
        Public Sub New(intColumn As Integer, order As SortOrder)
            m_Column = intColumn : m_Order = order
        End Sub
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim a As String = "", b As String = ""
            Dim ix = DirectCast(x, ListViewItem), iy = DirectCast(y, ListViewItem)
            If m_Column < ix.SubItems.Count Then a = ix.SubItems(m_Column).Text
            If m_Column < iy.SubItems.Count Then b = iy.SubItems(m_Column).Text
            Dim r As Integer
            If IsDate(a) And IsDate(b) Then
                r = Date.Compare(CDate(a), CDate(b))
            ElseIf IsNumeric(a) And IsNumeric(b) Then
                r = CDbl(a).CompareTo(CDbl(b))
            Else
                r = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
            End If
            Return If(m_Order = SortOrder.Descending, -r, r)
        End Function
    End Class
End Module
