''' <summary>
''' Groups a field name and value with a URL, CID and size.
''' </summary>
Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As Object
    Public ServerRelativeUrl As String
    Public CID As String
    Public Size As Integer
End Class
