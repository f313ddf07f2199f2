''' <summary>
''' Names the reply-template keys and fills the shared reply-template store with built-in defaults.
''' subLoadDefaultReplyTemplates writes resource text under TEMPLATE_FILE and TEMPLATE_INLINE only
''' where the stored entry is blank. GetEmailTemplate maps an enNotificationReply member to the same
''' key and reads it from objTeamSettings.ReplyTemplates.
''' </summary>
Public Module mReplyNotifications

    Public Enum enNotificationReply
        Reply_KB_File
        Reply_KB_Inline

    End Enum

    ''' <summary>
    ''' Matches the two members of enNotificationReply.
    ''' </summary>
    Public Const REPLY_NotificationCount = 2
    Public REPLY_MESSAGETEMPLATE_DISPLAY() As String

    Public Const TEMPLATE_FILE = "TemplateFile" ' KB Article Reply
    Public Const TEMPLATE_INLINE = "TemplateInline" ' KB Article Reply

    ''' <summary>
    ''' The local variable refers to the caller's instance, so SetValue changes persist, and setting
    ''' the local to Nothing leaves the caller's reference intact. An entry holding only spaces
    ''' counts as blank and is replaced.
    ''' </summary>
    Public Sub subLoadDefaultReplyTemplates(ByRef MessageTemplates As cReplyTemplates)
        'create default templates if needed
        Dim objReplyTemplates As cReplyTemplates

        On Error GoTo L0

        objReplyTemplates = MessageTemplates
        If Trim$(objReplyTemplates.GetValue(TEMPLATE_FILE)) = "" Then
            objReplyTemplates.SetValue(TEMPLATE_FILE, ExtractResourceTextContent(enNotification.TemplateFile))
        End If
        If Trim$(objReplyTemplates.GetValue(TEMPLATE_INLINE)) = "" Then
            objReplyTemplates.SetValue(TEMPLATE_INLINE, ExtractResourceTextContent(enNotification.TemplateInline))
        End If
        objReplyTemplates = Nothing
        Exit Sub

L0:
        subGlobalErrorHandler(Err, Erl, "Notifications.subLoadDefaultReplyTemplates", "")

    End Sub

    Private Function GetEmailTemplate(intNotificationName As enNotificationReply) As String
        Dim strTemplate As String = ""

        On Error GoTo L0

        ' Any other value returns an empty string.
        Select Case intNotificationName
            Case enNotificationReply.Reply_KB_File
                strTemplate = objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_FILE)
            Case enNotificationReply.Reply_KB_Inline
                strTemplate = objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_INLINE)

        End Select
        GetEmailTemplate = strTemplate
        Exit Function

L0:
        subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailTemplate", "")

    End Function

End Module
