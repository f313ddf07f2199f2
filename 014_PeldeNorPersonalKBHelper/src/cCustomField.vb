''' <summary>
''' Pairs a custom field's name with its type, both plain strings.
''' </summary>
Public Class cCustomField
    Public Name As String
    Public [Type] As String
End Class
