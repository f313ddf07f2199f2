''' <summary>
''' Default notification and reply templates. The names of the templates are the display names
''' the editors list; their default texts are the resources named here.
''' </summary>
Public Module mNotifications
    Public PRO_MESSAGETEMPLATE_DISPLAY() As String
    Public Const REPLY_TEMPLATE_INITIAL As String = "REPLY_TEMPLATE_INITIAL.HTML"
    Public Const REPLY_TEMPLATE_INITIAL_WITH_KB As String = "REPLY_TEMPLATE_INITIAL_WITH_KB.HTML"
    Public Const NOTIFY_ALL_ON_NEW_KB As String = "NOTIFY_ALL_ON_NEW_KB.HTML"

    ''' <summary>
    ''' Text resources by name, matched without case; an unknown name gives "". The upgrade
    ''' scripts of older database versions (UpgradeTTODB*.SQL) are not shipped, so an upgrade
    ''' runs no chunk.
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal strRescID As String) As String
        Select Case UCase(strRescID)
            Case REPLY_TEMPLATE_INITIAL
                Return "<p>Hello [KB_SENDER_NAME],</p><p>In reply to '[KB_EMAIL_SUBJECT]', please find attached the knowledge base article #[KB_ID] '[KB_SUBJECT]'.</p>"
            Case REPLY_TEMPLATE_INITIAL_WITH_KB
                Return "<p>Hello [KB_SENDER_NAME],</p><p>In reply to '[KB_EMAIL_SUBJECT]', please find below the knowledge base article #[KB_ID] '[KB_SUBJECT]'.</p><hr>[KB_BODY]<hr>"
            Case NOTIFY_ALL_ON_NEW_KB
                Return "<p>A new knowledge base article #[KB_ID] '[KB_SUBJECT]' ([KB_PROBLEM_CATEGORY] / [KB_PROBLEM_TYPE]) was published on [KB_NOW].</p>"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Fills each notification template that is still empty with its default.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
        On Error GoTo L0
        If Trim(MessageTemplates.GetValue(LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION)) = "" Then
            MessageTemplates.SetValue(LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION, ExtractResourceTextContent(NOTIFY_ALL_ON_NEW_KB))
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Notifications.subLoadDefaultTemplates", "")
    End Sub
End Module

Public Module mReplyNotifications
    Public REPLY_MESSAGETEMPLATE_DISPLAY() As String

    ''' <summary>
    ''' Fills each reply template that is still empty with its default: the attachment template
    ''' and the inline one.
    ''' </summary>
    Public Sub subLoadDefaultReplyTemplates(ByRef MessageTemplates As cReplyTemplates)
        On Error GoTo L0
        If Trim(MessageTemplates.GetValue(LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT)) = "" Then
            MessageTemplates.SetValue(LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT, ExtractResourceTextContent(REPLY_TEMPLATE_INITIAL))
        End If
        If Trim(MessageTemplates.GetValue(LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE)) = "" Then
            MessageTemplates.SetValue(LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE, ExtractResourceTextContent(REPLY_TEMPLATE_INITIAL_WITH_KB))
        End If
        Exit Sub
L0:
        subGlobalErrorHandler(Err, Erl, "Notifications.subLoadDefaultReplyTemplates", "")
    End Sub
End Module
