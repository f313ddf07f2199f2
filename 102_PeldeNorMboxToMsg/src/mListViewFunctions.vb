''' <summary>
''' Sorts a ListView by the column the user clicks and marks the sorted header with a two-character
''' prefix that shows the direction. lvwBooks_ColumnClick keeps the current sort column in the
''' caller's ByRef variable and reads the direction back from that header's prefix to toggle it. It
''' then installs a ListViewComparer and calls Sort. The comparer chooses numeric, date or text
''' comparison for each pair of cells.
''' </summary>
Public Module mListViewFunctions

    ''' <summary>
    ''' Clicking the same column again flips the direction, and clicking a different column always
    ''' starts ascending. Errors are skipped, so a bad column index simply leaves the list unsorted.
    ''' </summary>
    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As System.Windows.Forms.ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)

        On Error Resume Next

        Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)

        ' Figure out the new sorting order.
        Dim sort_order As System.Windows.Forms.SortOrder
        ' m_SortingColumn is Nothing only on the first click. Otherwise its header still carries
        ' the prefix added by the previous call, and Substring(2) strips it, so each header shows
        ' at most one prefix.
        If m_SortingColumn Is Nothing Then
            ' New column. Sort ascending.
            sort_order = System.Windows.Forms.SortOrder.Ascending
        Else
            ' See if this is the same column.
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    ' A "> " prefix means the list is currently ascending, so this click switches
                    ' it to descending.
                    sort_order = System.Windows.Forms.SortOrder.Descending
                Else
                    sort_order = System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' New column. Sort ascending.
                sort_order = System.Windows.Forms.SortOrder.Ascending
            End If

            ' Remove the old sort indicator.
            m_SortingColumn.Text = _
                m_SortingColumn.Text.Substring(2)
        End If

        ' Display the new sort order.
        m_SortingColumn = new_sorting_column
        ' The header text is the only record of the direction: "> " marks ascending and "< " marks
        ' descending.
        If sort_order = System.Windows.Forms.SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Create a comparer.
        lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)

        ' Sort.
        lvwBooks.Sort()
        Err.Clear()

    End Sub


    ' Compares list view groups by their header text.
    Private Class groupSorter
        Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ListViewGroup)

        ''' <summary>
        ''' Ascending compares headers with CompareTo. Descending swaps the operands instead of
        ''' negating the result.
        ''' </summary>
        Private RequiredSortOrder As System.Windows.Forms.SortOrder

        Public Sub New(ByRef RequiredOrder As System.Windows.Forms.SortOrder)
            RequiredSortOrder = RequiredOrder
        End Sub

        Public Function Compare(ByVal x As ListViewGroup, ByVal y As ListViewGroup) As Integer Implements IComparer(Of ListViewGroup).Compare

            ' sort ascending
            If RequiredSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                Return x.Header.CompareTo(y.Header)
            Else ' sort descending
                Return y.Header.CompareTo(x.Header)
            End If

        End Function

    End Class


    ' The ListView column sorter.
    Public Class ListViewComparer
        Implements IComparer

        ''' <summary>
        ''' Index of the sub-item to compare. Index 0 is the item's own text.
        ''' </summary>
        Private m_ColumnNumber As Integer
        Private m_SortOrder As System.Windows.Forms.SortOrder

        ' Class constructor. Sort on the indicated column.
        Public Sub New(ByVal column_number As Integer, _
            ByVal sort_order As System.Windows.Forms.SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ' Compare the items in the appropriate column
        ' for objects x and y.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements IComparer.Compare

            Dim item_x As System.Windows.Forms.ListViewItem = _
                CType(x, System.Windows.Forms.ListViewItem)
            Dim item_y As System.Windows.Forms.ListViewItem = _
                CType(y, System.Windows.Forms.ListViewItem)

            ' Get the sub-item values.
            On Error Resume Next

            Dim string_x As String
            ' An item with fewer sub-items than the column index compares as empty text instead of
            ' raising an error.
            If item_x.SubItems.Count <= m_ColumnNumber Then
                string_x = ""
            Else
                string_x = item_x.SubItems(m_ColumnNumber).Text
            End If

            Dim string_y As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
                string_y = ""
            Else
                string_y = item_y.SubItems(m_ColumnNumber).Text
            End If

            ' Compare them.
            If m_SortOrder = System.Windows.Forms.SortOrder.Ascending Then
                ' Cells sort as numbers only when both are numeric, so "10" comes after "9".
                ' Failing that, they sort as dates when both parse as dates, and otherwise as
                ' text. A number compared with a word falls through to text comparison.
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return Val(string_x).CompareTo(Val(string_y))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Return Date.Parse(string_x).CompareTo(Date.Parse(string_y))
                Else
                    Return String.Compare(string_x, string_y)
                End If
            Else
                ' Descending order swaps the operands in every branch.
                If IsNumeric(string_x) And IsNumeric(string_y) Then
                    Return Val(string_y).CompareTo(Val(string_x))
                ElseIf IsDate(string_x) And IsDate(string_y) Then
                    Return Date.Parse(string_y).CompareTo(Date.Parse(string_x))
                Else
                    Return String.Compare(string_y, string_x)
                End If
            End If

            Err.Clear()
        End Function

    End Class


End Module
