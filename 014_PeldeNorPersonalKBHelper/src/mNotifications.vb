''' <summary>
''' The personal knowledge base's one notification template (new KB published): its display name
''' (set by cTeamSettings.New) and its default text.
''' </summary>
Public Module mNotifications

    Public PRO_MESSAGETEMPLATE_DISPLAY() As String = {""}

    ''' <summary>
    ''' Fills the new-KB template, under the name the list shows, when it is still empty; the text
    ''' is the suite's default for this notification (005's resource).
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
10:     On Error GoTo Error_Handler

20:     With MessageTemplates
30:         If Trim(fnz(.GetValue(PRO_MESSAGETEMPLATE_DISPLAY(0)))) = "" Then
40:             .SetValue(PRO_MESSAGETEMPLATE_DISPLAY(0), ExtractResourceTextContent(PeldeNor.IssueTrackerHelper.enNotification.NotifyAllTechniciansOnNewKBPublication))
50:         End If
60:     End With
        Exit Sub
Error_Handler:
70:     Call subGlobalErrorHandler(Err, Erl, "Notifications.subLoadDefaultTemplates", "")
    End Sub

    ''' <summary>
    ''' The default text of one of this product's templates (the suite's resource text, 005).
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal Notification As enNotification) As String
        Return PeldeNor.IssueTrackerHelper.mNotifications.ExtractResourceTextContent(CType(CInt(Notification), PeldeNor.IssueTrackerHelper.enNotification))
    End Function

End Module
