''' <summary>A site or list the list picker shows: name, address, GUID and list type.</summary>
Public Class cField
    Public sName As String
    Public sURL As String
    Public GUID As String
    Public ListType As mSharePoint.enSharePointListType
End Class
