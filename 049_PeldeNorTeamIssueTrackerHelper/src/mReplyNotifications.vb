' Defines the five kinds of ticket reply and maps each one to a key in the team's reply template
' store. subLoadDefaultReplyTemplates fills any blank template from embedded resource text.
' GetEmailTemplate then reads the template for a reply kind from objTeamSettings.ReplyTemplates.
' When a reply kind is added, the enum order, REPLY_NotificationCount and the key constants must
' be changed together.
Option Strict On

Public Module mReplyNotifications
  ''' <summary>
  ''' Members take the values 0 to 4, which match the bounds of REPLY_MESSAGETEMPLATE_DISPLAY.
  ''' </summary>
  Public Enum enNotificationReply
    Reply_KB_File
    Reply_KB_Inline
    Reply_KB_URL
    Reply_Caller_Email
    Reply_Tech_Email
  End Enum
  ''' <summary>
  ''' Must equal the number of enNotificationReply members, because it sizes the display array.
  ''' </summary>
  Public Const REPLY_NotificationCount As Integer = 5

  ''' <summary>
  ''' Indexed by enNotificationReply, with one slot for each reply kind from 0 to 4.
  ''' </summary>
  Public REPLY_MESSAGETEMPLATE_DISPLAY(0 To REPLY_NotificationCount - 1) As String
  ''' <summary>
  ''' Keys under which each template is stored in cReplyTemplates; both the loader and the reader
  ''' below look templates up by these names.
  ''' </summary>
  Public Const TEMPLATE_FILE As String = "TemplateFile"
  Public Const TEMPLATE_INLINE As String = "TemplateInline"
  Public Const TEMPLATE_URL As String = "TemplateURL"
  Public Const TEMPLATE_EMAIL_REPLY As String = "TemplateEmailReply"
  Public Const TEMPLATE_EMAIL_TECH_REPLY As String = "TemplateEmailTechReply"
  ''' <summary>
  ''' The parameter is ByRef, but only the object's contents change. Each key is checked on its own,
  ''' so templates that already have text are kept.
  ''' </summary>
  Public Sub subLoadDefaultReplyTemplates(ByRef MessageTemplates As cReplyTemplates)
    ' Purpose   : This fnc can be used to set the default reply templates, where the current settings have none
    '<---------------------------------------------------------------------->

    On Error GoTo ErrorHandler

    With MessageTemplates
      ' CStr of Nothing gives an empty string, so a missing entry is treated like a blank one and
      ' gets the resource default.
      If Trim(CStr(.GetValue(TEMPLATE_FILE))) = "" Then .SetValue(TEMPLATE_FILE, ExtractResourceTextContent(enNotification.TemplateFile))
      If Trim(CStr(.GetValue(TEMPLATE_INLINE))) = "" Then .SetValue(TEMPLATE_INLINE, ExtractResourceTextContent(enNotification.TemplateInline))
      If Trim(CStr(.GetValue(TEMPLATE_URL))) = "" Then .SetValue(TEMPLATE_URL, ExtractResourceTextContent(enNotification.TemplateUrl))
      If Trim(CStr(.GetValue(TEMPLATE_EMAIL_REPLY))) = "" Then .SetValue(TEMPLATE_EMAIL_REPLY, ExtractResourceTextContent(enNotification.TemplateEmailReply))
      If Trim(CStr(.GetValue(TEMPLATE_EMAIL_TECH_REPLY))) = "" Then .SetValue(TEMPLATE_EMAIL_TECH_REPLY, ExtractResourceTextContent(enNotification.TemplateEmailTechReply))
    End With


    Exit Sub

ErrorHandler:
    subGlobalErrorHandler(Err, Erl(), "Notifications.subLoadDefaultReplyTemplates", "")
  End Sub

  Private Function GetEmailTemplate(ByVal intNotificationName As enNotificationReply) As String
    ' Purpose   : this function can be used to get the reply template of the email as a static string
    '<---------------------------------------------------------------------->
    Dim strTemplateSubject As String = ""

    On Error GoTo ErrorHandler

    ' A value outside the five cases leaves the subject empty, so the function returns an empty
    ' string.
    Select Case intNotificationName
      Case enNotificationReply.Reply_KB_File
        strTemplateSubject = CStr(objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_FILE))
      Case enNotificationReply.Reply_KB_Inline
        strTemplateSubject = CStr(objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_INLINE))
      Case enNotificationReply.Reply_KB_URL
        strTemplateSubject = CStr(objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_URL))
      Case enNotificationReply.Reply_Caller_Email
        strTemplateSubject = CStr(objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_EMAIL_REPLY))
      Case enNotificationReply.Reply_Tech_Email
        strTemplateSubject = CStr(objTeamSettings.ReplyTemplates.GetValue(TEMPLATE_EMAIL_TECH_REPLY))
    End Select
    Return strTemplateSubject

' After an error the handler logs it, and the function returns Nothing rather than an empty
' string.
ErrorHandler:
    subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailTemplate", "")
  End Function

End Module
