''' <summary>
''' Pairs a list name with a cPlainList of its values, which is created along with the object.
''' </summary>
Public Class cCustomList
    Public Name As String
    Public objValues As cPlainList
    Sub New()
        objValues = New cPlainList
    End Sub
End Class
