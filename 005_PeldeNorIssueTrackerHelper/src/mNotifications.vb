' Builds and sends the help desk's notification e-mails. Each event is an enNotification value
' that maps to a stored body and subject in objTeamSettings.MessageTemplates; when a stored value
' is blank, a built-in resource text and a LANG_ subject are used instead. subLoadDefaultTemplates
' fills those blanks ahead of time, and GetEmailTemplate and GetEmailNotificationSubject apply the
' same fallback again at send time. The public SendEmailNotification wrappers each check a
' per-event team setting and then call EmailNotificationManager. That routine fills placeholders
' from the ticket or KB object, picks the recipients for the event kind, builds a draft through
' objRdoSession, and then either sends it or hands its EntryID on so SendSavedEmail can send it
' later. Most routines report errors to subGlobalErrorHandler with the line label taken from Erl.
Imports PeldeNor.IssueTrackerHelper.modErrorHandling

''' <summary>
''' Each notification kind below has three constants: a key for its HTML body in cMessageTemplates,
''' a key for its subject, and a default subject text. The key strings are the names that GetValue
''' and SetValue look up. If a key string is changed, anything already saved under the old name can
''' no longer be found through these constants.
''' </summary>
Public Module mNotifications
    Public Const PRO_NotificationCount As Integer = 20
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until some code sizes it or assigns it.
    ''' </summary>
    Public PRO_MESSAGETEMPLATE_DISPLAY() As String
    ''' <summary>
    ''' GetSnippedNotificationString returns this heading for the stakeholder new-ticket kind, and
    ''' EmailNotificationManager writes it into the draft's BillingInformation field. The other
    ''' kinds get their headings as inline literals in that function.
    ''' </summary>
    Public Const NOTIFY_USERS_ON_NEW_TICKET_HEADING = "New Ticket Availiability Sent to"
    ''' <summary>
    ''' Caller group: these kinds are addressed to the SenderEmailAddress entry in the ticket's
    ''' dicList. Associated users are copied in only when the team enables it.
    ''' </summary>
    Public Const NOTIFY_CALLER_ON_NEW_TICKET As String = "NotifyCallerOnNewTicket"
    Public Const NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT As String = "NotifyCallerOnNewTicketSubject"
    ''' <summary>
    ''' The SUBJECT_DEFAULT strings are plain text with TIT_ tokens. Subjects go through the data
    ''' object's ReplacePlaceHolderVariables just as bodies do, so whether a token is replaced
    ''' depends on that method. The subject lookups in this module fall back to the LANG_SUBJECT_
    ''' constants, not to these strings.
    ''' </summary>
    Public Const NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT_DEFAULT As String = "Notification: New Ticket [TIT_TICKET_ID] generated from 'TIT_SUBJECT'"
    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION As String = "NotifyCallerWhenTicketIsResolved"
    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT As String = "NotifyCallerWhenTicketIsResolvedSubject"
    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT_DEFAULT As String = "Notification: Ticket Resolution [TIT_TICKET_ID]"
    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION As String = "NotifyCallerWhenTicketIsRejected"
    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT As String = "NotifyCallerWhenTicketIsRejectedSubject"
    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT_DEFAULT As String = "Notification: Ticket Rejection [TIT_TICKET_ID]"
    ''' <summary>
    ''' Technician group: recipients come from the ticket's objTechnicians, or from the strNewTechs
    ''' list when a wrapper passes one.
    ''' </summary>
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String = "NotifyTechnicianOnTicketAssignment"
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT As String = "NotifyTechnicianOnTicketAssignmentSubject"
    ''' <summary>
    ''' The caller defaults wrap TIT_TICKET_ID in square brackets, while this group and the later
    ''' ones use braces. Which of the two forms gets substituted is decided by
    ''' ReplacePlaceHolderVariables.
    ''' </summary>
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT_DEFAULT As String = "Notification: Ticket Assignment {TIT_TICKET_ID}"
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_REOPENING As String = "NotifyTechnicianOnTicketReopening"
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT As String = "NotifyTechnicianOnTicketReopeningSubject"
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT_DEFAULT As String = "Notification: Ticket {TIT_TICKET_ID} re-opened"
    Public Const NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED As String = "NotifyTechnicianOnReplyReceived"
    Public Const NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT As String = "NotifyTechnicianOnReplyReceivedSubject"
    Public Const NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT_DEFAULT As String = "Notification: Reply Received on Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED As String = "NotifyTechnicianOnDueDateLapsed"
    Public Const NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT As String = "NotifyTechnicianOnDueDateLapsedSubject"
    Public Const NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT_DEFAULT As String = "Notification: Due Date Lapsed on Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED As String = "NotifyTechnicianOnRespondDateLapsed"
    Public Const NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT As String = "NotifyTechnicianOnRespondDateLapsedSubject"
    Public Const NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT_DEFAULT As String = "Notification: Respond Date Lapsed on Ticket {TIT_TICKET_ID}"
    ''' <summary>
    ''' KB group: this is the only kind not tied to a ticket. It is mailed to every address in
    ''' objTeamSettings.dicTechnicians, and EmailNotificationManager skips the From lookup for it.
    ''' </summary>
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String = "NotifyAllTechniciansOnNewKBPublication"
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT As String = "NotifyAllTechniciansOnNewKBPublicationSubject"
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT_DEFAULT As String = "Notification: New KB Published {TIT_KB_ID}"
    ''' <summary>
    ''' Supervisor group: all seven supervisor kinds are addressed to objData.Supervisors.Emails and
    ''' never receive a CC.
    ''' </summary>
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT As String = "NotifySupervisorsOnTicketAssignment"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT As String = "NotifySupervisorsOnTicketAssignmentSubject"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT_DEFAULT As String = "Notification: Ticket Assignment {TIT_TICKET_ID}"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION As String = "NotifySupervisorsOnTicketCompletion"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT As String = "NotifySupervisorsOnTicketCompletionSubject"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT_DEFAULT As String = "Notification: Ticket Completion {TIT_TICKET_ID}"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REJECTION As String = "NotifySupervisorsWhenTicketIsRejected"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT As String = "NotifySupervisorsWhenTicketIsRejectedSubject"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT_DEFAULT As String = "Notification: Ticket Rejection [TIT_TICKET_ID]"
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String = "NotifySupervisorsOnSLABreachRespondTime"
    ''' <summary>
    ''' This subject key string ends in Default rather than Subject. It is still the exact name
    ''' under which this subject is stored and read, so it has to stay the same for existing saved
    ''' values to be found.
    ''' </summary>
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT As String = "NotifySupervisorsOnSLABreachRespondTimeDefault"
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_RESPONSE_SUBJECT_DEFAULT As String = "Notification: SLA Breach on Response time for Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME As String = "NotifySupervisorsOnSLABreachDueTime"
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT As String = "NotifySupervisorsOnSLABreachDueTimeSubject"
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT_DEFAULT As String = "Notification: SLA Breach on Due time for Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REOPENING As String = "NotifySupervisorsOnTicketReopening"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT As String = "NotifySupervisorsOnTicketReopeningSubject"
    Public Const NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT_DEFAULT As String = "Notification: Ticket {TIT_TICKET_ID} re-opened"
    Public Const NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED As String = "NotifySupervisorsOnReplyReceived"
    Public Const NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT As String = "NotifySupervisorsOnReplyReceivedSubject"
    Public Const NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT_DEFAULT As String = "Notification: Reply Received on Ticket {TIT_TICKET_ID}"
    ''' <summary>
    ''' Stakeholder group: recipients are fixed lists held in objTeamSettings, one string per kind,
    ''' rather than people taken from the ticket.
    ''' </summary>
    Public Const NOTIFY_STAKEHOLDERS_ON_NEW_TICKET As String = "NotifyStakeHoldersOnNewTicket"
    Public Const NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT As String = "NotifyStakeHoldersOnNewTicketSubject"
    Public Const NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT_DEFAULT As String = "Notification: New Ticket {TIT_TICKET_ID} generated from 'TIT_SUBJECT'"
    Public Const NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED As String = "NotifyStakeHoldersOnDueDateLapsed"
    Public Const NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT As String = "NotifyStakeHoldersOnDueDateLapsedSubject"
    Public Const NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT_DEFAULT As String = "Notification: Due Date Lapsed for Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED As String = "NotifyStakeHoldersOnRespondDateLapsed"
    Public Const NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT As String = "NotifyStakeHoldersOnRespondDateLapsedSubject"
    Public Const NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT_DEFAULT As String = "Notification: Respond Date Lapsed for Ticket {TIT_TICKET_ID}"
    Public Const NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION As String = "NotifyStakeHoldersOnTicketCompletion"
    Public Const NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT As String = "NotifyStakeHoldersOnTicketCompletionSubject"
    Public Const NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_DEFAULT As String = "Notification: Ticket Completion {TIT_TICKET_ID}"

#Region "Update Subject Lines and Templates"
    ''' <summary>
    ''' Fills in built-in content for any of the twenty body/subject pairs whose stored value is
    ''' blank after trimming. Bodies come from ExtractResourceTextContent in the current language,
    ''' and subjects come from the LANG_SUBJECT_ constants. Any value the team has already
    ''' customised is kept, so once every key is filled a repeat call changes nothing. Example: if
    ''' the technician-assignment body holds only spaces, Trim yields an empty string and the
    ''' resource text is written in; if it holds any text, it is left alone. The collection is
    ''' modified in place through SetValue.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
10:     On Error GoTo Error_Handler

20:     With MessageTemplates
30:         If Trim(.GetValue(NOTIFY_CALLER_ON_NEW_TICKET)) = "" Then
40:             .SetValue(NOTIFY_CALLER_ON_NEW_TICKET, ExtractResourceTextContent(enNotification.NotifyCallerOnNewTicket))
50:         End If
60:         If Trim(.GetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT)) = "" Then
70:             .SetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET)
80:         End If
90:         If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION)) = "" Then
100:            .SetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION, ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsResolved))
110:        End If
120:        If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT)) = "" Then
130:            .SetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION)
140:        End If
150:        If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION)) = "" Then
160:            .SetValue(NOTIFY_CALLER_ON_TICKET_REJECTION, ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsRejected))
170:        End If
180:        If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT)) = "" Then
190:            .SetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION)
200:        End If
210:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)) = "" Then
220:            .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketAssignment))
230:        End If
240:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT)) = "" Then
250:            .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)
260:        End If
270:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)) = "" Then
280:            .SetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnReplyReceived))
290:        End If
300:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT)) = "" Then
310:            .SetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)
320:        End If
330:        If Trim(.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION)) = "" Then
340:            .SetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION, ExtractResourceTextContent(enNotification.NotifyAllTechniciansOnNewKBPublication))
350:        End If
360:        If Trim(.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT)) = "" Then
370:            .SetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT, LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION)
380:        End If
390:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)) = "" Then
400:            .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketReopening))
410:        End If
420:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT)) = "" Then
430:            .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)
440:        End If
450:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)) = "" Then
460:            .SetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketDueDateLapsed))
470:        End If
480:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT)) = "" Then
490:            .SetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)
500:        End If
510:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)) = "" Then
520:            .SetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketResponseDateLapsed))
530:        End If
540:        If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT)) = "" Then
550:            .SetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)
560:        End If
570:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)) = "" Then
580:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION, ExtractResourceTextContent(enNotification.NotifySupervisorsWhenTicketIsRejected))
590:        End If
600:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT)) = "" Then
610:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)
620:        End If
630:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)) = "" Then
640:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketAssignment))
650:        End If
660:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT)) = "" Then
670:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)
680:        End If
690:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)) = "" Then
700:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketReopening))
710:        End If
720:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT)) = "" Then
730:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)
740:        End If
750:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)) = "" Then
760:            .SetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED, ExtractResourceTextContent(enNotification.NotifySupervisorsOnReplyReceived))
770:        End If
780:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT)) = "" Then
790:            .SetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)
800:        End If
810:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)) = "" Then
820:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketCompletion))
830:        End If
840:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT)) = "" Then
850:            .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)
860:        End If
870:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)) = "" Then
880:            .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketSLABreachResponseTime))
890:        End If
900:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT)) = "" Then
910:            .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)
920:        End If
930:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)) = "" Then
940:            .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketSLABreachDueTime))
950:        End If
960:        If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT)) = "" Then
970:            .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)
980:        End If
990:        If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)) = "" Then
1000:           .SetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed))
1010:       End If
1020:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT)) = "" Then
1030:           .SetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)
1040:       End If
1050:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)) = "" Then
1060:           .SetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketDueDateLapsed))
1070:       End If
1080:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT)) = "" Then
1090:           .SetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)
1100:       End If
1110:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)) = "" Then
1120:           .SetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnNewTicket))
1130:       End If
1140:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT)) = "" Then
1150:           .SetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)
1160:       End If
1170:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)) = "" Then
1180:           .SetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketCompletion))
1190:       End If
1200:       If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT)) = "" Then
1210:           .SetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)
1220:       End If
1230:   End With
        ' Keeps the normal path from running into the handler below.
        Exit Sub
' The handler logs the failing line label but does not resume. Every pair after the failing one
' therefore stays unfilled for this call, although GetEmailTemplate and
' GetEmailNotificationSubject still fall back to built-in texts at send time.
Error_Handler:
1240:   subGlobalErrorHandler(Err, Erl, "Notifications.LoadDefaultTemplates", "")
    End Sub
#End Region

    ''' <summary>
    ''' Returns the built-in text for a notification kind from My.Resources.CommonResources. For the
    ''' HTML bodies, mGenericLang.intLangIndex picks the variant: 3 reads the FRENCH_ resource, 6
    ''' reads the POLISH_ resource where that case has one, and any other index reads the unprefixed
    ''' resource. Several cases test only for 3, so with index 6 they return the unprefixed text.
    ''' The Mails, Ticket, KB and LANG cases read a single resource whatever the language. A kind
    ''' with no Case returns the empty string Res starts with.
    ''' </summary>
    Public Function ExtractResourceTextContent(ByVal Notification As enNotification) As String
10:     Dim Res As String = ""
20:     On Error GoTo Error_Handler
30:     Select Case Notification
            ' Example: with intLangIndex 6 and NotifyCallerOnNewTicket, the second branch returns
            ' POLISH_NOTIFY_CALLER_ON_NEW_TICKET. With intLangIndex 6 and
            ' NotifyCallerWhenTicketIsRejected there is no index-6 branch, so
            ' NOTIFY_CALLER_ON_TICKET_REJECTION is returned. Some index-6 branches read a resource
            ' with a different stem, such as POLISH_NOTIFY_USERS_ON_NEW_TICKET for the stakeholder
            ' new-ticket kind. Adding a language therefore means checking each case's resource
            ' names one by one.
            Case enNotification.NotifyCallerOnNewTicket
40:             If mGenericLang.intLangIndex = 3 Then
50:                 Res = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_NEW_TICKET.ToString
60:             ElseIf mGenericLang.intLangIndex = 6 Then
70:                 Res = My.Resources.CommonResources.POLISH_NOTIFY_CALLER_ON_NEW_TICKET.ToString
80:             Else
90:                 Res = My.Resources.CommonResources.NOTIFY_CALLER_ON_NEW_TICKET.ToString
100:            End If
110:        Case enNotification.NotifyCallerWhenTicketIsResolved
120:            If mGenericLang.intLangIndex = 3 Then
130:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
140:            ElseIf mGenericLang.intLangIndex = 6 Then
150:                Res = My.Resources.CommonResources.POLISH_NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
160:            Else
170:                Res = My.Resources.CommonResources.NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
180:            End If
190:        Case enNotification.NotifyCallerWhenTicketIsRejected
200:            If mGenericLang.intLangIndex = 3 Then
210:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_TICKET_REJECTION.ToString
220:            Else
230:                Res = My.Resources.CommonResources.NOTIFY_CALLER_ON_TICKET_REJECTION.ToString
240:            End If
250:        Case enNotification.NotifyTechnicianOnTicketAssignment
260:            If mGenericLang.intLangIndex = 3 Then
270:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
280:            ElseIf mGenericLang.intLangIndex = 6 Then
290:                Res = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
300:            Else
310:                Res = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
320:            End If
330:        Case enNotification.NotifyTechnicianOnReplyReceived
340:            If mGenericLang.intLangIndex = 3 Then
350:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
360:            ElseIf mGenericLang.intLangIndex = 6 Then
370:                Res = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
380:            Else
390:                Res = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
400:            End If
410:        Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
420:            If mGenericLang.intLangIndex = 3 Then
430:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
440:            ElseIf mGenericLang.intLangIndex = 6 Then
450:                Res = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
460:            Else
470:                Res = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
480:            End If
490:        Case enNotification.NotifyTechnicianOnTicketReopening
500:            If mGenericLang.intLangIndex = 3 Then
510:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
520:            ElseIf mGenericLang.intLangIndex = 6 Then
530:                Res = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
540:            Else
550:                Res = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
560:            End If
570:        Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
580:            If mGenericLang.intLangIndex = 3 Then
590:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED.ToString
600:            Else
610:                Res = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED.ToString
620:            End If
630:        Case enNotification.NotifyAllTechniciansOnNewKBPublication
640:            If mGenericLang.intLangIndex = 3 Then
650:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION.ToString
660:            Else
670:                Res = My.Resources.CommonResources.NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION.ToString
680:            End If
690:        Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
700:            If mGenericLang.intLangIndex = 3 Then
710:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME.ToString
720:            Else
730:                Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME.ToString
740:            End If
750:        Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
760:            If mGenericLang.intLangIndex = 3 Then
770:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME.ToString
780:            Else
790:                Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME.ToString
800:            End If
810:        Case enNotification.NotifySupervisorsOnTicketCompletion
820:            If mGenericLang.intLangIndex = 3 Then
830:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION.ToString
840:            Else
850:                Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION.ToString
860:            End If
870:        Case enNotification.NotifySupervisorsOnTicketReopening
880:            If mGenericLang.intLangIndex = 3 Then
890:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING.ToString
900:            Else
910:                Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_REOPENING.ToString
920:            End If
930:        Case enNotification.NotifySupervisorsOnTicketAssignment
940:            If mGenericLang.intLangIndex = 3 Then
950:                Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT.ToString
960:            Else
970:                Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT.ToString
980:            End If
990:        Case enNotification.NotifySupervisorsOnReplyReceived
1000:           If mGenericLang.intLangIndex = 3 Then
1010:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED.ToString
1020:           Else
1030:               Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED.ToString
1040:           End If
1050:       Case enNotification.NotifySupervisorsWhenTicketIsRejected
1060:           If mGenericLang.intLangIndex = 3 Then
1070:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION.ToString
1080:           Else
1090:               Res = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_REJECTION.ToString
1100:           End If
1110:       Case enNotification.NotifyStakeHoldersOnNewTicket
1120:           If mGenericLang.intLangIndex = 3 Then
1130:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET.ToString
1140:           ElseIf mGenericLang.intLangIndex = 6 Then
1150:               Res = My.Resources.CommonResources.POLISH_NOTIFY_USERS_ON_NEW_TICKET.ToString
1160:           Else
1170:               Res = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_NEW_TICKET.ToString
1180:           End If
1190:       Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
1200:           If mGenericLang.intLangIndex = 3 Then
1210:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED.ToString
1220:           ElseIf mGenericLang.intLangIndex = 6 Then
1230:               Res = My.Resources.CommonResources.POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED.ToString
1240:           Else
1250:               Res = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED.ToString
1260:           End If
1270:       Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
1280:           If mGenericLang.intLangIndex = 3 Then
1290:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED.ToString
1300:           Else
1310:               Res = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED.ToString
1320:           End If
1330:       Case enNotification.NotifyStakeHoldersOnTicketCompletion
1340:           If mGenericLang.intLangIndex = 3 Then
1350:               Res = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION.ToString
1360:           Else
1370:               Res = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION.ToString
1380:           End If
1390:       Case enNotification.TemplateEmailReply
1400:           If mGenericLang.intLangIndex = 3 Then
1410:               Res = My.Resources.CommonResources.FRENCH_TEMPLATE_EMAIL_REPLY.ToString
1420:           ElseIf mGenericLang.intLangIndex = 6 Then
1430:               Res = My.Resources.CommonResources.POLISH_TEMPLATE_EMAIL_REPLY.ToString
1440:           Else
1450:               Res = My.Resources.CommonResources.TEMPLATE_EMAIL_REPLY.ToString
1460:           End If
1470:       Case enNotification.TemplateEmailTechReply
1480:           Res = My.Resources.CommonResources.TEMPLATE_EMAIL_TECH_REPLY.ToString
1490:       Case enNotification.TemplateFile
1500:           If mGenericLang.intLangIndex = 3 Then
1510:               Res = My.Resources.CommonResources.FRENCH_TEMPLATE_FILE.ToString
1520:           ElseIf mGenericLang.intLangIndex = 6 Then
1530:               Res = My.Resources.CommonResources.POLISH_TEMPLATE_FILE.ToString
1540:           Else
1550:               Res = My.Resources.CommonResources.TEMPLATE_FILE.ToString
1560:           End If
1570:       Case enNotification.TemplateInline
1580:           If mGenericLang.intLangIndex = 3 Then
1590:               Res = My.Resources.CommonResources.FRENCH_TEMPLATE_INLINE.ToString
1600:           ElseIf mGenericLang.intLangIndex = 6 Then
1610:               Res = My.Resources.CommonResources.POLISH_TEMPLATE_INLINE.ToString
1620:           Else
1630:               Res = My.Resources.CommonResources.TEMPLATE_INLINE.ToString
1640:           End If
1650:       Case enNotification.TemplateUrl
1660:           If mGenericLang.intLangIndex = 3 Then
1670:               Res = My.Resources.CommonResources.FRENCH_TEMPLATE_URL.ToString
1680:           ElseIf mGenericLang.intLangIndex = 6 Then
1690:               Res = My.Resources.CommonResources.POLISH_TEMPLATE_URL.ToString
1700:           Else
1710:               Res = My.Resources.CommonResources.TEMPLATE_URL.ToString
1720:           End If
1730:       Case enNotification.MailsId
1740:           Res = My.Resources.CommonResources.MAILS_ID.ToString
1750:       Case enNotification.MailsList
1760:           Res = My.Resources.CommonResources.MAILS_LIST.ToString
1770:       Case enNotification.MailsSite
1780:           Res = My.Resources.CommonResources.MAILS_SITE.ToString
1790:       Case enNotification.MailsSiteList
1800:           Res = My.Resources.CommonResources.MAILS_SITE_LIST.ToString
1810:       Case enNotification.TicketAssignedTo
1820:           Res = My.Resources.CommonResources.TICKET_ASSIGNED_TO.ToString
1830:       Case enNotification.TicketCategoriesTypes
1840:           Res = My.Resources.CommonResources.TICKET_CATEGORIES_TYPES.ToString
1850:       Case enNotification.TicketCompanies
1860:           Res = My.Resources.CommonResources.TICKET_COMPANIES.ToString
1870:       Case enNotification.TicketSLAs
1880:           Res = My.Resources.CommonResources.TICKET_SLAS.ToString
1890:       Case enNotification.TicketSharePointLists
1900:           Res = My.Resources.CommonResources.TICKET_SHAREPOINT_LISTS.ToString
1910:       Case enNotification.TicketID
1920:           Res = My.Resources.CommonResources.TICKET_ID.ToString
1930:       Case enNotification.TicketStatus
1940:           Res = My.Resources.CommonResources.TICKET_STATUS.ToString
1950:       Case enNotification.KBAuthors
1960:           Res = My.Resources.CommonResources.KB_AUTHORS.ToString
1970:       Case enNotification.KBCategoriesTypes
1980:           Res = My.Resources.CommonResources.KB_CATEGORIES_TYPES.ToString
1990:       Case enNotification.KBId
2000:           Res = My.Resources.CommonResources.KB_ID.ToString
2010:       Case enNotification.LANG
2020:           Res = My.Resources.CommonResources.TIT.ToString
2030:   End Select
2040:   Return Res
' This label is reached only on an error, because the Return above leaves on the normal path.
' After logging, control falls to End Function without a Return, so the caller gets the function's
' default value, Nothing, rather than Res.
Error_Handler:
2050:   subGlobalErrorHandler(Err, Erl(), "Global.ExtractResourceTextContent", "")
    End Function

    ''' <summary>
    ''' Gets the HTML body for a notification kind in two stages. First it reads the team's stored
    ''' template from objTeamSettings.MessageTemplates under the kind's key. It then substitutes
    ''' ExtractResourceTextContent when the stored value is blank after trimming. It also
    ''' substitutes when the text between the HTML body tags, trimmed and stripped of CRLF pairs,
    ''' equals an empty paragraph, compared case-insensitively. Kinds with no Case here, such as
    ''' TemplateEmailReply, leave the template empty and so always resolve straight to the resource
    ''' text.
    ''' </summary>
    Private Function GetEmailTemplate(ByVal intNotificationName As enNotification) As String
10:     Dim strTemplate As String = ""
20:     On Error GoTo Error_Handler

30:     Select Case intNotificationName
            ' Example of the empty-paragraph rule: a body section made of a CRLF, then
            ' <p>&nbsp;</p>, then a CRLF loses both line breaks and becomes <p>&nbsp;</p>. LCase
            ' of both sides then matches, so the resource text is used instead. Trim runs before
            ' the CRLF removal, so a space that follows a line break survives and the comparison
            ' fails. A body holding two empty paragraphs also does not match and is sent as
            ' stored.
            Case enNotification.NotifyCallerOnNewTicket
40:             strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_NEW_TICKET)
50:         Case enNotification.NotifyCallerWhenTicketIsResolved
60:             strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION)
70:         Case enNotification.NotifyCallerWhenTicketIsRejected
80:             strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION)
90:         Case enNotification.NotifyTechnicianOnReplyReceived
100:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)
110:        Case enNotification.NotifyTechnicianOnTicketAssignment
120:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)
130:        Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
140:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)
150:        Case enNotification.NotifyTechnicianOnTicketReopening
160:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)
170:        Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
180:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)
190:        Case enNotification.NotifyAllTechniciansOnNewKBPublication
200:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION)
210:        Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
220:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)
230:        Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
240:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)
250:        Case enNotification.NotifySupervisorsWhenTicketIsRejected
260:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)
270:        Case enNotification.NotifySupervisorsOnReplyReceived
280:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)
290:        Case enNotification.NotifySupervisorsOnTicketAssignment
300:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)
310:        Case enNotification.NotifySupervisorsOnTicketCompletion
320:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)
330:        Case enNotification.NotifySupervisorsOnTicketReopening
340:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)
350:        Case enNotification.NotifyStakeHoldersOnNewTicket
360:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)
370:        Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
380:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)
390:        Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
400:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)
410:        Case enNotification.NotifyStakeHoldersOnTicketCompletion
420:            strTemplate = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)
430:    End Select

440:    If Trim(strTemplate) = "" Then
450:        strTemplate = ExtractResourceTextContent(intNotificationName)
460:    Else
470:        Dim strCheck As String = ""
480:        strCheck = Trim(GetContentBetweenHTMLBodyTags(strTemplate))
490:        strCheck = Replace(strCheck, vbCrLf, "")
500:        If LCase(strCheck) = LCase("<P>&nbsp;</P>") Then strTemplate = ExtractResourceTextContent(intNotificationName)
510:    End If
520:    Return strTemplate

' After logging, control reaches End Function without a Return, so the body comes back as Nothing.
' EmailNotificationManager still passes that on to ReplacePlaceHolderVariables.
Error_Handler:
540:    subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailTemplate", "")
    End Function

    ''' <summary>
    ''' Gets the subject line for a notification kind. It uses the team's stored subject under the
    ''' kind's SUBJECT key, or the matching LANG_SUBJECT_ constant when the stored value is blank
    ''' after trimming. Unlike the body lookup, there is no empty-HTML test and no resource lookup.
    ''' A kind with no Case returns an empty string, and EmailNotificationManager still uses it,
    ''' leaving the draft with no subject.
    ''' </summary>
    Private Function GetEmailNotificationSubject(ByVal intNotificationName As enNotification) As String
10:     Dim strSubject = ""
20:     On Error GoTo Error_Handler

30:     Select Case intNotificationName
            ' Each case pairs a stored key with its LANG_ fallback. A new notification kind has to
            ' be added here, in GetEmailTemplate, in subLoadDefaultTemplates and in
            ' ExtractResourceTextContent. Otherwise it ends up with an empty subject or an empty
            ' body.
            Case enNotification.NotifyCallerOnNewTicket
40:             strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT)
50:             If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET
60:         Case enNotification.NotifyCallerWhenTicketIsResolved
70:             strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT)
80:             If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION
90:         Case enNotification.NotifyCallerWhenTicketIsRejected
100:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT)
110:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION
120:        Case enNotification.NotifyTechnicianOnReplyReceived
130:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT)
140:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
150:        Case enNotification.NotifyTechnicianOnTicketAssignment
160:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT)
170:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
180:        Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
190:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT)
200:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED
210:        Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
220:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT)
230:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
240:        Case enNotification.NotifyTechnicianOnTicketReopening
250:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT)
260:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
270:        Case enNotification.NotifyAllTechniciansOnNewKBPublication
280:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT)
290:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION
300:        Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
310:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT)
320:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
330:        Case enNotification.NotifySupervisorsOnTicketCompletion
340:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT)
350:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION
360:        Case enNotification.NotifySupervisorsOnReplyReceived
370:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT)
380:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
390:        Case enNotification.NotifySupervisorsOnTicketAssignment
400:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT)
410:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT
420:        Case enNotification.NotifySupervisorsWhenTicketIsRejected
430:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT)
440:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
450:        Case enNotification.NotifySupervisorsOnTicketReopening
460:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT)
470:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING
480:        Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
490:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT)
500:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
510:        Case enNotification.NotifyStakeHoldersOnNewTicket
520:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT)
530:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
540:        Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
550:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT)
560:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED
570:        Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
580:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT)
590:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
600:        Case enNotification.NotifyStakeHoldersOnTicketCompletion
610:            strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT)
620:            If Trim(strSubject) = "" Then strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
630:    End Select
640:    Return strSubject
' After logging, End Function is reached without a Return, so the subject comes back as Nothing.
Error_Handler:
660:    subGlobalErrorHandler(Err, Erl(), "Notifications.GetEmailNotificationSubject", "")
    End Function

    ''' <summary>
    ''' Central sender for every notification kind. It gets the body and subject from
    ''' GetEmailTemplate and GetEmailNotificationSubject, runs both through
    ''' objData.ReplacePlaceHolderVariables, and works out From, To and CC by kind. It then creates
    ''' a draft in the Drafts folder of objRdoSession. With blnInstant True the draft is sent at
    ''' once and delivery is forced. With False, two line breaks are put before the body, and the
    ''' draft is only saved and announced through subSendMessage with its EntryID, so it can be sent
    ''' later, for example by SendSavedEmail.
    ''' </summary>
    Public Sub EmailNotificationManager(ByVal intNotificationName As enNotification _
                    , ByVal objData As Object, ByVal TicketID As Integer _
                    , Optional ByVal blnInstant As Boolean = True _
                    , Optional ByVal strNewTechs As String = "" _
                    , Optional ByVal strMSGFileOfEmail As String = "")

10:     On Error GoTo Error_Handler

20:     Dim strMailText As String = ""
30:     Dim strMailSubject As String = ""
40:     Dim outlookNewMail As Object = Nothing
50:     Dim outlookDraftsFolder As Object = Nothing
60:     Dim outlookAttachments As Object = Nothing
80:     Dim strToAddress As String = ""
90:     Dim strFromAddress As String = ""
100:    Dim strCCAddress As String = ""

        ' objTeamSettings supplies the templates, subjects, recipient lists and every switch used
        ' below. When it is not set, the sub returns quietly without logging anything.
        If objTeamSettings Is Nothing Then Exit Sub
        ' objData is late-bound, so either a cDataEmpty ticket or a cKB article can be passed. It
        ' must offer ReplacePlaceHolderVariables, because that call runs under the normal handler.
        ' For every kind except the KB one, the item under "To" in objData.dicList becomes the
        ' From value, with errors ignored. For the three caller kinds, To is the dicList
        ' SenderEmailAddress entry. CC gets strLocalAssociatedUsers only when
        ' intNotifyCallerAlertsToAssociatedUsers is non-zero and objData is a cDataEmpty.
        If objData Is Nothing Then Exit Sub

110:    strMailText = GetEmailTemplate(intNotificationName)
120:    strMailSubject = GetEmailNotificationSubject(intNotificationName)

130:    strMailText = objData.ReplacePlaceHolderVariables(strMailText)
140:    strMailSubject = objData.ReplacePlaceHolderVariables(strMailSubject)

150:    If blnInstant = False Then
160:        strMailText = "<BR> <BR>" + strMailText
170:    End If

180:    If intNotificationName <> enNotification.NotifyAllTechniciansOnNewKBPublication Then
190:        On Error Resume Next
200:        strFromAddress = objData.dicList.Item("To")
210:        Err.Clear()
220:    End If

230:    On Error GoTo Error_Handler

240:    If intNotificationName = enNotification.NotifyCallerOnNewTicket Or intNotificationName = enNotification.NotifyCallerWhenTicketIsResolved Or intNotificationName = enNotification.NotifyCallerWhenTicketIsRejected Then
250:        On Error Resume Next
260:        strToAddress = objData.dicList.Item("SenderEmailAddress")
270:        If objTeamSettings.intNotifyCallerAlertsToAssociatedUsers <> 0 Then
280:            If TypeOf objData Is cDataEmpty Then strCCAddress = objData.strLocalAssociatedUsers
290:        End If
300:        Err.Clear()
310:    ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnNewTicket Then
320:        strToAddress = objTeamSettings.strNotifyStakeHoldersOnNewTicket
330:    ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketDueDateLapsed Then
340:        strToAddress = objTeamSettings.strNotifyStakeHoldersOnDueDateLapsed
350:    ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed Then
360:        strToAddress = objTeamSettings.strNotifyStakeHoldersOnRespondDateLapse
370:    ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketCompletion Then
380:        strToAddress = objTeamSettings.strNotifyStakeHoldersOnTicketCompletion
390:    ElseIf intNotificationName = enNotification.NotifyAllTechniciansOnNewKBPublication Then
            ' The KB kind mails every address returned by dicTechnicians.Emails. The Resume Next
            ' set here stays in force until the handler is reset after the branch. A failure
            ' therefore leaves To empty, and the sub later stops at the blank-recipient test.
            On Error Resume Next
400:        strToAddress = objTeamSettings.dicTechnicians.Emails
410:    Else
420:        Select Case intNotificationName
                ' These seven supervisor kinds take their recipients from the ticket's Supervisors
                ' object and use neither strNewTechs nor a CC. The technician kinds fall to Case
                ' Else, as does any other value that reaches this Select.
                Case enNotification.NotifySupervisorsOnTicketAssignment _
                    , enNotification.NotifySupervisorsOnTicketReopening _
                    , enNotification.NotifySupervisorsOnReplyReceived _
                    , enNotification.NotifySupervisorsOnTicketSLABreachDueTime _
                    , enNotification.NotifySupervisorsOnTicketSLABreachResponseTime _
                    , enNotification.NotifySupervisorsWhenTicketIsRejected _
                    , enNotification.NotifySupervisorsOnTicketCompletion
                    ' Resume Next covers a data object with no usable Supervisors member; To then
                    ' stays empty and nothing is sent.
                    On Error Resume Next
430:                strToAddress = objData.Supervisors.Emails
440:            Case Else
450:                If strNewTechs = "" Then
                        ' Without strNewTechs, the ticket's full technician list is used. With it,
                        ' only the passed list is addressed, which lets an assignment mail reach
                        ' just newly added technicians. CC to associated users is added only when
                        ' To is not empty, intNotifyTechnicianAlertsToAssociatedUsers is non-zero
                        ' and objData is a cDataEmpty. When strNewTechs is given, this Resume Next
                        ' is skipped, so the CC step runs under the normal handler.
                        On Error Resume Next
460:                    strToAddress = objData.objTechnicians.Emails
470:                Else
480:                    strToAddress = strNewTechs
490:                End If
500:                If strToAddress <> "" Then
510:                    If intNotificationName <> enNotification.NotifyAllTechniciansOnNewKBPublication Then
520:                        If objTeamSettings.intNotifyTechnicianAlertsToAssociatedUsers <> 0 Then
530:                            If TypeOf objData Is cDataEmpty Then strCCAddress = objData.strLocalAssociatedUsers
540:                        End If
550:                    End If
560:                End If
570:        End Select
            ' Clears any error swallowed by the recipient lookups, so Err does not carry it into
            ' the code below.
            Err.Clear()
        End If

        ' The normal handler applies from here on. When intDontNotifySelf is non-zero, the current
        ' user's own address from GetCurrentUserInfo is removed from To; CC is not filtered. The
        ' sub then ends without sending if To is blank or fails IsValidEmailAddress. Example: if
        ' To holds A and B separated by a semicolon and B is the current user's address, To
        ' becomes A alone. If To held only B, it becomes empty and no mail is built.
        On Error GoTo Error_Handler

580:    If objTeamSettings.intDontNotifySelf <> 0 Then
590:        Dim strEmail As String = ""
600:        strEmail = GetCurrentUserInfo(enCurrentUserInfo.EmailAddress)
610:        If strEmail <> "" And strToAddress <> "" Then
620:            strToAddress = RemoveCurrrentUserEmailFromLists(strToAddress, strEmail)
630:        End If
640:    End If

650:    If Trim(strToAddress) = "" Then Exit Sub
660:    If IsValidEmailAddress(strToAddress) = False Then Exit Sub

670:    On Error GoTo Error_Handler

680:    If objRdoSession Is Nothing Then StartRdoSession()

690:    If Not objRdoSession Is Nothing Then
            ' A Redemption session is started on demand if objRdoSession is still Nothing. If no
            ' session exists afterwards, nothing below runs and the sub only releases objects.
            ' This Resume Next stays in force through the Items.Add call below. A failed Add
            ' therefore leaves the item as Nothing and leads to the "Could not create mailitem"
            ' message rather than the handler.
            On Error Resume Next
700:        outlookDraftsFolder = objRdoSession.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)
            ' The new IPM.Note gets BodyFormat 2, the Outlook value for HTML, before its HTML body
            ' and subject are set. Under Resume Next, the item then receives several fields and is
            ' saved: the GetSnippedNotificationString heading in BillingInformation, the To list
            ' after DecodeValue, the CC when present, and the MSG file as an attachment if that
            ' file exists. A failure in any of these steps is skipped, so a draft can be saved
            ' with some fields missing. The sender is applied afterwards by
            ' subAssignCommonEmailAddressRDO under the normal handler.
            Err.Clear()
710:        If Not outlookDraftsFolder Is Nothing Then
720:            outlookNewMail = outlookDraftsFolder.Items.Add("IPM.Note")
730:            If Not outlookNewMail Is Nothing Then
740:                With outlookNewMail
750:                    .BodyFormat = 2
760:                    .HTMLBody = strMailText
770:                    .Subject = strMailSubject

780:                    On Error Resume Next
790:                    .BillingInformation = GetSnippedNotificationString(intNotificationName)
800:                    strToAddress = DecodeValue(strToAddress)
810:                    .To = strToAddress

820:                    If strCCAddress <> "" Then
830:                        .CC = strCCAddress
840:                    End If
850:                    If strMSGFileOfEmail <> "" Then
860:                        If My.Computer.FileSystem.FileExists(strMSGFileOfEmail) Then
870:                            outlookAttachments = .Attachments
880:                            outlookAttachments.Add(strMSGFileOfEmail)
890:                        End If
900:                    End If
910:                    .Save()
920:                End With

930:                On Error GoTo Error_Handler

940:                subAssignCommonEmailAddressRDO(outlookNewMail, strFromAddress)

950:                If blnInstant = False Then
960:                    outlookNewMail.Save()
970:                    Dim strNewItemEntryID As String = ""
980:                    strNewItemEntryID = outlookNewMail.EntryID
990:                    ReleaseCOM(outlookNewMail)
1000:                   outlookNewMail = Nothing
1010:                   subSendMessage(enTIH_Messages.AddNewItem & "|" & strNewItemEntryID & "|")
1020:               Else
1030:                   On Error Resume Next
1040:                   outlookNewMail.Send()
1050:                   If Err.Number = -2147467259 Then
1060:                       Err.Clear()
1070:                       Exit Sub
1080:                   End If

1090:                   On Error Resume Next
1100:                   If objRedemption Is Nothing Then funcStartRedemption()
1110:                   If Not objRedemption Is Nothing Then
1120:                       objRedemption.DeliverNow()
1130:                   End If
1140:                   Err.Clear()
1150:                   subSendMessage(enTIH_Messages.SendRecieve & "|")

1160:                   If strMSGFileOfEmail <> "" Then
1170:                       If My.Computer.FileSystem.FileExists(strMSGFileOfEmail) Then
1180:                           On Error Resume Next
1190:                           My.Computer.FileSystem.DeleteFile(strMSGFileOfEmail)
1200:                       End If
1210:                   End If
1220:               End If
1230:           Else
1240:               subSendMessage("Error: Could not create mailitem from API")
1250:           End If

1260:       End If
1270:   End If
' Before this label, blnInstant False saves the item again, keeps its EntryID and releases the COM
' reference. subSendMessage then announces AddNewItem with that EntryID between pipe separators,
' and nothing is sent. With blnInstant True the item is sent. If Send raises error -2147467259,
' the sub returns at once, before this block and without DeliverNow. Otherwise DeliverNow is
' attempted, a SendRecieve message is posted and the MSG file is deleted from disk. The normal
' path and the error path both end here, releasing the attachments and the mail item.
DestroyEmailObject:
1280:   ReleaseCOM(outlookAttachments)
1290:   outlookAttachments = Nothing
1300:   outlookDraftsFolder = Nothing
1310:   ReleaseCOM(outlookNewMail)
1320:   outlookNewMail = Nothing
1330:   Exit Sub
' Logs the failure and resumes at DestroyEmailObject, so the COM references are released on the
' error path too. A draft that was already saved stays in the Drafts folder.
Error_Handler:
1340:   subGlobalErrorHandler(Err, Erl(), "Notifications.EmailNotificationManager", "")
1350:   Resume DestroyEmailObject
    End Sub

    ''' <summary>
    ''' Removes one address from a semicolon-separated list. The list is loaded into a cSingleList,
    ''' whose dicList holds the entries; the matching key is removed if present, and the rest are
    ''' joined back with semicolons. If the loaded list is empty, an empty string is returned
    ''' without joining. Example: with entries A, B and C and B as the address to drop, the result
    ''' is A and C joined by a semicolon. If B was not in the list, the list comes back rejoined as
    ''' it was.
    ''' </summary>
    Private Function RemoveCurrrentUserEmailFromLists(ByVal strEmails As String, ByVal EmailAddressCheck As String) As String
10:     On Error GoTo Error_Handler
20:     Dim strReturn As String = ""
30:     Dim objList As New cSingleList

40:     objList.FromString(fncNZ(strEmails, VariantType.Char), ";")

50:     If objList.dicList.Count > 0 Then
60:         If objList.dicList.ContainsKey(EmailAddressCheck) Then
70:             objList.dicList.Remove(EmailAddressCheck)
80:         End If
90:         strReturn = objList.ToText(";", False)
100:    End If
110:    objList = Nothing

120:    Return strReturn

' After logging, the function ends without a Return and so yields Nothing.
Error_Handler:
140:    subGlobalErrorHandler(Err, Erl(), "Notifications.RemoveCurrrentUserEmailFromLists", "")
    End Function

    ''' <summary>
    ''' Sends an already saved draft, identified by its EntryID and store ID, such as one left by
    ''' EmailNotificationManager with blnInstant False. SendOutgoingMailRDO is tried first. Only if
    ''' it returns False is the item fetched through the Outlook object model and given its sender
    ''' by subAssignCommonEmailAddress with blnInstant True. It is then sent through the safe
    ''' wrapper from GetSafeObject, or through the plain item's Send when no wrapper comes back. If
    ''' funcStartRedemption returns False, this fallback sends nothing. On the normal path, the sub
    ''' finally calls DeliverNow and clicks Outlook's Send/Receive, ignoring errors from both.
    ''' </summary>
    Public Sub SendSavedEmail(ByVal MailEntryID As String, ByVal MailFolderStoreID As String _
                              , Optional ByVal strFromAddress As String = "")
10:     Dim objMail As Object = Nothing
20:     Dim objEmail As Object = Nothing
30:     On Error GoTo Error_Handler

40:     If SendOutgoingMailRDO(MailEntryID, MailFolderStoreID) = False Then
50:         On Error Resume Next
60:         objMail = GetItemFromID_OOM(MailEntryID, MailFolderStoreID)
70:         Err.Clear()
80:         If Not objMail Is Nothing Then
90:             On Error GoTo Error_Handler
100:            subAssignCommonEmailAddress(objMail, True, strFromAddress)
110:            If funcStartRedemption() Then
120:                objEmail = GetSafeObject(objMail)
130:                If Not objEmail Is Nothing Then
140:                    With objEmail
150:                        On Error Resume Next
160:                        .send()
170:                        Err.Clear()
180:                    End With
190:                Else
200:                    objMail.Send()
210:                End If
220:            End If
230:        End If
240:    End If

250:    On Error Resume Next

260:    If objRedemption Is Nothing Then funcStartRedemption()
270:    If Not objRedemption Is Nothing Then
280:        objRedemption.DeliverNow()
290:    End If
300:    Err.Clear()
310:    ClickSendReceiveButtonInOutlook()

320:    objMail = Nothing
330:    objEmail = Nothing
340:    Exit Sub
' The handler does not resume, so after an error the DeliverNow and Send/Receive steps are
' skipped.
Error_Handler:
350:    subGlobalErrorHandler(Err, Erl(), "Notifications.SendSavedEmail", "")
    End Sub

    ''' <summary>
    ''' Sets the account the mail is sent on behalf of and returns the resolved mailbox.
    ''' intAccountOutgoingMails picks the source: 1 uses strCommonAccount from the team settings, 2
    ''' uses the strFromAddress passed in, and any other value uses none. With no source, or an
    ''' empty one, the function exits before touching the item and returns Nothing. Otherwise
    ''' GetMailboxNameOREmail resolves the primary mailbox. That resolved value replaces the raw ID
    ''' in SentOnBehalfOfName only when blnInstant is False, but it is returned in either case.
    ''' Errors from setting the property are ignored.
    ''' </summary>
    Public Function subAssignCommonEmailAddress(ByRef ouiNewMail As Object, Optional ByVal blnInstant As Boolean = True _
                                                  , Optional ByVal strFromAddress As String = "") As String
10:     Dim strFromAddressID As String = ""
20:     Dim strFromAddressName As String = ""
40:     Dim strReturnSentOnBehaveAccount As String = ""
50:     On Error GoTo Error_Handler

60:     If objTeamSettings.intAccountOutgoingMails = 1 Then
70:         If objTeamSettings.strCommonAccount <> "" Then
80:             strFromAddressID = objTeamSettings.strCommonAccount
90:         End If
100:    ElseIf objTeamSettings.intAccountOutgoingMails = 2 Then
110:        strFromAddressID = strFromAddress
120:    Else
130:        strFromAddressID = ""
140:    End If

150:    If strFromAddressID = "" Then Exit Function

160:    Dim strPrimaryMailbox As String = ""
170:    strPrimaryMailbox = GetMailboxNameOREmail(strFromAddressID, True)

180:    If blnInstant = False Then
190:        strFromAddressName = strPrimaryMailbox
200:    End If
210:    If strFromAddressName <> "" Then
220:        strFromAddressID = strFromAddressName
230:    End If

240:    strReturnSentOnBehaveAccount = strPrimaryMailbox

250:    If strFromAddressID <> "" Then
260:        With ouiNewMail
270:            On Error Resume Next
280:            .SentOnBehalfOfName = strFromAddressID
290:            Err.Clear()
300:        End With
        End If

310:    Return strReturnSentOnBehaveAccount

' After logging, the function ends without a Return, so the caller receives Nothing.
Error_Handler:
330:    subGlobalErrorHandler(Err, Erl(), "EmailManager.subAssignCommonEmailAddress", "")
    End Function

    ''' <summary>
    ''' A loose check applied to the whole To string rather than to each address: it passes when an
    ''' @ and a dot both appear anywhere. Example: a two-entry list where only one entry contains
    ''' both characters still passes, and a dot that comes before the @ also counts.
    ''' </summary>
    Private Function IsValidEmailAddress(ByVal strEmail As String) As Boolean
        If InStr(strEmail, "@") > 0 And InStr(strEmail, ".") > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sent when a ticket is first allotted, unless intNotifyCallerNewTicket is zero. It is always
    ''' sent immediately rather than left as a draft.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerWhenTicketAlloted(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyCallerNewTicket = 0 Then Exit Sub

40:     EmailNotificationManager(intNotificationName:=enNotification.NotifyCallerOnNewTicket _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

70:     Exit Sub
' Errors inside EmailNotificationManager are logged and handled there. This handler therefore sees
' only the wrapper's own failures, such as reading a switch when objTeamSettings is Nothing.
Error_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToCallerWhenTicketAlloted", "")
    End Sub

    ''' <summary>
    ''' blnDirectResolvedMode decides which switch applies. False uses the team's
    ''' intNotifyCallerWhenTicketIsResolved setting. True ignores that setting and sends only when
    ''' blnSendAlertOverwrite is True. Example: direct mode with the override set to False sends
    ''' nothing even if the team setting is on. blnInstant False produces a saved draft instead of a
    ''' sent mail.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerOnTicketResolution(ByVal objData As cDataEmpty, Optional ByVal blnDirectResolvedMode As Boolean = False, Optional ByVal blnSendAlertOverwrite As Boolean = False, Optional ByVal blnInstant As Boolean = True)
10:     On Error GoTo Error_Handler
20:     Dim blnSend As Boolean = False

30:     If blnDirectResolvedMode = False Then
40:         If objTeamSettings.intNotifyCallerWhenTicketIsResolved <> 0 Then
50:             blnSend = True
60:         End If
70:     Else
80:         blnSend = blnSendAlertOverwrite
90:     End If

100:    If blnSend Then
110:        EmailNotificationManager(intNotificationName:=enNotification.NotifyCallerWhenTicketIsResolved _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=blnInstant
                        )
120:    End If

130:    Exit Sub
Error_Handler:
140:    subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToCallerOnTicketResolution", "")
    End Sub

    ''' <summary>
    ''' Uses the same switch logic as the resolution notice, checked against
    ''' intNotifyCallerWhenTicketIsRejected; the mode parameter keeps the name blnDirectResolvedMode
    ''' here.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerOnTicketRejection(ByVal objData As cDataEmpty, Optional ByVal blnDirectResolvedMode As Boolean = False, Optional ByVal blnSendAlertOverwrite As Boolean = False, Optional ByVal blnInstant As Boolean = True)
10:     On Error GoTo Error_Handler
20:     Dim blnSend As Boolean = False

30:     If blnDirectResolvedMode = False Then
40:         If objTeamSettings.intNotifyCallerWhenTicketIsRejected <> 0 Then
50:             blnSend = True
60:         End If
70:     Else
80:         blnSend = blnSendAlertOverwrite
90:     End If

100:    If blnSend Then
110:        EmailNotificationManager(intNotificationName:=enNotification.NotifyCallerWhenTicketIsRejected _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=blnInstant
                        )
120:    End If

130:    Exit Sub
Error_Handler:
140:    subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToCallerOnTicketRejection", "")

    End Sub

    ''' <summary>
    ''' Technician assignment notice. Passing strNewTechs limits the recipients to that list, such
    ''' as the technicians just added, instead of everyone on the ticket. When strMSGFileOfEmail
    ''' names an existing file, that file is attached and then deleted from disk after the immediate
    ''' send.
    ''' </summary>
    Public Sub SendEmailNotificationOnTicketAssignment(ByVal objData As cDataEmpty, Optional ByVal strNewTechs As String = "", Optional ByVal strMSGFileOfEmail As String = "")
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechnicianWhenAssigned = 0 Then Exit Sub

40:     EmailNotificationManager(intNotificationName:=enNotification.NotifyTechnicianOnTicketAssignment _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True _
                        , strNewTechs:=strNewTechs _
                        , strMSGFileOfEmail:=strMSGFileOfEmail)

70:     Exit Sub
Error_Handler:
80:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationOnTicketAssignment", "")

    End Sub
    ''' <summary>
    ''' Due-date lapse notice for the ticket's technicians, switched by
    ''' intNotifyTechnicianOnTicketDueDateLapsed and always sent at once.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnDueDateLapsed(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyTechnicianOnTicketDueDateLapsed _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToTechnicianOnDueDateLapsed", "")

    End Sub
    ''' <summary>
    ''' Respond-date lapse notice for the ticket's technicians, switched by
    ''' intNotifyTechniciansOnRespondDateLapsed.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnRespondDateLapsed(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechniciansOnRespondDateLapsed = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyTechnicianOnTicketResponseDateLapsed _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToTechnicianOnDueDateLapsed", "")

    End Sub

    ''' <summary>
    ''' Reopening notice for the ticket's technicians, switched by
    ''' intNotifyTechnicianOnTicketReopening.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnTicketReopening(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechnicianOnTicketReopening = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyTechnicianOnTicketReopening _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToTechnicianOnTicketReopening", "")

    End Sub

    ''' <summary>
    ''' Takes only a ticket ID, so it builds a fresh cDataEmpty and loads the ticket with
    ''' FromSharePointTicket before sending. The switch is checked first, so nothing is loaded when
    ''' this notice is turned off.
    ''' </summary>
    Public Sub SendEmailNotificationOnReplyReceived(ByVal TicketID As Integer)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechnicianReplyReceived = 0 Then Exit Sub

30:     Dim objData As New cDataEmpty

40:     With objData
            ' A ticket that cannot be loaded ends the sub without sending and without logging.
            If Not .FromSharePointTicket(TicketID, False) Then Exit Sub
50:         EmailNotificationManager(intNotificationName:=enNotification.NotifyTechnicianOnReplyReceived _
                            , objData:=objData _
                            , TicketID:=TicketID _
                            , blnInstant:=True
                            )
70:     End With

80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationOnReplyReceived", "")

    End Sub

    ''' <summary>
    ''' Knowledge-base notice: the article is loaded into a cKB by ID and passed as the data object,
    ''' and the KB ID travels in the TicketID parameter. Recipients are all technicians in the team
    ''' settings rather than people on a ticket.
    ''' </summary>
    Public Sub SendEmailNotificationToAllTechniciansOnNewKBPublication(ByVal KBId As Integer)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyTechniciansOnNewKB = 0 Then Exit Sub

30:     Dim objKB As New cKB

40:     With objKB
            ' An article that cannot be loaded ends the sub quietly.
            If Not .FromSharePointKB(KBId, False) Then Exit Sub
50:         EmailNotificationManager(intNotificationName:=enNotification.NotifyAllTechniciansOnNewKBPublication _
                            , objData:=objKB _
                            , TicketID:=KBId _
                            , blnInstant:=True
                            )
70:     End With


80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToAllTechniciansOnNewKBPublication", "")

    End Sub

    ''' <summary>
    ''' objData is typed Object here, unlike the sibling wrappers, so any object exposing TicketID
    ''' and the members EmailNotificationManager reads can be passed. strNewTechs and
    ''' strMSGFileOfEmail are both forwarded. However, the supervisor branch takes its recipients
    ''' from objData.Supervisors, so strNewTechs does not change who is mailed, while an existing
    ''' MSG file is still attached.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketAssignment(ByVal objData As Object, Optional ByVal strNewTechs As String = "", Optional ByVal strMSGFileOfEmail As String = "")
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnAssignment = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnTicketAssignment _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True _
                        , strNewTechs:=strNewTechs _
                        , strMSGFileOfEmail:=strMSGFileOfEmail)

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnTicketAssignment", "")

    End Sub

    ''' <summary>
    ''' Loads the ticket by ID first, like the technician reply notice; this notice is switched by
    ''' intNotifySupervisorsOnReplyReceivedFromCaller.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnReplyReceived(ByVal TicketID As Integer)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnReplyReceivedFromCaller = 0 Then Exit Sub

30:     Dim objData As New cDataEmpty

40:     With objData
            ' A failed load ends the sub quietly.
            If Not .FromSharePointTicket(TicketID, False) Then Exit Sub
50:         EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnReplyReceived _
                            , objData:=objData _
                            , TicketID:=TicketID _
                            , blnInstant:=True
                            )
70:     End With

80:     Exit Sub
Error_Handler:
90:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnReplyReceived", "")

    End Sub

    ''' <summary>
    ''' Rejection notice to the ticket's supervisors, switched by
    ''' intNotifySupervisorsOnTicketRejection.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketRejection(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnTicketRejection = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsWhenTicketIsRejected _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnTicketRejection", "")

    End Sub
    ''' <summary>
    ''' Reopening notice to the ticket's supervisors, switched by
    ''' intNotifySupervisorsOnTicketReopening.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketReOpening(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnTicketReopening = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnTicketReopening _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnTicketReOpening", "")

    End Sub

    ''' <summary>
    ''' Completion notice to the ticket's supervisors, switched by
    ''' intNotifySupervisorsOnTicketCompletion.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketCompletion(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnTicketCompletion = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnTicketCompletion _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnTicketCompletion", "")

    End Sub
    ''' <summary>
    ''' SLA due-time breach notice to supervisors, switched by
    ''' intNotifySupervisorsOnSLABreachDueDate.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnSLABreachDueTime(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnSLABreachDueDate = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnTicketSLABreachDueTime _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnSLABreachDueTime", "")

    End Sub
    ''' <summary>
    ''' SLA response-time breach notice to supervisors, switched by
    ''' intNotifySupervisorsOnSLABreachRespondDate.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnSLABreachResponseTime(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifySupervisorsOnTicketSLABreachResponseTime _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToSupervisorsOnSLABreachResponseTime", "")

    End Sub
    ''' <summary>
    ''' Recipients come from the fixed strNotifyStakeHoldersOnDueDateLapsed list in the team
    ''' settings, not from the ticket; the switch is intNotifyStakeHoldersOnDueDateLapsed.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnDueDateLapsed(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyStakeHoldersOnTicketDueDateLapsed _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                       )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToManagersOnDueDateLapsed", "")

    End Sub
    ''' <summary>
    ''' Recipients come from the fixed strNotifyStakeHoldersOnRespondDateLapse list, under the
    ''' intNotifyStakeHoldersOnRespondDateLapse switch.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnResponseDateLapsed(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                       )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToManagersOnResponseDateLapsed", "")

    End Sub
    ''' <summary>
    ''' Recipients come from the fixed strNotifyStakeHoldersOnNewTicket list, under the
    ''' intNotifyStakeHoldersOnNewTicket switch.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnNewTicket(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyStakeHoldersOnNewTicket = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyStakeHoldersOnNewTicket _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToUsersOnNewTicket", "")

    End Sub
    ''' <summary>
    ''' Recipients come from the fixed strNotifyStakeHoldersOnTicketCompletion list, under the
    ''' intNotifyStakeHoldersOnTicketCompletion switch.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnTicketCompletion(ByVal objData As cDataEmpty)
10:     On Error GoTo Error_Handler

20:     If objTeamSettings.intNotifyStakeHoldersOnTicketCompletion = 0 Then Exit Sub

30:     EmailNotificationManager(intNotificationName:=enNotification.NotifyStakeHoldersOnTicketCompletion _
                        , objData:=objData _
                        , TicketID:=objData.TicketID _
                        , blnInstant:=True
                        )

50:     Exit Sub
Error_Handler:
60:     subGlobalErrorHandler(Err, Erl(), "Notifications.SendEmailNotificationToStakeHoldersOnTicketCompletion", "")

    End Sub
    ''' <summary>
    ''' Returns the heading written into the draft's BillingInformation field, naming the kind of
    ''' notice that was sent. Headings exist only for the three caller kinds, and for the technician
    ''' reopening, assignment, reply and due-date kinds. The stakeholder new-ticket and due-date
    ''' kinds and the two SLA breach kinds also have one. Every other kind, such as supervisor
    ''' assignment or stakeholder completion, gets an empty string.
    ''' </summary>
    Public Function GetSnippedNotificationString(ByVal OutputOption As enNotification) As String
10:     On Error GoTo Error_Handler

20:     GetSnippedNotificationString = ""

30:     On Error GoTo Error_Handler

40:     Select Case OutputOption
            ' The technician and stakeholder due-date kinds share the same heading text, so the
            ' field alone does not tell them apart.
            Case enNotification.NotifyCallerOnNewTicket
50:             GetSnippedNotificationString = "Ticket Allotment Notification Sent to"
60:         Case enNotification.NotifyCallerWhenTicketIsResolved
70:             GetSnippedNotificationString = "Ticket Resolution Notification Sent to"
80:         Case enNotification.NotifyCallerWhenTicketIsRejected
90:             GetSnippedNotificationString = "Ticket Rejection Notification Sent to"
100:        Case enNotification.NotifyTechnicianOnTicketReopening
110:            GetSnippedNotificationString = "Ticket Reopening Notification Sent to"
120:        Case enNotification.NotifyTechnicianOnTicketAssignment
130:            GetSnippedNotificationString = "Ticket Assignment Notification Sent to"
140:        Case enNotification.NotifyTechnicianOnReplyReceived
150:            GetSnippedNotificationString = "Reply Received Notification Sent to"
160:        Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
170:            GetSnippedNotificationString = "Ticket Due Date Lapsed Notification Sent to"
180:        Case enNotification.NotifyStakeHoldersOnNewTicket
190:            GetSnippedNotificationString = NOTIFY_USERS_ON_NEW_TICKET_HEADING
200:        Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
210:            GetSnippedNotificationString = "Ticket Due Date Lapsed Notification Sent to"
220:        Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
230:            GetSnippedNotificationString = "SLA Breach on Response Time Notification Sent to"
240:        Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
250:            GetSnippedNotificationString = "SLA Breach on Due Time Notification Sent to"
260:        Case Else
270:            GetSnippedNotificationString = ""
280:    End Select

290:    Exit Function
' After logging, the function returns whatever was assigned before the error: either the empty
' string set at the start or a heading.
Error_Handler:
310:    subGlobalErrorHandler(Err, Erl(), "Notifications.GetSnippedNotificationString", "")

    End Function
End Module
