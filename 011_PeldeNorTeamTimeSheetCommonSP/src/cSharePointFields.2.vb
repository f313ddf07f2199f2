''' <summary>
''' The columns that the SharePoint connection (009) reads are taken as this fuller field list,
''' sharing the same column entries.
''' </summary>
Partial Public Class cSharePointFields
    Public Shared Widening Operator CType(ByVal objFields As Global.PeldeNor.SharePoint.DatabaseExporter.cSharePointFields) As cSharePointFields
        If objFields Is Nothing Then Return Nothing
        Dim objResult As New cSharePointFields
        objResult.dicList = objFields.dicList
        Return objResult
    End Operator
End Class
