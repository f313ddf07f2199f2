' Sorts Windows Forms ListViews. SortListViewGroups reorders groups by header text.
' lvwBooks_ColumnClick toggles a column's direction, marks its header with a "> " or "< " prefix
' and installs a ListViewComparer, then sorts. The caller keeps the sorted column and passes it
' ByRef, so the next click can strip the old prefix. ListViewComparer tries numeric, then date,
' then text comparison on one subitem column.
Option Strict On
Option Explicit On
Imports System.Collections.Generic
Public Module mListViewFunctions

	''' <summary>
	''' Orders groups by Header with culture-aware CompareTo; any order other than Ascending, None
	''' included, sorts descending.
	''' </summary>
	Private Class groupSorter
		Implements IComparer(Of ListViewGroup)
		Private RequiredSortOrder As SortOrder
		Public Sub New(ByRef RequiredOrder As SortOrder)
			RequiredSortOrder = RequiredOrder
		End Sub
		Public Function Compare(ByVal x As ListViewGroup, ByVal y As ListViewGroup) As Integer _
		Implements IComparer(Of ListViewGroup).Compare
			If RequiredSortOrder = SortOrder.Ascending Then
				Return x.Header.CompareTo(y.Header)
			Else
				Return y.Header.CompareTo(x.Header)
			End If
		End Function
	End Class

	''' <summary>
	''' Copies the groups to a list, sorts it, then clears and re-adds them in the new order; errors
	''' go to the global handler.
	''' </summary>
	Public Sub SortListViewGroups(ByRef LV As ListView, ByVal RequiredSortOrder As SortOrder)
10:			On Error GoTo L0
20:			Dim SortList As List(Of ListViewGroup) = LV.Groups.Cast(Of ListViewGroup)().ToList

30:			SortList.Sort(New groupSorter(RequiredSortOrder))

40:			LV.Groups.Clear()
50:			LV.Groups.AddRange(SortList.ToArray)

60:			SortList = Nothing

70:			Exit Sub
L0:
80:			subGlobalErrorHandler(Err, Erl, "mListViewFunctions.SortListViewGroups", "")

	End Sub


	''' <summary>
	''' Clicking a new column sorts ascending. Clicking the same column again gives descending when
	''' its header starts with "&gt; ", otherwise ascending, so "Name" becomes "&gt; Name", then
	''' "&lt; Name", then "&gt; Name". The previous header always loses its first two characters, so
	''' it must carry a prefix. Errors are ignored.
	''' </summary>
	Sub lvwBooks_ColumnClick(ByRef lvwBooks As ListView, ByRef m_SortingColumn As ColumnHeader, ByVal eColumn As Integer)

		' Get the new sorting column.
10:			On Error Resume Next

20:			Dim new_sorting_column As ColumnHeader = lvwBooks.Columns(eColumn)
30:			Dim sort_order As System.Windows.Forms.SortOrder

		' Determine what the last sort order was and
		' sort in the opposite order.

40:			If m_SortingColumn Is Nothing Then
50:				sort_order = SortOrder.Ascending
60:			Else
			' See if this is the same column.
70:				If new_sorting_column.Equals(m_SortingColumn) Then
				' Same column. Switch the sort order.
80:					If m_SortingColumn.Text.StartsWith("> ") Then
90:						sort_order = SortOrder.Descending
100:				Else
110:					sort_order = SortOrder.Ascending
120:				End If
130:			Else
				' New column. Sort ascending.
140:				sort_order = SortOrder.Ascending
150:			End If

			' Remove the old sort indicator.
160:			m_SortingColumn.Text = _
				m_SortingColumn.Text.Substring(2)
170:		End If

		' Display the new sort order.
180:		m_SortingColumn = new_sorting_column
190:		If sort_order = SortOrder.Ascending Then
200:			m_SortingColumn.Text = "> " & m_SortingColumn.Text
210:		Else
220:			m_SortingColumn.Text = "< " & m_SortingColumn.Text
230:		End If

		' Create a comparer.
240:		lvwBooks.ListViewItemSorter = _
			New ListViewComparer(eColumn, sort_order)

		' Sort.
250:		lvwBooks.Sort()

260:		Err.Clear()

	End Sub

	''' <summary>
	''' Out-of-range columns count as empty text. Numbers compare by Val, so "9" sorts before "10",
	''' where text order would put "10" first. Dates use DateTime.Parse, and mixed kinds fall back
	''' to String.Compare. Descending swaps the operands.
	''' </summary>
	Public Class ListViewComparer
		Implements System.Collections.IComparer
		''' <summary>
		''' SubItems index, where 0 is the item's own text.
		''' </summary>
		Private m_ColumnNumber As Integer
		Private m_SortOrder As SortOrder

		' Class constructor. Initialize sorting column 
		' and sort order.
		Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
			m_ColumnNumber = column_number
			m_SortOrder = sort_order
		End Sub

		' Compare the items in the appropriate column.
		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

1:				Dim item_x As ListViewItem = DirectCast(x, ListViewItem)

2:				Dim item_y As ListViewItem = DirectCast(y, ListViewItem)

			' Get the sub-item values.
3:				On Error Resume Next

			Dim string_x As String
4:				If item_x.SubItems.Count <=
				m_ColumnNumber Then
5:					string_x = ""
6:				Else
7:					string_x = item_x.SubItems(m_ColumnNumber).Text
8:				End If

9:				Dim string_y As String
10:				If item_y.SubItems.Count <= _
			   m_ColumnNumber Then
11:					string_y = ""
12:				Else
13:					string_y = item_y.SubItems(m_ColumnNumber).Text
14:				End If

			' Compare them.
			If m_SortOrder = SortOrder.Ascending Then
15:					If IsNumeric(string_x) And _
				   IsNumeric(string_y) Then
16:						Return Val(string_x).CompareTo( _
						  Val(string_y))
17:					ElseIf IsDate(string_x) And _
					   IsDate(string_y) Then
18:						Return DateTime.Parse(string_x). _
						CompareTo(
						DateTime.Parse(string_y))
19:					Else
20:						Return String.Compare(string_x,
						string_y)
21:					End If
22:				Else
23:					If IsNumeric(string_x) And _
				   IsNumeric(string_y) Then
24:						Return Val(string_y).CompareTo( _
						  Val(string_x))
25:					ElseIf IsDate(string_x) And _
					   IsDate(string_y) Then
26:						Return DateTime.Parse(string_y). _
						CompareTo(
						DateTime.Parse(string_x))
27:					Else
28:						Return String.Compare(string_y,
						string_x)
29:					End If
30:				End If

31:				Err.Clear()
		End Function
	End Class

End Module
