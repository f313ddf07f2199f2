''' <summary>
''' Plain record of a named field's URL, GUID and SharePoint list type.
''' </summary>
Public Class cField
    Public sName As String
    Public sURL As String
    Public GUID As String
    Public ListType As PeldeNor.Core.SP.mSharePoint.enSharePointListType

End Class
