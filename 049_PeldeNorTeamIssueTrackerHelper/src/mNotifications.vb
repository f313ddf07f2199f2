' Builds and sends the ticket and knowledge-base notification emails through Outlook. Each
' notification kind has a body key and a subject key in the team's message templates.
' subLoadDefaultTemplates fills blank keys from language-specific resources and subject strings,
' and GetEmailTemplate and GetEmailNotificationSubject read them back with the same fallbacks at
' send time. The public Send* routines check the matching objTeamSettings flag and hand over to
' EmailNotificationManager. That routine replaces placeholders through the data object, picks
' recipients, creates the item in Drafts, and then displays or sends it. The methods share
' objTeamSettings, the language index in mGenericLang and the objRedemption instance.
Imports Microsoft.Office.Interop

Public Module mNotifications
    Public Const PRO_NotificationCount As Integer = 20
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until some code assigns it or ReDims it;
    ''' indexing it before that raises an error.
    ''' </summary>
    Public PRO_MESSAGETEMPLATE_DISPLAY() As String
    ''' <summary>
    ''' GetSnippedNotificationString returns this text for the stakeholder new-ticket kind, and
    ''' EmailNotificationManager writes it into the mail item's BillingInformation field.
    ''' </summary>
    Public Const NOTIFY_USERS_ON_NEW_TICKET_HEADING As String = "New Ticket Availiability Sent to"

    ''' <summary>
    ''' Each notification kind has three constants. The first is the key under which
    ''' cMessageTemplates holds the HTML body, the second is the key for the subject, and the third
    ''' is a subject text with placeholder tokens. GetValue looks entries up by these exact strings,
    ''' so changing a string means a value set under the old string is no longer found.
    ''' </summary>
    Public Const NOTIFY_CALLER_ON_NEW_TICKET As String = "NotifyCallerOnNewTicket"
    Public Const NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT As String = "NotifyCallerOnNewTicketSubject"
    ''' <summary>
    ''' The subject fallbacks used in this module come from the LANG_SUBJECT_* values rather than
    ''' these _DEFAULT constants. Editing a _DEFAULT text therefore changes nothing that
    ''' subLoadDefaultTemplates or GetEmailNotificationSubject supplies.
    ''' </summary>
    Public Const NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT_DEFAULT As String = "Notification: New Ticket [TIT_TICKET_ID] generated from 'TIT_SUBJECT'"

    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION As String = "NotifyCallerWhenTicketIsResolved"
    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT As String = "NotifyCallerWhenTicketIsResolvedSubject"
    Public Const NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT_DEFAULT As String = "Notification: Ticket Resolution [TIT_TICKET_ID]"

    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION As String = "NotifyCallerWhenTicketIsRejected"
    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT As String = "NotifyCallerWhenTicketIsRejectedSubject"
    Public Const NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT_DEFAULT As String = "Notification: Ticket Rejection [TIT_TICKET_ID]"

    ''' <summary>
    ''' Technician kinds are sent to the ticket's technician list, or to strNewTechs when a caller
    ''' passes one; EmailNotificationManager makes that choice.
    ''' </summary>
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT As String = "NotifyTechnicianOnTicketAssignment"
    Public Const NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT As String = "NotifyTechnicianOnTicketAssignmentSubject"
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
    ''' Only this kind is driven by a cKB object instead of a ticket, and its subject text refers to
    ''' a KB placeholder rather than a ticket one.
    ''' </summary>
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION As String = "NotifyAllTechniciansOnNewKBPublication"
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT As String = "NotifyAllTechniciansOnNewKBPublicationSubject"
    Public Const NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT_DEFAULT As String = "Notification: New KB Published {TIT_KB_ID}"


    ''' <summary>
    ''' EmailNotificationManager routes every supervisor kind to objData.Supervisors.Emails instead
    ''' of to technicians.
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

    ''' <summary>
    ''' subLoadDefaultTemplates and GetEmailNotificationSubject both use the key string exactly as
    ''' written, so changing it here alone keeps both sides consistent.
    ''' </summary>
    Public Const NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME As String = "NotifySupervisorsOnSLABreachRespondTime"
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
    ''' Stakeholder kinds take their recipients from fixed address lists in objTeamSettings, one
    ''' list per kind, not from the ticket data.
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


    ''' <summary>
    ''' Fills every blank body and subject entry of MessageTemplates with a default and leaves
    ''' non-blank entries alone. A second call therefore changes nothing, and stored customisations
    ''' survive. Bodies come from ExtractResourceTextContent, which reads the current language
    ''' index, so the language active at the first fill decides the stored text; a later language
    ''' switch does not rewrite entries that are already filled. All twenty kinds are covered, in
    ''' caller, technician, supervisor and stakeholder order. An error stops the run at that key,
    ''' and entries set before it stay set.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
        On Error GoTo L0
        ' The With block works on the object the caller passed, through GetValue and SetValue.
        ' ByRef would matter only if the reference itself were replaced, which this routine never
        ' does.
        With MessageTemplates
            ' Trim makes a value made only of spaces count as blank, so such an entry is
            ' overwritten. A value holding an HTML document with an empty paragraph is not blank
            ' here and is kept; GetEmailTemplate deals with that case at send time.
            If Trim(.GetValue(NOTIFY_CALLER_ON_NEW_TICKET)) = "" Then
                ' The body text depends on mGenericLang.intLangIndex at the moment of this call.
                ' Example: with French selected, a blank caller body is filled with the French
                ' resource and keeps it afterwards.
                .SetValue(NOTIFY_CALLER_ON_NEW_TICKET, ExtractResourceTextContent(enNotification.NotifyCallerOnNewTicket))
            End If
            If Trim(.GetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT)) = "" Then
                ' Subjects are filled from the LANG_SUBJECT_ strings, the same values
                ' GetEmailNotificationSubject falls back to when a stored subject is blank.
                .SetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET)
            End If
            If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION)) = "" Then
                .SetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION, ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsResolved))
            End If
            If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION)
            End If
            If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION)) = "" Then
                .SetValue(NOTIFY_CALLER_ON_TICKET_REJECTION, ExtractResourceTextContent(enNotification.NotifyCallerWhenTicketIsRejected))
            End If
            If Trim(.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT, LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION)
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketAssignment))
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnReplyReceived))
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)
            End If
            If Trim(.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION)) = "" Then
                ' The KB body is filled exactly like the ticket bodies, although at send time its
                ' placeholders are replaced by a cKB object.
                .SetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION, ExtractResourceTextContent(enNotification.NotifyAllTechniciansOnNewKBPublication))
            End If
            If Trim(.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT, LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION)
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketReopening))
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketDueDateLapsed))
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)) = "" Then
                ' The enum member says ResponseDateLapsed while the key constant says
                ' RESPOND_DATE_LAPSED. The same pairing is used here, in
                ' ExtractResourceTextContent, in GetEmailTemplate and in
                ' GetEmailNotificationSubject, and all four must agree.
                .SetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyTechnicianOnTicketResponseDateLapsed))
            End If
            If Trim(.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION, ExtractResourceTextContent(enNotification.NotifySupervisorsWhenTicketIsRejected))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketAssignment))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketReopening))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED, ExtractResourceTextContent(enNotification.NotifySupervisorsOnReplyReceived))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketCompletion))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketSLABreachResponseTime))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME, ExtractResourceTextContent(enNotification.NotifySupervisorsOnTicketSLABreachDueTime))
            End If
            If Trim(.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT)) = "" Then
                .SetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT, LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed))
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketDueDateLapsed))
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnNewTicket))
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION, ExtractResourceTextContent(enNotification.NotifyStakeHoldersOnTicketCompletion))
            End If
            If Trim(.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT)) = "" Then
                .SetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT, LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)
            End If
        End With
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.LoadDefaultTemplates", "")
    End Sub

    ''' <summary>
    ''' Returns the built-in text for a notification body or another built-in piece from the project
    ''' resources. For body kinds it checks mGenericLang.intLangIndex: French selects the FRENCH_
    ''' resource, Polish selects the POLISH_ one where such a branch exists, and any other value
    ''' selects the unprefixed resource. Kinds with no Polish branch give Polish users the
    ''' unprefixed text. An enum value that matches no Case returns an empty string. If reading a
    ''' resource fails, the handler runs and the function ends without a Return, so the caller
    ''' receives Nothing.
    ''' </summary>
    Function ExtractResourceTextContent(ByVal Notification As enNotification) As String
        ' Starting at an empty string means an unmatched enum value returns an empty string rather
        ' than Nothing.
        Dim strText As String = ""
        On Error GoTo L0
        Select Case Notification
            Case enNotification.NotifyCallerOnNewTicket
                ' Example: with intLangIndex equal to French this case yields the FRENCH_ text,
                ' with Polish it yields the POLISH_ text, and with any other value it yields the
                ' unprefixed text.
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_NEW_TICKET.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_CALLER_ON_NEW_TICKET.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_CALLER_ON_NEW_TICKET.ToString
                End If

            Case enNotification.NotifyCallerWhenTicketIsResolved
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_CALLER_ON_TICKET_RESOLUTION.ToString
                End If

            ' This case has no Polish branch, so a Polish language index falls through to the
            ' unprefixed rejection text.
            Case enNotification.NotifyCallerWhenTicketIsRejected
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_CALLER_ON_TICKET_REJECTION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_CALLER_ON_TICKET_REJECTION.ToString
                End If
            Case enNotification.NotifyTechnicianOnTicketAssignment
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT.ToString
                End If
            Case enNotification.NotifyTechnicianOnReplyReceived
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED.ToString
                End If
            Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED.ToString
                End If
            Case enNotification.NotifyTechnicianOnTicketReopening
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_TICKET_REOPENING.ToString
                End If
            ' This case and every case down to the supervisor rejection have a French resource
            ' only. Polish and all other language values get the unprefixed text.
            Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED.ToString
                End If
            Case enNotification.NotifyAllTechniciansOnNewKBPublication
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION.ToString
                End If
            Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME.ToString
                End If
            Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME.ToString
                End If
            Case enNotification.NotifySupervisorsOnTicketCompletion
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION.ToString
                End If
            Case enNotification.NotifySupervisorsOnTicketReopening
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_REOPENING.ToString
                End If
            Case enNotification.NotifySupervisorsOnTicketAssignment
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT.ToString
                End If
            Case enNotification.NotifySupervisorsOnReplyReceived
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED.ToString
                End If
            Case enNotification.NotifySupervisorsWhenTicketIsRejected
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_SUPERVISORS_ON_TICKET_REJECTION.ToString
                End If
            Case enNotification.NotifyStakeHoldersOnNewTicket
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    ' The Polish resource read here is named POLISH_NOTIFY_USERS_ON_NEW_TICKET,
                    ' unlike its French and unprefixed counterparts, so any rename of the
                    ' stakeholder new-ticket resources has to include it.
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_USERS_ON_NEW_TICKET.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_NEW_TICKET.ToString
                End If
            Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    ' The Polish resource here is named POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED,
                    ' not after the stakeholder pattern, so it must be included when those
                    ' resources are renamed.
                    strText = My.Resources.CommonResources.POLISH_NOTIFY_MANAGERS_ON_DUE_DATE_LAPSED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED.ToString
                End If
            ' Only French has its own resource for the stakeholder response-date body; Polish gets
            ' the unprefixed text.
            Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED.ToString
                End If
            Case enNotification.NotifyStakeHoldersOnTicketCompletion
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION.ToString
                Else
                    strText = My.Resources.CommonResources.NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION.ToString
                End If
            ' The cases from here on have no key in the message templates, so their text comes
            ' only from resources.
            Case enNotification.TemplateEmailReply
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_TEMPLATE_EMAIL_REPLY.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_TEMPLATE_EMAIL_REPLY.ToString
                Else
                    strText = My.Resources.CommonResources.TEMPLATE_EMAIL_REPLY.ToString
                End If
            ' This kind has one resource for every language; intLangIndex is not consulted.
            Case enNotification.TemplateEmailTechReply
                strText = My.Resources.CommonResources.TEMPLATE_EMAIL_TECH_REPLY.ToString
            Case enNotification.TemplateFile
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_TEMPLATE_FILE.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_TEMPLATE_FILE.ToString
                Else
                    strText = My.Resources.CommonResources.TEMPLATE_FILE.ToString
                End If
            Case enNotification.TemplateInline
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_TEMPLATE_INLINE.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_TEMPLATE_INLINE.ToString
                Else
                    strText = My.Resources.CommonResources.TEMPLATE_INLINE.ToString
                End If
            Case enNotification.TemplateUrl
                If mGenericLang.intLangIndex = enLanguageSelection.French Then
                    strText = My.Resources.CommonResources.FRENCH_TEMPLATE_URL.ToString
                ElseIf mGenericLang.intLangIndex = enLanguageSelection.Polish Then
                    strText = My.Resources.CommonResources.POLISH_TEMPLATE_URL.ToString
                Else
                    strText = My.Resources.CommonResources.TEMPLATE_URL.ToString
                End If
            ' Each remaining kind maps to one resource with no language check, so the same text
            ' comes back whatever intLangIndex holds.
            Case enNotification.MailsId
                strText = My.Resources.CommonResources.MAILS_ID.ToString
            Case enNotification.MailsList
                strText = My.Resources.CommonResources.MAILS_LIST.ToString
            Case enNotification.MailsSite
                strText = My.Resources.CommonResources.MAILS_SITE.ToString
            Case enNotification.MailsSiteList
                strText = My.Resources.CommonResources.MAILS_SITE_LIST.ToString
            Case enNotification.TicketAssignedTo
                strText = My.Resources.CommonResources.TICKET_ASSIGNED_TO.ToString
            Case enNotification.TicketCategoriesTypes
                strText = My.Resources.CommonResources.TICKET_CATEGORIES_TYPES.ToString
            Case enNotification.TicketCompanies
                strText = My.Resources.CommonResources.TICKET_COMPANIES.ToString
            Case enNotification.TicketSLAs
                strText = My.Resources.CommonResources.TICKET_SLAS.ToString
            Case enNotification.TicketSharePointLists
                strText = My.Resources.CommonResources.TICKET_SHAREPOINT_LISTS.ToString
            Case enNotification.TicketID
                strText = My.Resources.CommonResources.TICKET_ID.ToString
            Case enNotification.TicketStatus
                strText = My.Resources.CommonResources.TICKET_STATUS.ToString
            Case enNotification.KBAuthors
                strText = My.Resources.CommonResources.KB_AUTHORS.ToString
            Case enNotification.KBCategoriesTypes
                strText = My.Resources.CommonResources.KB_CATEGORIES_TYPES.ToString
            Case enNotification.KBId
                strText = My.Resources.CommonResources.KB_ID.ToString
            Case enNotification.LANG
                strText = My.Resources.CommonResources.TIT.ToString

        End Select

        ' Return comes before L0, so the normal path never runs the error handler.
        Return strText
L0:
        Call subGlobalErrorHandler(Err, Erl, "Global.ExtractResourceTextContent", "")
    End Function

    ''' <summary>
    ''' Chooses the HTML body for a notification. It uses the stored template for that kind from
    ''' objTeamSettings.MessageTemplates, or the resource default from ExtractResourceTextContent
    ''' when the stored value is blank or contains only an empty paragraph. Kinds without a Case
    ''' keep the empty initial value and so also receive the resource default. A stored template can
    ''' be a complete HTML document whose body holds only one non-breaking-space paragraph. Trim
    ''' does not treat that as blank, so the body content is tested separately.
    ''' </summary>
    Private Function GetEmailTemplate(ByVal intNotificationName As enNotification) As String
        On Error GoTo L0
        Dim strHTMLBody As String = ""
        Select Case intNotificationName
            Case enNotification.NotifyCallerOnNewTicket
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_NEW_TICKET)
            Case enNotification.NotifyCallerWhenTicketIsResolved
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION)
            Case enNotification.NotifyCallerWhenTicketIsRejected
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION)
            Case enNotification.NotifyTechnicianOnReplyReceived
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED)
            Case enNotification.NotifyTechnicianOnTicketAssignment
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT)
            Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED)
            Case enNotification.NotifyTechnicianOnTicketReopening
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING)
            Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED)
            Case enNotification.NotifyAllTechniciansOnNewKBPublication
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION)
            Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME)
            Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME)
            Case enNotification.NotifySupervisorsWhenTicketIsRejected
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION)
            Case enNotification.NotifySupervisorsOnReplyReceived
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED)
            Case enNotification.NotifySupervisorsOnTicketAssignment
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT)
            Case enNotification.NotifySupervisorsOnTicketCompletion
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION)
            Case enNotification.NotifySupervisorsOnTicketReopening
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING)
            Case enNotification.NotifyStakeHoldersOnNewTicket
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET)
            Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED)
            Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED)
            Case enNotification.NotifyStakeHoldersOnTicketCompletion
                strHTMLBody = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION)
        End Select

        ' A blank or whitespace-only stored body falls back straight to the resource text for the
        ' current language.
        If Trim(strHTMLBody) = "" Then
            strHTMLBody = ExtractResourceTextContent(intNotificationName)
        Else
            Dim strBodyContent As String = ""
            ' Only the content GetContentBetweenHTMLBodyTags returns from between the body tags is
            ' tested, so head content and styles do not affect the emptiness check. When the check
            ' passes, the full stored document is what gets sent.
            strBodyContent = Trim(GetContentBetweenHTMLBodyTags(strHTMLBody))
            ' vbNewLine is a carriage return followed by a line feed. A lone line feed inside the
            ' body is not removed and makes the comparison below fail.
            strBodyContent = Replace(strBodyContent, vbNewLine, "")
            ' The comparison ignores case, and line breaks are stripped first. Example: body
            ' content " <p>&nbsp;</p>" followed by a newline becomes "<p>&nbsp;</p>" and matches,
            ' so the default is used. "<p> &nbsp; </p>" does not match and is sent as stored.
            If LCase(strBodyContent) = LCase("<P>&nbsp;</P>") Then
                strHTMLBody = ExtractResourceTextContent(intNotificationName)
            End If
        End If

        ' If an error sends control to L0, the handler runs and the function ends without a
        ' Return, giving Nothing. EmailNotificationManager then hands that value to
        ' ReplacePlaceHolderVariables.
        Return strHTMLBody
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailTemplate", "")
    End Function

    ''' <summary>
    ''' Chooses the subject line for a notification: the stored subject for that kind, or the
    ''' matching LANG_SUBJECT_ string when the stored one is blank or only spaces. No HTML check is
    ''' made here, unlike for the body. Kinds without a Case return an empty subject, and
    ''' EmailNotificationManager still sends the mail with that empty subject.
    ''' </summary>
    Private Function GetEmailNotificationSubject(ByVal intNotificationName As enNotification) As String
        On Error GoTo L0
        Dim strSubject As String = ""
        Select Case intNotificationName
            Case enNotification.NotifyCallerOnNewTicket
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_NEW_TICKET_SUBJECT)
                ' Example: a stored subject of three spaces trims to empty, so the LANG_SUBJECT_
                ' fallback is used. A stored subject such as 'Update' is returned untouched,
                ' tokens and all.
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_NEW_TICKET
                End If
            Case enNotification.NotifyCallerWhenTicketIsResolved
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_RESOLUTION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_RESOLUTION
                End If
            Case enNotification.NotifyCallerWhenTicketIsRejected
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_CALLER_ON_TICKET_REJECTION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_CALLER_ON_TICKET_REJECTION
                End If
            Case enNotification.NotifyTechnicianOnReplyReceived
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
                End If
            Case enNotification.NotifyTechnicianOnTicketAssignment
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_ASSIGNMENT
                End If
            Case enNotification.NotifyTechnicianOnTicketResponseDateLapsed
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_RESPOND_DATE_LAPSED
                End If
            Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
                End If
            Case enNotification.NotifyTechnicianOnTicketReopening
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_TECHNICIAN_ON_TICKET_REOPENING_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_TECHNICIAN_ON_TICKET_REOPENING
                End If
            ' The stored key is NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT, but the
            ' fallback is the LANG_SUBJECT_ string ending in ON_KB_PUBLICATION.
            ' subLoadDefaultTemplates uses the same two names.
            Case enNotification.NotifyAllTechniciansOnNewKBPublication
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_ALL_TECHNICIANS_ON_KB_PUBLICATION
                End If
            Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
                End If
            Case enNotification.NotifySupervisorsOnTicketCompletion
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_COMPLETION
                End If
            Case enNotification.NotifySupervisorsOnReplyReceived
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
                End If
            Case enNotification.NotifySupervisorsOnTicketAssignment
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_ASSIGNMENT
                End If
            Case enNotification.NotifySupervisorsWhenTicketIsRejected
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REJECTION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
                End If
            Case enNotification.NotifySupervisorsOnTicketReopening
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_TICKET_REOPENING_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_TICKET_REOPENING
                End If
            Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
                End If
            Case enNotification.NotifyStakeHoldersOnNewTicket
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_NEW_TICKET_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
                End If
            Case enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_RESPOND_DATE_LAPSED
                End If
            Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
                End If
            Case enNotification.NotifyStakeHoldersOnTicketCompletion
                strSubject = objTeamSettings.MessageTemplates.GetValue(NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION_SUBJECT)
                If Trim(strSubject) = "" Then
                    strSubject = LANG_SUBJECT_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
                End If
        End Select
        ' If an error sends control to L0, the function ends without a Return and yields Nothing.
        Return strSubject
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.GetEmailNotificationSubject", "")
    End Function

    ''' <summary>
    ''' Central send routine behind every Send* wrapper. It builds the body and subject, replaces
    ''' placeholders through objData, picks recipients by notification kind, drops the current user
    ''' if configured, checks the address text, and creates an HTML mail item in Drafts with an
    ''' optional .msg attachment. It then sets the sending account and either displays the item
    ''' (blnInstant False) or sends it and forces delivery. objData is late-bound and must expose
    ''' ReplacePlaceHolderVariables and, depending on the kind, dicList, Supervisors or
    ''' objTechnicians.
    ''' </summary>
    Sub EmailNotificationManager(ByVal intNotificationName As enNotification, _
                                ByVal objData As Object, _
                                ByVal TicketID As Integer, _
                                Optional ByVal blnInstant As Boolean = True, _
                                Optional ByVal strNewTechs As String = "", _
                                Optional ByVal strMSGFileOfEmail As String = "")
        ' Setting the handler first means failures while building the text also go through L2,
        ' which resumes at the L1 cleanup.
        On Error GoTo L2

        Dim strHTMLBody As String
        Dim strSubject As String
        ' The COM references start as Nothing so the L1 cleanup finds a defined value on every
        ' path, including errors that occur before any item exists.
        Dim mailMessage As Outlook.MailItem = Nothing
        Dim FolderOutbox As Outlook.MAPIFolder = Nothing
        Dim mailAttachments As Outlook.Attachments = Nothing
        ' Holds the object GetSafeObject returns on the fallback send path. It is released and
        ' cleared straight after that send.
        Dim objRedemptionMailItem As Object = Nothing
        Dim strEmail As String = ""
        Dim strReplyToEmail As String = ""

        ' Body and subject are fetched as raw templates first, and both then go through the same
        ' placeholder replacement, so the same tokens work in either one.
        strHTMLBody = GetEmailTemplate(intNotificationName)
        strSubject = GetEmailNotificationSubject(intNotificationName)

        ' ReplacePlaceHolderVariables is resolved at run time on whatever object was passed. In
        ' the wrappers below that is a cDataEmpty for tickets and a cKB for the KB publication.
        strHTMLBody = objData.ReplacePlaceHolderVariables(strHTMLBody)
        strSubject = objData.ReplacePlaceHolderVariables(strSubject)

        ' When the item is to be displayed rather than sent, two HTML line breaks are put in front
        ' of the body, leaving blank lines at the top of the message the user sees.
        If Not blnInstant Then
            strHTMLBody = "<BR> <BR>" & strHTMLBody
        End If
        ' Every kind except the KB publication, which is called with a cKB object, reads a
        ' reply-to address from objData.dicList under 'To'. Resume Next plus Err.Clear turn a
        ' failed lookup into an empty strReplyToEmail instead of an error.
        If Not intNotificationName = enNotification.NotifyAllTechniciansOnNewKBPublication Then
            On Error Resume Next
            strReplyToEmail = objData.dicList.Item("To")
            Err.Clear()
        End If
        ' Restores the jump to L2 so that later failures are reported and cleaned up.
        On Error GoTo L2

        ' Caller kinds go back to the sender of the original email, read from dicList under
        ' 'SenderEmailAddress'. A failed lookup leaves strEmail empty, and the routine then exits
        ' before creating any mail.
        If intNotificationName = enNotification.NotifyCallerOnNewTicket Or _
            intNotificationName = enNotification.NotifyCallerWhenTicketIsResolved Or _
            intNotificationName = enNotification.NotifyCallerWhenTicketIsRejected Then
            On Error Resume Next
            strEmail = objData.dicList.Item("SenderEmailAddress")
            Err.Clear()

        ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnNewTicket Then
            ' Each stakeholder kind uses its own fixed address list from objTeamSettings; the
            ' ticket's people play no part.
            strEmail = objTeamSettings.strNotifyStakeHoldersOnNewTicket
        ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketDueDateLapsed Then
            strEmail = objTeamSettings.strNotifyStakeHoldersOnDueDateLapsed
        ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed Then
            strEmail = objTeamSettings.strNotifyStakeHoldersOnRespondDateLapse
        ElseIf intNotificationName = enNotification.NotifyStakeHoldersOnTicketCompletion Then
            strEmail = objTeamSettings.strNotifyStakeHoldersOnTicketCompletion
        ElseIf intNotificationName = enNotification.NotifyAllTechniciansOnNewKBPublication Then
            ' The KB publication goes to every address objTeamSettings.dicTechnicians lists, not
            ' only to technicians tied to a ticket.
            strEmail = objTeamSettings.dicTechnicians.Emails
        Else
            ' Supervisor kinds take objData.Supervisors.Emails, and GoTo L0 skips the technician
            ' lookup below. strNewTechs therefore has no effect for them, even when a caller
            ' passes it.
            Select Case intNotificationName
                Case enNotification.NotifySupervisorsOnTicketAssignment, enNotification.NotifySupervisorsOnTicketReopening, _
                        enNotification.NotifySupervisorsOnReplyReceived, _
                        enNotification.NotifySupervisorsOnTicketSLABreachDueTime, enNotification.NotifySupervisorsOnTicketSLABreachResponseTime, _
                        enNotification.NotifySupervisorsWhenTicketIsRejected, enNotification.NotifySupervisorsOnTicketCompletion
                    strEmail = objData.Supervisors.Emails
                    GoTo L0
            End Select

            If strNewTechs = "" Then
                strEmail = objData.objTechnicians.Emails
            Else
                strEmail = strNewTechs
            End If
        End If
' All recipient branches meet here, either by falling through or by the GoTo from the supervisor
' case.
L0:
        Dim strCurrentUserEmailAddress As String
        ' intDontNotifySelf is an integer setting tested as a Boolean, so any non-zero value turns
        ' the self-filter on. The current user's address is looked up on each call.
        If objTeamSettings.intDontNotifySelf Then
            strCurrentUserEmailAddress = ""
            strCurrentUserEmailAddress = GetCurrentUserInfo(enCurrentUserInfo.EmailAddress)
            ' The removal runs only when both strings are non-empty. If the user's address cannot
            ' be found, the list is left as it is.
            If strCurrentUserEmailAddress <> "" And strEmail <> "" Then
                strEmail = RemoveCurrrentUserEmailFromLists(strEmail, strCurrentUserEmailAddress)
            End If
        End If
        ' Both exits here happen before any Outlook item exists, so nothing needs releasing and
        ' skipping the L1 cleanup loses nothing.
        If Trim(strEmail) = "" Then
            Exit Sub
        End If
        ' IsValidEmailAddress tests the whole list string at once, so one entry containing '@' and
        ' '.' lets the list pass even when other entries lack them.
        If Not IsValidEmailAddress(strEmail) Then
            Exit Sub
        End If
        On Error GoTo L2

        ' subGetRootCurrent is called with the Inbox identifier before ounCurrNameSpace is read on
        ' the next line.
        subGetRootCurrent(Outlook.OlDefaultFolders.olFolderInbox)
        ' The item is created in the default Drafts folder, whatever the variable name says. A
        ' message that is saved but never sent stays there as a draft.
        FolderOutbox = ounCurrNameSpace.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDrafts)
        ' 'IPM.Note' is Outlook's message class for an ordinary mail item.
        mailMessage = FolderOutbox.Items.Add("IPM.Note")

        ' If Items.Add gives Nothing, no send is attempted, and subSendMessage reports the failure
        ' instead.
        If Not mailMessage Is Nothing Then
            With mailMessage
                ' The format is switched to HTML before HTMLBody is assigned, so the template
                ' markup is kept as HTML.
                .BodyFormat = Outlook.OlBodyFormat.olFormatHTML
                mailMessage.HTMLBody = strHTMLBody
                .Subject = strSubject
                ' From here to the Save, Resume Next is in force. A failure in the billing field,
                ' the recipients, the attachment or the save is ignored, and the routine carries
                ' on to the send step.
                On Error Resume Next
                ' BillingInformation carries the short 'Notification Sent to' marker for this
                ' kind. Kinds without a marker get an empty string.
                .BillingInformation = GetSnippedNotificationString(intNotificationName)

                ' DecodeValue runs only at this point, after the self-removal and the '@'/'.'
                ' check, so those earlier steps worked on the undecoded list.
                strEmail = DecodeValue(strEmail)

                .To = strEmail

                ' The .msg file is attached only when a path was given and the file exists; a path
                ' that points at nothing is skipped without notice.
                If strMSGFileOfEmail <> "" Then
                    If My.Computer.FileSystem.FileExists(strMSGFileOfEmail) Then
                        mailAttachments = .Attachments
                        mailAttachments.Add(strMSGFileOfEmail)
                    End If
                End If
                ' Saving stores the item in Drafts before the sender is set and before it is
                ' displayed or sent.
                .Save()
            End With

            On Error GoTo L2
            ' Sets the sending account, with strReplyToEmail serving as the from address for the
            ' FromInbox mode. The function's return value is not used here.
            subAssignCommonEmailAddress(mailMessage, blnInstant, strReplyToEmail)
            ' Display path: DisplayOutgoingMailRDO is tried first with the reply-to address, and
            ' Outlook's own Display is used when it returns False. Nothing is sent, and the .msg
            ' file is left on disk.
            If Not blnInstant Then
                If Not DisplayOutgoingMailRDO(mailMessage, strReplyToEmail) Then
                    mailMessage.Display()
                End If
            Else
                ' Instant path under Resume Next. SendOutgoingMailRDO2 is tried first; when it
                ' returns False, the routine turns to funcStartRedemption.
                On Error Resume Next
                If Not SendOutgoingMailRDO2(mailMessage, strReplyToEmail) Then
                    ' If funcStartRedemption succeeds, the item is sent through the object
                    ' GetSafeObject returns, or through Outlook's Send when that object is
                    ' Nothing. If funcStartRedemption fails, nothing is sent on this path and the
                    ' item stays saved in Drafts.
                    If funcStartRedemption() Then
                        objRedemptionMailItem = GetSafeObject(mailMessage)
                        If Not objRedemptionMailItem Is Nothing Then
                            With objRedemptionMailItem
                                On Error Resume Next
                                .send()
                                Err.Clear()
                            End With
                        Else
                            mailMessage.Send()
                        End If
                        ' The wrapper object is released and cleared straight after use, so only
                        ' the Outlook item is left for the L1 cleanup.
                        ReleaseCOM(objRedemptionMailItem)
                        objRedemptionMailItem = Nothing
                    End If
                Else
                    mailMessage.Send()
                End If

                ' Whatever path sent the item, objRedemption is started if needed and DeliverNow
                ' is called, and then Outlook's Send/Receive is triggered. Both steps ask for
                ' queued mail to go out now. Resume Next keeps a failure here from reaching L2.
                On Error Resume Next
                If objRedemption Is Nothing Then
                    funcStartRedemption()
                End If
                If Not objRedemption Is Nothing Then
                    objRedemption.DeliverNow()
                End If
                Err.Clear()
                ClickSendReceiveButtonInOutlook()
                ' The attached .msg file is deleted only on the instant path, after the send; in
                ' display mode the file stays on disk.
                If strMSGFileOfEmail <> "" Then
                    If My.Computer.FileSystem.FileExists(strMSGFileOfEmail) Then
                        On Error Resume Next
                        My.Computer.FileSystem.DeleteFile(strMSGFileOfEmail)
                    End If
                End If
            End If
        Else
            Call subSendMessage("Error: Could not create mailitem from API")
        End If
' L1 is reached both on the normal path and through Resume L1 after an error. It releases the
' attachment collection and the mail item and clears the folder reference.
L1:
        ReleaseCOM(mailAttachments)
        mailAttachments = Nothing

        FolderOutbox = Nothing

        ReleaseCOM(mailMessage)
        mailMessage = Nothing
        Exit Sub
' L2 reports the error with the line number from Erl and then resumes at L1, so cleanup still runs
' after a failure partway through a send.
L2:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.EmailNotificationManager", "")
        Resume L1
    End Sub

    ''' <summary>
    ''' Removes one address from a ';'-separated list. The list is parsed into a cSingleList, the
    ''' address is removed if its dictionary holds it as a key, and the remaining entries are joined
    ''' again with ';'. An address stored in different letter case is removed only if that
    ''' dictionary compares keys without regard to case. When parsing yields no entries the result
    ''' is an empty string. On error the function ends without a Return and yields Nothing.
    ''' </summary>
    Private Function RemoveCurrrentUserEmailFromLists(ByVal strEmails As String, ByVal EmailAddressCheck As String) As String
        On Error GoTo L0
        Dim strTempEmails As String = ""
        Dim objMails As New cSingleList
        objMails.FromString(fncNZ(strEmails, VariantType.Char), ";")
        ' When the list holds no entries, strTempEmails keeps its empty initial value, so the
        ' caller's later blank check stops the send.
        If (objMails.dicList.Count > 0) Then
            If objMails.dicList.ContainsKey(EmailAddressCheck) Then
                objMails.dicList.Remove(EmailAddressCheck)
            End If

            ' Rebuilding from the dictionary keeps the order and formatting that ToText produces,
            ' not necessarily the caller's original spacing.
            strTempEmails = objMails.ToText(";", False)
        End If
        objMails = Nothing
        Return strTempEmails
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.RemoveCurrrentUserEmailFromLists", "")
    End Function

    ''' <summary>
    ''' Sends an item already stored in Outlook, identified by its entry ID and store ID.
    ''' SendOutgoingMailRDO is tried first. If it returns False, the item is fetched with
    ''' GetItemFromID, given a sending account, and sent through the object GetSafeObject returns or
    ''' through Outlook's Send. If the item cannot be fetched or funcStartRedemption fails, nothing
    ''' is sent. Delivery is forced afterwards whether or not the first attempt succeeded, unless an
    ''' error sent control to L0.
    ''' </summary>
    Public Sub SendSavedEmail(ByVal MailEntryID As String, _
                            ByVal MailFolderStoreID As String, _
                            Optional ByVal strFromAddress As String = "")

        Dim olkMessage As Object = Nothing
        Dim objRedemptionMessage As Object = Nothing

        On Error GoTo L0
        If Not SendOutgoingMailRDO(MailEntryID, MailFolderStoreID) Then
            On Error Resume Next
            ' Resume Next makes a failed lookup leave olkMessage as Nothing, and the check below
            ' catches that.
            olkMessage = GetItemFromID(MailEntryID, MailFolderStoreID)

            Err.Clear()
            If Not olkMessage Is Nothing Then
                On Error GoTo L0
                ' Passing True for blnInstant makes subAssignCommonEmailAddress put the configured
                ' address on the item as it stands, not the resolved mailbox name. strFromAddress
                ' is used only when outgoing mail is set to the FromInbox mode.
                subAssignCommonEmailAddress(olkMessage, True, strFromAddress)
                ' If funcStartRedemption returns False, no send is attempted on this path.
                If funcStartRedemption() Then
                    objRedemptionMessage = GetSafeObject(olkMessage)

                    If Not objRedemptionMessage Is Nothing Then
                        With objRedemptionMessage
                            On Error Resume Next
                            ' Errors from this send are cleared, so a failed send is not reported
                            ' through L0.
                            .send()
                            Err.Clear()
                        End With
                    Else
                        olkMessage.Send()
                    End If
                End If
            End If
        End If

        ' Delivery is forced the same way as in EmailNotificationManager: objRedemption is started
        ' if needed, DeliverNow is called, and Send/Receive is triggered in Outlook. Resume Next
        ' keeps failures here away from L0.
        On Error Resume Next
        If objRedemption Is Nothing Then
            funcStartRedemption()
        End If
        If Not objRedemption Is Nothing Then
            objRedemption.DeliverNow()
        End If
        Err.Clear()
        ClickSendReceiveButtonInOutlook()
        olkMessage = Nothing
        objRedemptionMessage = Nothing
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendSavedEmail", "")
    End Sub

    ''' <summary>
    ''' Sets SentOnBehalfOfName on a mail item according to the outgoing-account setting.
    ''' CommonAccount uses objTeamSettings.strCommonAccount, FromInbox uses strFromAddress, and any
    ''' other setting leaves the item unchanged and returns an empty string. The chosen address is
    ''' passed to GetMailboxNameOREmail, and that resolved value is returned. It replaces the
    ''' address on the item only when blnInstant is False and the resolved value is not empty.
    ''' </summary>
    Function subAssignCommonEmailAddress(ByRef ouiNewMail As Object, _
                                        Optional ByVal blnInstant As Boolean = True, _
                                        Optional ByVal strFromAddress As String = "") As String
        Dim strEmailAddress As String = ""
        Dim strCommonAddress As String = ""

        On Error GoTo L0

        ' The function name doubles as the return variable, so setting it to empty first makes
        ' every early exit return an empty string.
        subAssignCommonEmailAddress = ""
        If objTeamSettings.intAccountOutgoingMails = enAccountUsageOption.CommonAccount Then
            ' An empty strCommonAccount leaves strEmailAddress empty, and the check below then
            ' ends the function without touching the item.
            If objTeamSettings.strCommonAccount <> "" Then strEmailAddress = objTeamSettings.strCommonAccount
        ElseIf objTeamSettings.intAccountOutgoingMails = enAccountUsageOption.FromInbox Then
            ' In FromInbox mode, an empty strFromAddress also means no change is made to the item.
            strEmailAddress = strFromAddress
        End If

        If strEmailAddress = "" Then Exit Function

        Dim mstrCommonEmailAddress As String = ""
        mstrCommonEmailAddress = GetMailboxNameOREmail(strEmailAddress, True)

        If Not blnInstant Then
            strCommonAddress = mstrCommonEmailAddress
        End If

        If strCommonAddress <> "" Then strEmailAddress = strCommonAddress

        subAssignCommonEmailAddress = mstrCommonEmailAddress

        ' Resume Next around the assignment means a failed SentOnBehalfOfName leaves the item with
        ' its existing sender instead of raising an error.
        If strEmailAddress <> "" Then
            With ouiNewMail
                On Error Resume Next
                .SentOnBehalfOfName = strEmailAddress
                Err.Clear()
            End With
        End If
        Exit Function
L0:
        Call subGlobalErrorHandler(Err, Erl, "EmailManager.subAssignCommonEmailAddress", "")
        Exit Function
    End Function

    Private Function IsValidEmailAddress(ByVal strEmail As String) As Boolean
        ' For an empty string both InStr calls return 0, so an empty list is rejected.
        If InStr(strEmail, "@") > 0 And InStr(strEmail, ".") > 0 Then
            IsValidEmailAddress = True
        Else
            IsValidEmailAddress = False
        End If
    End Function

    ''' <summary>
    ''' Sends the new-ticket notice to the caller when intNotifyCallerNewTicket is non-zero, since
    ''' the integer setting is tested as a Boolean. blnInstant keeps its default of True, so the
    ''' mail is sent rather than displayed.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerWhenTicketAlloted(ByVal objData As cDataEmpty)
        On Error GoTo L0

        If objTeamSettings.intNotifyCallerNewTicket Then
            Call EmailNotificationManager(enNotification.NotifyCallerOnNewTicket, objData, objData.TicketID)

        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCallerWhenTicketAlloted", "")
    End Sub

    ''' <summary>
    ''' Decides whether to mail the caller about a resolution. Normally the team setting decides. In
    ''' direct resolved mode the setting is ignored and blnSendAlert alone decides. Example: with
    ''' the setting on, blnDirectResolvedMode True and blnSendAlert False, no mail is sent.
    ''' blnInstant False makes EmailNotificationManager display the mail instead of sending it.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerOnTicketResolution(ByVal objData As cDataEmpty, _
                                                    Optional ByVal blnDirectResolvedMode As Boolean = False, _
                                                    Optional ByVal blnSendAlert As Boolean = False, _
                                                    Optional ByVal blnInstant As Boolean = True)
        On Error GoTo L0
        Dim blnResolved As Boolean = False

        If Not blnDirectResolvedMode Then
            If objTeamSettings.intNotifyCallerWhenTicketIsResolved Then
                blnResolved = True
            End If
        Else 'Direct Resolution Mode
            blnResolved = blnSendAlert
        End If

        If blnResolved Then
            Call EmailNotificationManager(enNotification.NotifyCallerWhenTicketIsResolved, objData, objData.TicketID, blnInstant)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCallerOnTicketResolution", "")
    End Sub

    ''' <summary>
    ''' Uses the same decision as the resolution routine, but with the rejection setting and the
    ''' rejection notification kind.
    ''' </summary>
    Public Sub SendEmailNotificationToCallerOnTicketRejection(ByVal objData As cDataEmpty, _
                                                        Optional ByVal blnDirectResolvedMode As Boolean = False, _
                                                        Optional ByVal blnSendAlert As Boolean = False, _
                                                        Optional ByVal blnInstant As Boolean = True)
        On Error GoTo L0
        Dim blnRejected As Boolean = False

        If Not blnDirectResolvedMode Then
            If objTeamSettings.intNotifyCallerWhenTicketIsRejected Then
                blnRejected = True
            End If
        Else 'Direct Resolution Mode
            blnRejected = blnSendAlert
        End If

        If blnRejected Then
            Call EmailNotificationManager(enNotification.NotifyCallerWhenTicketIsRejected, objData, objData.TicketID, blnInstant)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToCallerOnTicketRejection", "")
    End Sub

    ''' <summary>
    ''' Technician assignment notice. A non-empty strNewTechs replaces the ticket's technician list
    ''' as recipients. When strMSGFileOfEmail names an existing file, that file is attached and then
    ''' deleted after the instant send.
    ''' </summary>
    Public Sub SendEmailNotificationOnTicketAssignment(ByVal objData As cDataEmpty, _
                                                        Optional ByVal strNewTechs As String = "", _
                                                        Optional ByVal strMSGFileOfEmail As String = "")
        On Error GoTo L0
        If objTeamSettings.intNotifyTechnicianWhenAssigned Then
            Call EmailNotificationManager(enNotification.NotifyTechnicianOnTicketAssignment, objData, objData.TicketID, , strNewTechs, strMSGFileOfEmail)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationOnTicketAssignment", "")
    End Sub

    ''' <summary>
    ''' Due-date notice for technicians, sent only when its own setting is non-zero.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnDueDateLapsed(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyTechnicianOnTicketDueDateLapsed Then
            Call EmailNotificationManager(enNotification.NotifyTechnicianOnTicketDueDateLapsed, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToTechnicianOnDueDateLapsed", "")
    End Sub

    ''' <summary>
    ''' Response-date notice for technicians, gated by intNotifyTechniciansOnRespondDateLapsed.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnRespondDateLapsed(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyTechniciansOnRespondDateLapsed Then
            Call EmailNotificationManager(enNotification.NotifyTechnicianOnTicketResponseDateLapsed, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToTechnicianOnDueDateLapsed", "")
    End Sub

    ''' <summary>
    ''' Reopening notice for technicians, gated by its own setting and sent instantly.
    ''' </summary>
    Public Sub SendEmailNotificationToTechnicianOnTicketReopening(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyTechnicianOnTicketReopening Then
            Call EmailNotificationManager(enNotification.NotifyTechnicianOnTicketReopening, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToTechnicianOnTicketReopening", "")
    End Sub

    ''' <summary>
    ''' Takes only a ticket number. It builds a cDataEmpty, loads the ticket with
    ''' FromSharePointTicket, and sends only if that load returns True; a ticket that fails to load
    ''' produces no mail and no error.
    ''' </summary>
    Public Sub SendEmailNotificationOnReplyReceived(ByVal TicketID As Integer)
        On Error GoTo L0
        If objTeamSettings.intNotifyTechnicianReplyReceived Then
            Dim objData As New cDataEmpty
            If objData.FromSharePointTicket(TicketID, False) Then
                Call EmailNotificationManager(enNotification.NotifyTechnicianOnReplyReceived, objData, TicketID)
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationOnReplyReceived", "")
    End Sub

    ''' <summary>
    ''' Loads the KB entry into a cKB and mails every technician in objTeamSettings.dicTechnicians.
    ''' The KB number is passed in EmailNotificationManager's TicketID argument, and nothing is sent
    ''' if FromSharePointKB returns False.
    ''' </summary>
    Public Sub SendEmailNotificationToAllTechniciansOnNewKBPublication(ByVal KBId As Integer)
        On Error GoTo L0
        If objTeamSettings.intNotifyTechniciansOnNewKB Then
            Dim objData As New cKB
            If objData.FromSharePointKB(KBId, False) Then
                Call EmailNotificationManager(enNotification.NotifyAllTechniciansOnNewKBPublication, objData, KBId)
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToAllTechniciansOnNewKBPublication", "")
    End Sub


    ''' <summary>
    ''' Takes objData as Object, so TicketID is read late-bound and converted with CInt. strNewTechs
    ''' is passed along but has no effect here, because supervisor recipients come from
    ''' objData.Supervisors.Emails; the .msg attachment still applies.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketAssignment(ByVal objData As Object, _
                                                                Optional ByVal strNewTechs As String = "", _
                                                                Optional ByVal strMSGFileOfEmail As String = "")
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnAssignment Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsOnTicketAssignment, objData, CInt(objData.TicketID), , strNewTechs, strMSGFileOfEmail)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnTicketAssignment", "")
    End Sub

    ''' <summary>
    ''' Follows the same load-then-send pattern as SendEmailNotificationOnReplyReceived, gated by
    ''' the supervisor reply setting.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnReplyReceived(ByVal TicketID As Integer)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnReplyReceivedFromCaller Then
            Dim objData As New cDataEmpty
            If objData.FromSharePointTicket(TicketID, False) Then
                Call EmailNotificationManager(enNotification.NotifySupervisorsOnReplyReceived, objData, TicketID)
            End If
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnReplyReceived", "")
    End Sub

    ''' <summary>
    ''' Rejection notice for supervisors; recipients come from objData.Supervisors.Emails.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketRejection(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnTicketRejection Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsWhenTicketIsRejected, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnTicketRejection", "")
    End Sub

    ''' <summary>
    ''' Reopening notice for supervisors, gated by intNotifySupervisorsOnTicketReopening.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketReOpening(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnTicketReopening Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsOnTicketReopening, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnTicketReOpening", "")
    End Sub

    ''' <summary>
    ''' Completion notice for supervisors, gated by intNotifySupervisorsOnTicketCompletion.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnTicketCompletion(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnTicketCompletion Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsOnTicketCompletion, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnTicketCompletion", "")
    End Sub

    ''' <summary>
    ''' SLA due-time breach notice for supervisors, gated by intNotifySupervisorsOnSLABreachDueDate.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnSLABreachDueTime(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnSLABreachDueDate Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsOnTicketSLABreachDueTime, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnSLABreachDueTime", "")
    End Sub

    ''' <summary>
    ''' SLA response-time breach notice for supervisors, gated by
    ''' intNotifySupervisorsOnSLABreachRespondDate.
    ''' </summary>
    Public Sub SendEmailNotificationToSupervisorsOnSLABreachResponseTime(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifySupervisorsOnSLABreachRespondDate Then
            Call EmailNotificationManager(enNotification.NotifySupervisorsOnTicketSLABreachResponseTime, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToSupervisorsOnSLABreachResponseTime", "")
    End Sub

    ''' <summary>
    ''' Recipients are the fixed stakeholder list for this kind in objTeamSettings. objData supplies
    ''' only the placeholders and the reply-to entry.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnDueDateLapsed(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyStakeHoldersOnDueDateLapsed Then
            Call EmailNotificationManager(enNotification.NotifyStakeHoldersOnTicketDueDateLapsed, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagersOnDueDateLapsed", "")
    End Sub

    ''' <summary>
    ''' Same as the due-date stakeholder notice, but gated by
    ''' intNotifyStakeHoldersOnRespondDateLapse and sent to its own stakeholder list.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnResponseDateLapsed(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyStakeHoldersOnRespondDateLapse Then
            Call EmailNotificationManager(enNotification.NotifyStakeHoldersOnTicketResponseDateLapsed, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToManagersOnResponseDateLapsed", "")
    End Sub

    ''' <summary>
    ''' New-ticket notice to the stakeholder list held in
    ''' objTeamSettings.strNotifyStakeHoldersOnNewTicket.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnNewTicket(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyStakeHoldersOnNewTicket Then
            Call EmailNotificationManager(enNotification.NotifyStakeHoldersOnNewTicket, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToUsersOnNewTicket", "")
    End Sub

    ''' <summary>
    ''' Completion notice to the stakeholder list held in
    ''' objTeamSettings.strNotifyStakeHoldersOnTicketCompletion.
    ''' </summary>
    Public Sub SendEmailNotificationToStakeHoldersOnTicketCompletion(ByVal objData As cDataEmpty)
        On Error GoTo L0
        If objTeamSettings.intNotifyStakeHoldersOnTicketCompletion Then
            Call EmailNotificationManager(enNotification.NotifyStakeHoldersOnTicketCompletion, objData, objData.TicketID)
        End If
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.SendEmailNotificationToStakeHoldersOnTicketCompletion", "")
    End Sub

    ''' <summary>
    ''' Returns the short marker text that EmailNotificationManager writes into the mail item's
    ''' BillingInformation field. Eleven kinds have a text; every other kind, such as the supervisor
    ''' assignment or the KB publication, gets an empty string. The technician and stakeholder
    ''' due-date kinds share the same text. On error the function ends without a Return and yields
    ''' Nothing.
    ''' </summary>
    Public Function GetSnippedNotificationString(ByVal OutputOption As enNotification) As String
        On Error GoTo L0
        Dim strMsg As String
        On Error GoTo L0

        Select Case OutputOption
            Case enNotification.NotifyCallerOnNewTicket
                strMsg = "Ticket Allotment Notification Sent to"
            Case enNotification.NotifyCallerWhenTicketIsResolved
                strMsg = "Ticket Resolution Notification Sent to"
            Case enNotification.NotifyCallerWhenTicketIsRejected
                strMsg = "Ticket Rejection Notification Sent to"
            Case enNotification.NotifyTechnicianOnTicketReopening
                strMsg = "Ticket Reopening Notification Sent to"
            Case enNotification.NotifyTechnicianOnTicketAssignment
                strMsg = "Ticket Assignment Notification Sent to"
            Case enNotification.NotifyTechnicianOnReplyReceived
                strMsg = "Reply Received Notification Sent to"
            Case enNotification.NotifyTechnicianOnTicketDueDateLapsed
                strMsg = "Ticket Due Date Lapsed Notification Sent to"
            Case enNotification.NotifyStakeHoldersOnNewTicket
                ' The stakeholder new-ticket marker comes from the module constant rather than
                ' from a literal here.
                strMsg = NOTIFY_USERS_ON_NEW_TICKET_HEADING
            Case enNotification.NotifyStakeHoldersOnTicketDueDateLapsed
                strMsg = "Ticket Due Date Lapsed Notification Sent to"
            Case enNotification.NotifySupervisorsOnTicketSLABreachResponseTime
                strMsg = "SLA Breach on Response Time Notification Sent to"
            Case enNotification.NotifySupervisorsOnTicketSLABreachDueTime
                strMsg = "SLA Breach on Due Time Notification Sent to"
            Case Else
                strMsg = ""
        End Select
        Return strMsg
L0:
        Call subGlobalErrorHandler(Err, Erl, "Notifications.GetSnippedNotificationString", "")
    End Function

End Module
