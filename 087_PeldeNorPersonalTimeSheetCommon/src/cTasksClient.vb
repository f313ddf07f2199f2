''' <summary>
''' Holds one activity and rate; ToText writes the encoded activity, a comma, then the rate.
''' </summary>
Public Class cTasksClient
    Public Activity As String
    Public Rate As Double

    Public Function ToText() As String
        Return EncodeValue(Activity) & "," & CStr(Rate)
    End Function
End Class
