''' <summary>
''' Simple holder for a field's name and type, both public strings.
''' </summary>
Public Class cImportField
    Public Name As String
    Public Type As String
End Class
