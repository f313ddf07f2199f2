''' <summary>
''' Holds a status label and its colour, both stored as strings.
''' </summary>
Public Class cStatus
    Public Status As String
    Public Color As String
End Class
