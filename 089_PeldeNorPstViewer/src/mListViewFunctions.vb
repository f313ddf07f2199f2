Public Module mListViewFunctions
    ' PURPOSE   : Sorts a Listview Control by Certain Column
    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)
        ' When the user clicks on a ColumnHeader, sort by that column.
10:
        On Error Resume Next

        ' Get the new sorting column.
20:
        Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)

30:

40:
        'REM EITHER ASCENDING OR DESCENDING
        Dim sort_order As SortOrder

        If m_SortingColumn Is Nothing Then
50:
            sort_order = SortOrder.Ascending
60:
        Else
70:
            If new_sorting_column.Equals(m_SortingColumn) Then
80:
                ' See if this column is already sorted in this order.
                If m_SortingColumn.Text.StartsWith("> ") Then
90:
                    sort_order = SortOrder.Descending
100:
                Else
110:
                    sort_order = SortOrder.Ascending
120:
                End If
130:
            Else
                ' New column. Sort ascending.
140:
                sort_order = SortOrder.Ascending
150:
            End If

            ' Remove the old sort indicator.
160:
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
170:
        End If

        ' Display the new sort order.
180:
        m_SortingColumn = new_sorting_column

190:
        If sort_order = SortOrder.Ascending Then
200:
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
210:
        Else
220:
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
230:
        End If

        ' Create a comparer.
240:
        lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)

        ' Sort.
250:
        lvwBooks.Sort()

260:
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Sorts a freshly loaded list again by its current sort column, keeping that column's order
    ''' ("> " ascending, "< " descending) instead of flipping it as a header click does.
    ''' </summary>
    Public Sub lvwBooks_Load(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)
10:     On Error Resume Next
20:     If m_SortingColumn Is Nothing Then Exit Sub
30:     Dim sort_order As SortOrder = If(m_SortingColumn.Text.StartsWith("< "), SortOrder.Descending, SortOrder.Ascending)
40:     lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)
50:     lvwBooks.Sort()
60:     Err.Clear()
    End Sub

    Private Class groupSorter
        Implements IComparer(Of ListViewGroup)

        Private RequiredSortOrder As SortOrder

        Public Sub New(ByRef RequiredOrder As SortOrder)
            RequiredSortOrder = RequiredOrder
        End Sub

        Public Function Compare(x As ListViewGroup, y As ListViewGroup) As Integer Implements IComparer(Of ListViewGroup).Compare
            If RequiredSortOrder = SortOrder.Ascending Then
                Return x.Header.CompareTo(y.Header)
            Else
                Return y.Header.CompareTo(x.Header)
            End If
        End Function
    End Class

    Public Class ListViewComparer
        Implements IComparer
        ' Compare the items in the sort column using the SortOrder we were told to use.

        ' Column number to sort on.
        Private m_ColumnNumber As Integer

        ' Sort ascending or descending.
        Private m_SortOrder As SortOrder

        ' Constructor
        Public Sub New(ByVal column_number As Integer,
            ByVal sort_order As SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ' Compare the items.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' Get the items.
10:
            Dim item_x As ListViewItem = DirectCast(x, ListViewItem)
20:
            Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

            'get the text for both cells
30:
            On Error Resume Next
40:

50:
            Dim StrCompare1 As String
            If item_x.SubItems.Count <= m_ColumnNumber Then
60:
                StrCompare1 = ""
70:
            Else
80:
                StrCompare1 = item_x.SubItems(m_ColumnNumber).Text
90:
            End If

100:

110:
            Dim strCompare2 As String
            If item_y.SubItems.Count <= m_ColumnNumber Then
120:
                strCompare2 = ""
130:
            Else
140:
                strCompare2 = item_y.SubItems(m_ColumnNumber).Text
150:
            End If

160:
            If m_SortOrder = SortOrder.Ascending Then
170:
                If IsNumeric(StrCompare1) And IsNumeric(strCompare2) Then
                    'if both are numeric, then compare without using string function
180:
                    Return Val(StrCompare1).CompareTo(Val(strCompare2))
190:
                ElseIf IsDate(StrCompare1) And IsDate(strCompare2) Then
                    'if both are dates, then compare without using string function
200:
                    Return DateTime.Parse(StrCompare1).CompareTo(DateTime.Parse(strCompare2))
210:
                Else
220:
                    Return String.Compare(StrCompare1, strCompare2)
230:
                End If
                ' Sort descending.
240:
            Else
250:
                If IsNumeric(StrCompare1) And IsNumeric(strCompare2) Then
                    'if both are numeric, then compare without using string function
260:
                    Return Val(strCompare2).CompareTo(Val(StrCompare1))
270:
                ElseIf IsDate(StrCompare1) And IsDate(strCompare2) Then
                    'if both are dates, then compare without using string function
280:
                    Return DateTime.Parse(strCompare2).CompareTo(DateTime.Parse(StrCompare1))
290:
                Else
300:
                    Return String.Compare(strCompare2, StrCompare1)
310:
                End If
320:

            End If
330:

            Err.Clear()

        End Function

    End Class

End Module
