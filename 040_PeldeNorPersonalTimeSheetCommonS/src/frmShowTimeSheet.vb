' Lists timesheet entries. Clicking a column header passes the list view, the column last sorted
' (m_SortingColumn, kept between clicks) and the clicked index to mListViewFunctions for sorting.
' TopMost is cleared on load.
Partial Public Class frmShowTimeSheet

    Private m_SortingColumn As ColumnHeader = Nothing

    Private Sub frmShowTimeSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub

    Private Sub lv_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        mListViewFunctions.lvwBooks_ColumnClick(lv, m_SortingColumn, e.Column)
    End Sub
End Class
