''' <summary>
''' Pairs a field name and value with URL, CID and size fields.
''' </summary>
Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As Object
    Public ServerRelativeUrl As String
    Public CID As String
    Public Size As Integer
End Class
