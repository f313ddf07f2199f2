''' <summary>
''' What EnsureIDsToKBItems reports to its progress handler: the label to write, its text and the
''' total count.
''' </summary>
Public Class ControlWithText
    Public Ctrl As Control
    Public Text As String
    Public Total As Integer

    Public Sub New(ByVal objCtrl As Control, ByVal strText As String, ByVal intTotal As Integer)
        Ctrl = objCtrl
        Text = strText
        Total = intTotal
    End Sub
End Class
