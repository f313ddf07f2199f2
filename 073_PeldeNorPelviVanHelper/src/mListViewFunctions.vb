Imports System.Windows.Forms

Public Module mListViewFunctions

    Public Sub SortListViewGroups(ByRef LV As System.Windows.Forms.ListView, ByVal RequiredSortOrder As System.Windows.Forms.SortOrder)
        ' [Description]        : Sorts a listview by the group it's in.
10:
        On Error GoTo L0
20:
        ' Get a list of the groups
        Dim Groups As List(Of ListViewGroup) = LV.Groups.Cast(Of ListViewGroup).ToList()
30:
        ' Sort the list of groups
        Groups.Sort(New groupSorter(RequiredSortOrder))
        ' Clear and readd the groups in order
40:
        LV.Groups.Clear()
50:
        LV.Groups.AddRange(Groups.ToArray)
        Groups = Nothing
70:
        Exit Sub

L0:
80:
        Call subGlobalErrorHandler(Err(), Erl(), "mListViewFunctions.SortListViewGroups", "")

    End Sub

    Private Class groupSorter
        Implements IComparer(Of ListViewGroup)

        Private RequiredSortOrder As SortOrder
        Public Sub New(ByRef RequiredOrder As SortOrder)
            RequiredSortOrder = RequiredOrder
        End Sub


        Public Function Compare(ByVal x As System.Windows.Forms.ListViewGroup, ByVal y As System.Windows.Forms.ListViewGroup) As Integer Implements System.Collections.Generic.IComparer(Of System.Windows.Forms.ListViewGroup).Compare
            ' [Description]        : Used by the SortListViewGroups function to sort the groups
            If RequiredSortOrder = SortOrder.Ascending Then
                Return x.Header.CompareTo(y.Header)
            Else
                Return y.Header.CompareTo(x.Header)
            End If
        End Function

    End Class


    Public Class ListViewComparer
        Implements IComparer

        Private m_ColumnNumber As Integer
        Private m_SortOrder As SortOrder

        Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
            ' Store the column number and sort
            ' order for use during the comparison.
            m_ColumnNumber = column_number
            m_SortOrder = sort_order
        End Sub

        ' Compare the items in the appropriate column
        ' for objects x and y.
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
           Implements System.Collections.IComparer.Compare
            ' Get the items.
1:
            Dim first_item As ListViewItem = CType(x, ListViewItem)
2:
            Dim second_item As ListViewItem = CType(y, ListViewItem)

            ' Get the sub-item values.
3:
            On Error Resume Next
4:
            Dim string_x As String
            If first_item.SubItems.Count <= m_ColumnNumber Then
5:
                string_x = ""
6:
            Else
7:
                string_x = first_item.SubItems(m_ColumnNumber).Text
8:
            End If

            ' Get the sub-item values.
9:
10:
            Dim string_y As String
            If second_item.SubItems.Count <= m_ColumnNumber Then
11:
                string_y = ""
12:
            Else
13:
                string_y = second_item.SubItems(m_ColumnNumber).Text
14:
            End If

            ' Compare them.
            If m_SortOrder = SortOrder.Ascending Then
15:
                If IsNumeric(string_x) And IsNumeric(string_y) Then
16:
                    Return Val(string_x).CompareTo(Val(string_y))
17:
                ElseIf IsDate(string_x) And IsDate(string_y) Then
18:
                    Return Date.Parse(string_x).CompareTo(Date.Parse(string_y))
19:
                Else
20:
                    Return String.Compare(string_x, string_y)
21:
                End If
22:
            Else
23:
                If IsNumeric(string_x) And IsNumeric(string_y) Then
24:
                    Return Val(string_y).CompareTo(Val(string_x))
25:
                ElseIf IsDate(string_x) And IsDate(string_y) Then
26:
                    Return Date.Parse(string_y).CompareTo(Date.Parse(string_x))
27:
                Else
28:
                    Return String.Compare(string_y, string_x)
29:
                End If
30:
            End If
31:
            Err.Clear()
        End Function

    End Class

    Public Sub lvwBooks_ColumnClick(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)
10:
        On Error Resume Next
20:
        Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)

30:
        Dim sort_order As SortOrder
40:
        If m_SortingColumn Is Nothing Then
50:
            sort_order = SortOrder.Ascending
60:
        Else
            ' See if this is the same column.
70:
            If new_sorting_column.Equals(m_SortingColumn) Then
                ' Same column. Switch the sort order.
80:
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
            m_SortingColumn.Text = _
                    m_SortingColumn.Text.Substring(2)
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
        lvwBooks.ListViewItemSorter = _
            New ListViewComparer(eColumn, sort_order)

        ' Sort.
250:
        lvwBooks.Sort()

260:
        Err.Clear()
    End Sub

End Module
