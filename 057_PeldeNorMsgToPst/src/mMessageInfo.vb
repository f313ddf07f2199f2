''' <summary>
''' Its one routine accepts a message string and returns without using it.
''' </summary>
Module mMessageInfo


    Public Sub subSendMessage(strMessage As String)
        Dim s As String = ""
    End Sub

End Module
