' Shows a time sheet in a list view that is sorted by clicking column headers.
Imports System.Windows.Forms
Public Class frmShowTimeSheet
    Private Sub frmShowTimeSheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Starts as Nothing, and is passed with the clicked column index to the shared sort routine on
    ''' each header click.
    ''' </summary>
    Private m_SortingColumn As ColumnHeader = Nothing

    Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lv.ColumnClick
        Call mListViewFunctions.lvwBooks_ColumnClick(lv, m_SortingColumn, e.Column)
    End Sub
End Class
