' Holds one custom field's name and type as two public strings.
Option Strict Off
Option Explicit On

Public Class cCustomField
    Public Name As String
    Public Type As String
End Class
