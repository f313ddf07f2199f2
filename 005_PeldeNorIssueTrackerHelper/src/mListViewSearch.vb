''' <summary>Finding rows of a list view by the text of their columns.</summary>
Public Module mListViewSearch

    ''' <summary>
    ''' The rows whose text (any column) holds every word of strKeywords, ignoring case; all rows
    ''' when strKeywords is empty.
    ''' </summary>
    Public Function SearchListViewItems(ByVal lv As ListView, ByVal strKeywords As String) As List(Of ListViewItem)
        Dim lstFound As New List(Of ListViewItem)
        Dim arrWords As String() = Trim(strKeywords & "").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        For Each lvi As ListViewItem In lv.Items
            Dim strRow As String = String.Join(" ", lvi.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(si) si.Text))
            If arrWords.All(Function(w) strRow.IndexOf(w, StringComparison.OrdinalIgnoreCase) >= 0) Then lstFound.Add(lvi)
        Next
        Return lstFound
    End Function

End Module
