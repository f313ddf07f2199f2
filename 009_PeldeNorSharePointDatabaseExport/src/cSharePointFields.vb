''' <summary>
''' The columns of a list that GetListFields returns, keyed by internal name.
''' </summary>
Public Class cSharePointFields

    Public dicList As Dictionary(Of String, cSharePointField)

    Public Sub New()
        dicList = New Dictionary(Of String, cSharePointField)
    End Sub

End Class
