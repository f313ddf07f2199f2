' Sorts WinForms ListView groups by header text and sorts items by a clicked column.
' lvwBooks_ColumnClick keeps the current sort column in a ByRef variable owned by the caller and
' marks that column's header with a "> " or "< " prefix. It reads the prefix back on the next
' click to choose the direction, then installs a ListViewComparer and calls Sort. ListViewComparer
' compares two cells as numbers, then as dates, then as text, depending on whether both cells
' parse.
Option Strict Off
Option Explicit On
Public Module mListViewFunctions
    ''' <summary>
    ''' The group collection has no sort of its own, so the groups are copied to a list, sorted
    ''' there, and the collection is cleared and refilled in the sorted order.
    ''' </summary>
    Public Sub SortListViewGroups(ByRef LV As System.Windows.Forms.ListView, ByVal RequiredSortOrder As System.Windows.Forms.SortOrder)

10:     On Error GoTo SortListViewGroups_Error

20:     Dim listGroup As List(Of System.Windows.Forms.ListViewGroup) = LV.Groups.Cast(Of System.Windows.Forms.ListViewGroup)().ToList()

30:     listGroup.Sort(New groupSorter(RequiredSortOrder))

40:     LV.Groups.Clear()
50:     LV.Groups.AddRange(listGroup.ToArray)

        listGroup = Nothing

70:     Exit Sub
SortListViewGroups_Error:

80:     Call subGlobalErrorHandler(Err, Erl, "mListViewFunctions.SortListViewGroups", "")
    End Sub
    ''' <summary>
    ''' Orders groups by Header with String.CompareTo; any order other than Ascending, including
    ''' None, sorts descending.
    ''' </summary>
    Private Class groupSorter
        Implements IComparer(Of ListViewGroup)

        Private RequiredSortOrder As System.Windows.Forms.SortOrder

        Public Sub New(ByRef RequiredOrder As System.Windows.Forms.SortOrder)
            RequiredSortOrder = RequiredOrder
        End Sub

        Public Function Compare(ByVal x As System.Windows.Forms.ListViewGroup, ByVal y As System.Windows.Forms.ListViewGroup) As Integer Implements IComparer(Of System.Windows.Forms.ListViewGroup).Compare

            If RequiredSortOrder = System.Windows.Forms.SortOrder.Ascending Then
                Return x.Header.CompareTo(y.Header)
            Else
                Return y.Header.CompareTo(x.Header)
            End If

        End Function
    End Class

    ''
    '   Routine to sort listview columns.
    ''



    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As System.Windows.Forms.ListView, ByRef m_SortingColumn As System.Windows.Forms.ColumnHeader, ByVal eColumn As Integer)

        ' The caller's m_SortingColumn carries the current column between clicks and must start as
        ' Nothing. Its text must carry the prefix added here, because the previous column always
        ' loses its first two characters.
        Dim new_sorting_column As System.Windows.Forms.ColumnHeader
        ' First click on a column gives Ascending and "> Name". A second click on the same column
        ' sees "> ", chooses Descending and shows "< Name". A third click goes back to Ascending.
        Dim sort_order As System.Windows.Forms.SortOrder
10:     On Error Resume Next
        ' Get the new sorting column.
20:     new_sorting_column = lvwBooks.Columns.Item(eColumn)

30:     ' Figure out the new sorting order.
40:     If (m_SortingColumn Is Nothing) Then
            ' New column. Sort ascending.
50:         sort_order = System.Windows.Forms.SortOrder.Ascending
60:     Else
            ' See if this is the same column.
70:         If (new_sorting_column.Equals(m_SortingColumn)) Then
                ' Same column. Switch the sort order.
80:             If (m_SortingColumn.Text.StartsWith("> ")) Then
90:                 sort_order = System.Windows.Forms.SortOrder.Descending
100:            Else
110:                sort_order = System.Windows.Forms.SortOrder.Ascending
120:            End If
130:        Else
                ' New column. Sort ascending.
140:            sort_order = System.Windows.Forms.SortOrder.Ascending
150:        End If

            ' Remove the old sort indicator.
160:        m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
170:    End If

        ' Display the new sort order.
180:    m_SortingColumn = new_sorting_column
190:    If (sort_order = System.Windows.Forms.SortOrder.Ascending) Then
200:        m_SortingColumn.Text = "> " & m_SortingColumn.Text
210:    Else
220:        m_SortingColumn.Text = "< " & m_SortingColumn.Text
230:    End If

        ' Create a comparer.
240:    lvwBooks.ListViewItemSorter = New ListViewComparer(eColumn, sort_order)

        ' Sort.
250:    lvwBooks.Sort()

260:    Err.Clear()
    End Sub

    ''' <summary>
    ''' Item comparer used as ListViewItemSorter, fixed to one column index and direction for the
    ''' whole sort.
    ''' </summary>
    Public Class ListViewComparer
        Implements IComparer

        ''
        '  Class that implements the IComparer interface
        ''
        ' Class used to compare list view items.
        Private m_ColumnNumber As Integer
        Private m_SortOrder As System.Windows.Forms.SortOrder
        Public Sub New(ByVal column_number As Integer, ByVal sort_order As System.Windows.Forms.SortOrder)
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ' Compare the items in the appropriate column
        ' for objects x and y.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' A row with fewer subitems than the column index compares as empty text.
            Dim item_x As System.Windows.Forms.ListViewItem
            Dim item_y As System.Windows.Forms.ListViewItem
1:          item_x = CType(x, System.Windows.Forms.ListViewItem)
2:          item_y = CType(y, System.Windows.Forms.ListViewItem)

3:          On Error Resume Next

            Dim item_x_text As String
            Dim item_y_text As String

4:          If item_x.SubItems.Count <= m_ColumnNumber Then
5:              item_x_text = ""
6:          Else
7:              item_x_text = item_x.SubItems(m_ColumnNumber).Text
8:          End If
9:
10:         If item_y.SubItems.Count <= m_ColumnNumber Then
11:             item_y_text = ""
12:         Else
13:             item_y_text = item_y.SubItems(m_ColumnNumber).Text
14:         End If
            ' Both cells must pass IsNumeric for numeric order, so "10" sorts after "9". A mix of
            ' number and text falls through to the date test and then to culture-sensitive
            ' String.Compare. Descending swaps the arguments instead of negating the result.
            If (m_SortOrder = System.Windows.Forms.SortOrder.Ascending) Then
15:             If IsNumeric(item_x_text) And IsNumeric(item_y_text) Then
16:                 Return Val(item_x_text).CompareTo(Val(item_y_text))
17:             ElseIf IsDate(item_x_text) And IsDate(item_y_text) Then
18:                 Return Date.Parse(item_x_text).CompareTo(Date.Parse(item_y_text))
19:             Else
20:                 Return String.Compare(item_x_text, item_y_text)
21:             End If
22:         Else
23:             If IsNumeric(item_x_text) And IsNumeric(item_y_text) Then
24:                 Return Val(item_y_text).CompareTo(Val(item_x_text))
25:             ElseIf IsDate(item_x_text) And IsDate(item_y_text) Then
26:                 Return Date.Parse(item_y_text).CompareTo(Date.Parse(item_x_text))
27:             Else
28:                 Return String.Compare(item_y_text, item_x_text)
29:             End If
30:         End If

31:         Err.Clear()


        End Function
    End Class
End Module
