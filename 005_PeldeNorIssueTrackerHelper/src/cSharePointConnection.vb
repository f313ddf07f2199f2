''' <summary>
''' The helper's connection to one list of a SharePoint site: 009's cSharePointConnection, made
''' from the list's address, title and (when known) GUID.
''' </summary>
Public Class cSharePointConnection
    Inherits Global.PeldeNor.SharePoint.DatabaseExporter.cSharePointConnection

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal strServerPath As String, ByVal strListName As String, ByVal strListGUID As String)
        MyBase.New()
        ServerPath = strServerPath
        ListName = strListName
        ListGUID = strListGUID
    End Sub
End Class
