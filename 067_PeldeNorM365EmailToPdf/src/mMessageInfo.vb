''' <summary>
''' Module exposing one public routine that receives a message string and declares an empty local
''' text string.
''' </summary>
Public Module mMessageInfo
    Public Sub subSendMessage(strMessage As String)
        Dim strText As String = ""

    End Sub

End Module
