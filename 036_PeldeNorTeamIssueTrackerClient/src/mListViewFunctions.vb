Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' Column-click sorting for list views (as 081's module of the same name); the sort column
''' lives with the caller.
''' </summary>
Public Module mListViewFunctions



    ''' <summary>
    ''' The sort indicator is a two-character prefix on the header text: "&gt; " for ascending,
    ''' "&lt; " for descending. The old prefix is stripped with Substring(2), so every header that
    ''' m_SortingColumn points to must carry one. m_SortingColumn is ByRef so the caller keeps the
    ''' current column between clicks. Errors are ignored, and the list may then be left unsorted.
    ''' </summary>
    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, eColumn As Integer)
10:     On Error Resume Next                                               'ignore problems
20:     Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)
        ' Figure out the new sorting order.
30:     Dim sort_order As System.Windows.Forms.SortOrder
40:     If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
50:         sort_order = SortOrder.Ascending
60:     Else
            ' See if this is the same column.
70:         If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
80:             If m_SortingColumn.Text.StartsWith("> ") Then
90:                 sort_order = SortOrder.Descending
100:            Else
110:                sort_order = SortOrder.Ascending
120:            End If
130:        Else
                ' New column. Sort ascending.
140:            sort_order = SortOrder.Ascending
150:        End If
            ' Remove the old sort indicator.
160:        m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
170:    End If
        ' Display the new sort order.
180:    m_SortingColumn = new_sorting_column
190:    If sort_order = SortOrder.Ascending Then
200:        m_SortingColumn.Text = "> " & m_SortingColumn.Text
210:    Else
220:        m_SortingColumn.Text = "< " & m_SortingColumn.Text
230:    End If
        ' Create a comparer.
240:    lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)
        ' Sort.
250:    lvwBooks.Sort()
260:    Err.Clear()                               'clear error object
    End Sub

    ' Implements the manual sorting of items by columns.
    Class ListViewComparer
        Implements IComparer

        ''' <summary>
        ''' Index into SubItems; items with fewer sub-items compare as an empty string.
        ''' </summary>
        Private m_ColumnNumber As Integer
        ''' <summary>
        ''' Descending swaps the operands in every comparison.
        ''' </summary>
        Private m_SortOrder As SortOrder

        ''' <summary>
        ''' Numbers compare by value when both cells are numeric, so "9" sorts before "10". Dates
        ''' compare by value when both cells parse as dates. Anything else, including a number
        ''' against text, uses String.Compare. Any error makes Compare return 0, so the two items
        ''' count as equal.
        ''' </summary>
        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ' Compare the items in the appropriate column
        ' for objects x and y.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
10:         Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
20:         Dim item_y As ListViewItem = DirectCast(y, ListViewItem)
30:         On Error Resume Next
            ' Get the sub-item values.
40:         Dim string_x As String
50:         If Not (item_x.SubItems.Count > m_ColumnNumber) Then
60:             string_x = ""
70:         Else
80:             string_x = item_x.SubItems(m_ColumnNumber).Text
90:         End If

100:        Dim string_y As String
110:        If Not (item_y.SubItems.Count > m_ColumnNumber) Then
120:            string_y = ""
130:        Else
140:            string_y = item_y.SubItems(m_ColumnNumber).Text
150:        End If

            ' Compare them.
160:        If (m_SortOrder = SortOrder.Ascending) Then
170:            If (IsNumeric(string_x) And IsNumeric(string_y)) Then
180:                Return (Val(string_x).CompareTo(Val(string_y)))
190:            ElseIf (IsDate(string_x) And IsDate(string_y)) Then
200:                Return (Date.Parse(string_x).CompareTo(Date.Parse(string_y)))
210:            Else
220:                Return String.Compare(string_x, string_y)
230:            End If
240:        Else
250:            If (IsNumeric(string_x) And IsNumeric(string_y)) Then
260:                Return (Val(string_y).CompareTo(Val(string_x)))
270:            ElseIf (IsDate(string_x) And IsDate(string_y)) Then
280:                Return (Date.Parse(string_y).CompareTo(Date.Parse(string_x)))
290:            Else
300:                Return String.Compare(string_y, string_x)
310:            End If
320:        End If

            'if any error occurs it comes here
330:        Err.Clear()                               'clear error object
        End Function
    End Class
End Module
