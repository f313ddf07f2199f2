''' <summary>
''' Pop-up notices of the personal KB on SharePoint (the add-in, 058): shown in the personal KB's
''' toast window (014's fPopupMessage) unless this edition's settings hide them.
''' </summary>
Public Module mPipes

    Public Sub PopupMessage(ByVal strMsg As String, Optional ByVal strTitle As String = "Personal Knowledgebase SP Add-in")
10:     On Error GoTo L0
20:     If objTeamSettings IsNot Nothing AndAlso objTeamSettings.HidePopupMessage <> 0 Then Exit Sub
30:     If PeldeNor.PersonalKBHelper.mVariables.fPopupMessage Is Nothing Then Exit Sub
40:     PeldeNor.PersonalKBHelper.mVariables.fPopupMessage.PopupSystrayBalloonInteractive(strMsg, strTitle)
        Exit Sub
L0:
50:     Call subGlobalErrorHandler(Err, Erl, "mPipes.PopupMessage", "")
    End Sub

End Module
