Public Module mReplyNotifications

  ''' <summary>
  ''' Must equal the number of members in enNotificationReply (0 to 2).
  ''' </summary>
  Public Const REPLY_NotificationCount As Integer = 3
  Public REPLY_MESSAGETEMPLATE_DISPLAY() As String
  Public Enum enNotificationReply As Integer
    Reply_KB_File = 0
    Reply_KB_Inline = 1
    Reply_KB_URL = 2
  End Enum

  ''' <summary>
  ''' Keys into cReplyTemplates, one for each enNotificationReply member.
  ''' </summary>
  Public Const TEMPLATE_FILE As String = "TemplateFile"
  Public Const TEMPLATE_INLINE As String = "TemplateInline"
  Public Const TEMPLATE_URL As String = "TemplateURL"

#Region "            subLoadDefaultTemplates"
  '  Purpose   :   Checks templates are set-up, if not they are taken from the resources file.
  Public Sub subLoadDefaultReplyTemplates(ByRef MessageTemplates As cReplyTemplates)

    '---------------------
    'PURPOSE: Checks templates are set-up, if not they are taken from
    'the resources file.
    'PARAMETERS: MessageTemplates - Templates to check and fill in.
    'RETURNS: None
    '---------------------
10: On Error GoTo PROC_ERR

20: With MessageTemplates
30:   If Trim$(.GetValue(TEMPLATE_FILE)) = "" Then
40:     .SetValue(TEMPLATE_FILE, ExtractResourceTextContent(enNotification.TemplateFile))
      End If
60:   If Trim$(.GetValue(TEMPLATE_INLINE)) = "" Then
70:     .SetValue(TEMPLATE_INLINE, ExtractResourceTextContent(enNotification.TemplateInline))
      End If
90:   If Trim$(.GetValue(TEMPLATE_URL)) = "" Then
100:    .SetValue(TEMPLATE_URL, ExtractResourceTextContent(enNotification.TemplateUrl))
      End If
    End With

    Exit Sub

' Reports the error and leaves any templates already set as they are.
PROC_ERR:
190: subGlobalErrorHandler(Err, Erl(), "Notifications.subLoadDefaultReplyTemplates", "")

  End Sub
#End Region

#Region "            GetEmailTemplate"
  '  Purpose   :   Retrieves the desired template from memory or DB/XML.
  Private Function GetEmailTemplate(intNotificationName As enNotificationReply) As String

    '---------------------
    'PURPOSE: Retrieves the desired template from memory or DB/XML.
    'PARAMETERS: intNotificationName - Template to retrieve.
    'RETURNS:   Template 
    '---------------------

10: Dim strRetVal As String = ""

20: On Error GoTo PROC_ERR

30:   Select Case intNotificationName
          
        ' A value outside the three cases returns an empty string.
        Case enNotificationReply.Reply_KB_File
40:       strRetVal = objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_FILE)

        Case enNotificationReply.Reply_KB_Inline
60:       strRetVal = objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_INLINE)

        Case enNotificationReply.Reply_KB_URL
80:       strRetVal = objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_URL)

      End Select

140: GetEmailTemplate = strRetVal
    Exit Function

' After the handler runs, the return value is left unset.
PROC_ERR:
160: subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailTemplate", "")

  End Function

#End Region

End Module
