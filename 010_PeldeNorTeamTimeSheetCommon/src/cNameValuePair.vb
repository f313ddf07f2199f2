' Holds one field name with its string value as a pair.
Option Explicit On

Public Class cNameValuePair
    Public FieldName As String
    Public FieldValue As String
End Class
