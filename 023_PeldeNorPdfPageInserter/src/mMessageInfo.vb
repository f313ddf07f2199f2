''' <summary>Messages to the user from the main window.</summary>
Public Module mMessageInfo

    Public Sub subSendMessage(ByVal strMessage As String)
        MsgBox(strMessage, MsgBoxStyle.Exclamation, APP_TITLE)
    End Sub
End Module
