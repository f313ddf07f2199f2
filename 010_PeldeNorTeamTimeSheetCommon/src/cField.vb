''' <summary>
''' Holds three public strings, a name, URL and GUID, with no behaviour.
''' </summary>
Public Class cField
    Public sName As String
    Public sURL As String
    Public GUID As String


    Public Sub New()
    End Sub


End Class
