' Stand-in for the RadarSoft OLAP cube (RadarSoft.WinForms.Desktop.TOLAPCube): AddHierarchy called
' with the sort column left out (046 writes "AddHierarchy(dim, table, column, , caption)").
Namespace RadarSoft.WinForms.Desktop

    Partial Public Class TOLAPCube

        ''' <summary>A hierarchy whose members are the values of a column, sorted by themselves when no
        ''' sort column is given.</summary>
        Public Function AddHierarchy(ByVal strDimension As String, ByVal tbl As DataTable, ByVal strColumn As String, Optional ByVal objSortColumn As Object = Nothing, Optional ByVal strDisplayName As String = "") As TCubeHierarchy
            Return AddHierarchy(strDimension, tbl, strColumn, CStr(If(objSortColumn, "")), If(strDisplayName = "", strColumn, strDisplayName))
        End Function
    End Class

End Namespace
