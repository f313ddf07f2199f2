' One column's saved name, width and display position, filled and serialized by cColumnsWidths.
Imports PeldeNor.TeamKBSPHelper.mCommonCodes

Public Class cColumnWidth

    Public ColumnName As String
    Public ColumnWidth As Integer
    Public DisplayIndex As Integer


End Class
