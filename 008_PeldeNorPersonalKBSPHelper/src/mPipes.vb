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

    ''' <summary>
    ''' A line the client (082) writes on the add-in's pipe: "action|EntryID|..." (4 opens the reply
    ''' draft) goes to the personal KB's handler (014); 555 and 1 reload this edition's settings; a
    ''' "9100"/"9200" token or a text is shown through this edition's pop-up, and the ribbon refreshed.
    ''' </summary>
    Public Sub InterProcessMessages(ByVal iMsg As String)
        Dim arrParts() As String
        Dim strMsg As String
        Dim strTitle As String = ""
10:     On Error GoTo L0
20:     arrParts = Split(iMsg, "|")
30:     If UBound(arrParts) > 1 Then
40:         PeldeNor.PersonalKBHelper.mPipes.InterProcessMessages(iMsg)
50:         Exit Sub
        End If
60:     strMsg = Trim(arrParts(0))
70:     If strMsg = "555" Or strMsg = "1" Then
80:         objTeamSettings.ReadSettingsFromRegistry()
90:     ElseIf IsNumeric(strMsg) Then
100:        strMsg = PeldeNor.PersonalKBHelper.mPipes.getMessageToDisplayOnSharePointAction(strMsg, strTitle)
110:        If strMsg <> "" Then PopupMessage(strMsg, strTitle)
120:    ElseIf strMsg <> "" Then
130:        PopupMessage(strMsg)
        End If
140:    PeldeNor.PersonalKBHelper.mPipes.RefreshRibbonControls()
        Exit Sub
L0:
150:    Call subGlobalErrorHandler(Err, Erl, "mPipes.InterProcessMessages", iMsg)
    End Sub

End Module
