' Saves every team setting held in this class's fields, each under its own key name, through
' WriteSettingToRegistry with an empty first argument. Plain integer and string fields are passed
' as they are. Lists, dictionaries, SLAs, the KB mapping and the configured lists are first turned
' into text with their ToStringText or ToStringValues methods. Message templates are read from
' MessageTemplates.dicList. The writes run in one fixed order, then subSendMessage(555) runs. Any
' runtime error jumps to a single handler, which reports the error together with the numeric label
' of the failing line.
Partial Public Class cTeamSettings

    ''' <summary>
    ''' The calls run strictly top to bottom, so an error in any call skips every key after it,
    ''' while the writes before it have already been made. The four processed-email folder keys are
    ''' written only when intUseGlobalSettingForProcessedEmailWorkflow is nonzero. When it is 0,
    ''' those keys are not touched here. If a collection field such as dicTechnicians is Nothing,
    ''' its ToStringText call raises an error and saving stops at that line.
    ''' intCallerContactDataFrom is written twice, at labels 1290 and 1460. Template keys are
    ''' skipped when MessageTemplates is Nothing or the key is missing from dicList.
    ''' </summary>
    Public Sub SaveTeamSettingsToRegistry()
10:     On Error GoTo ErrHandler

20:     WriteSettingToRegistry("", "intUpgradedToVersion6", intUpgradedToVersion6)
30:     WriteSettingToRegistry("", "intUpgradeChoice", intUpgradeChoice)
40:     WriteSettingToRegistry("", "strUpgradeFoderPath", strUpgradeFoderPath)
50:     WriteSettingToRegistry("", "intUpgradeDisplayMessage", intUpgradeDisplayMessage)
60:     WriteSettingToRegistry("", "intRetainAttachmentsInSharePoint", intRetainAttachmentsInSharePoint)
70:     WriteSettingToRegistry("", "intRemoveAttachmentsFromOutlook", intRemoveAttachmentsFromOutlook)
80:     WriteSettingToRegistry("", "intUploadOutlookItemAsMSG", intUploadOutlookItemAsMSG)
90:     WriteSettingToRegistry("", "intRetainImagesInSharePoint", intRetainImagesInSharePoint)
100:    WriteSettingToRegistry("", "intAutoAssignTechsCompany", intAutoAssignTechsCompany)
110:    WriteSettingToRegistry("", "intAutoAssignTechsProblem", intAutoAssignTechsProblem)
120:    WriteSettingToRegistry("", "intAllowRejectWorkflow", intAllowRejectWorkflow)
130:    WriteSettingToRegistry("", "intAllowUntag", intAllowUntag)
140:    WriteSettingToRegistry("", "intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
150:    WriteSettingToRegistry("", "intAllowOwnProblemCategoryTypeValue", intAllowOwnProblemCategoryTypeValue)
160:    WriteSettingToRegistry("", "intAllowOwnProblemStatusValue", intAllowOwnProblemStatusValue)
170:    WriteSettingToRegistry("", "intSharePointDataTypeForTechnician", intSharePointDataTypeForTechnician)
180:    WriteSettingToRegistry("", "intSharePointDataTypeForCaller", intSharePointDataTypeForCaller)
190:    WriteSettingToRegistry("", "intOpenTicketInMode", intOpenTicketInMode)
200:    WriteSettingToRegistry("", "intProblemDropDownAutoUpdateChoiceFields", intProblemDropDownAutoUpdateChoiceFields)
210:    WriteSettingToRegistry("", "intCustomDropDownAutoUpdateChoiceFields", intCustomDropDownAutoUpdateChoiceFields)
220:    WriteSettingToRegistry("", "strThreadColorOriginalMessage", strThreadColorOriginalMessage)
230:    WriteSettingToRegistry("", "strThreadColorReplySend", strThreadColorReplySend)
240:    WriteSettingToRegistry("", "strThreadColorReplyReceived", strThreadColorReplyReceived)
250:    WriteSettingToRegistry("", "strThreadColorAutoMessage", strThreadColorAutoMessage)
260:    WriteSettingToRegistry("", "strThreadColorCommentAdded", strThreadColorCommentAdded)
270:    WriteSettingToRegistry("", "strThreadColorResolved", strThreadColorResolved)
280:    WriteSettingToRegistry("", "strThreadColorReopened", strThreadColorReopened)
290:    WriteSettingToRegistry("", "strThreadColorRejected", strThreadColorRejected)

        'Ticket form settings
300:    WriteSettingToRegistry("", "intProcessFromCompaniesListOnly", intProcessFromCompaniesListOnly)
310:    WriteSettingToRegistry("", "intAssumeCCRecipientsAsAssociatedUsers", intAssumeCCRecipientsAsAssociatedUsers)
320:    WriteSettingToRegistry("", "intNotifyCallerAlertsToAssociatedUsers", intNotifyCallerAlertsToAssociatedUsers)
330:    WriteSettingToRegistry("", "intNotifyTechnicianAlertsToAssociatedUsers", intNotifyTechnicianAlertsToAssociatedUsers)
340:    WriteSettingToRegistry("", "intDisableComment", intDisableComment)
350:    WriteSettingToRegistry("", "intDisableSLA", intDisableSLA)
360:    WriteSettingToRegistry("", "intDisableDueDate", intDisableDueDate)
370:    WriteSettingToRegistry("", "intDisableResponseDate", intDisableResponseDate)
380:    WriteSettingToRegistry("", "intDisableCaller", intDisableCaller)
390:    WriteSettingToRegistry("", "intDisableTechnicians", intDisableTechnicians)
400:    WriteSettingToRegistry("", "intDisableCategory", intDisableCategory)
410:    WriteSettingToRegistry("", "intDisableType", intDisableType)
420:    WriteSettingToRegistry("", "intDisableDelete", intDisableDelete)
430:    WriteSettingToRegistry("", "intDisableRate", intDisableRate)
440:    WriteSettingToRegistry("", "intDisableCustomFields", intDisableCustomFields)
450:    WriteSettingToRegistry("", "intDisableAssociatedUsers", intDisableAssociatedUsers)
460:    WriteSettingToRegistry("", "intAllowHelpdeskActionOnMultipleTickets", intAllowHelpdeskActionOnMultipleTickets)
470:    WriteSettingToRegistry("", "intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
480:    WriteSettingToRegistry("", "intAutoReopenTicket", intAutoReopenTicket)
490:    WriteSettingToRegistry("", "intPromptToCustomizeAlertOnTicketClosure", intPromptToCustomizeAlertOnTicketClosure)
500:    WriteSettingToRegistry("", "intPromptToCustomizeAlertOnTicketRejection", intPromptToCustomizeAlertOnTicketRejection)
510:    WriteSettingToRegistry("", "intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)
520:    WriteSettingToRegistry("", "intRemoveTickerURLFromOutgoingMail", intRemoveTickerURLFromOutgoingMail)
530:    WriteSettingToRegistry("", "intAddTechnicianFieldToOutlookView", intAddTechnicianFieldToOutlookView)
540:    WriteSettingToRegistry("", "intAccountOutgoingMails", intAccountOutgoingMails)
550:    WriteSettingToRegistry("", "strCommonAccount", strCommonAccount)
560:    WriteSettingToRegistry("", "intAddDueDateAppointmentToTechMailbox", intAddDueDateAppointmentToTechMailbox)
570:    WriteSettingToRegistry("", "intHMTLBodyOptional", intHMTLBodyOptional)
580:    WriteSettingToRegistry("", "intTechnicianCalendarDueDateEntryMode", intTechnicianCalendarDueDateEntryMode)
590:    WriteSettingToRegistry("", "strStatusForResolvedTicket", strStatusForResolvedTicket)
600:    WriteSettingToRegistry("", "strStatusForReopenedTicket", strStatusForReopenedTicket)
610:    WriteSettingToRegistry("", "strStatusForRejectedTicket", strStatusForRejectedTicket)
620:    WriteSettingToRegistry("", "strStatusOfTicketOnReplyReceived", strStatusOfTicketOnReplyReceived)
630:    WriteSettingToRegistry("", "strStatusOfTicketOnReplySent", strStatusOfTicketOnReplySent)
640:    WriteSettingToRegistry("", "strStatusForNewCase", strStatusForNewCase)
650:    WriteSettingToRegistry("", "strStatusForNewlyAssignedCase", strStatusForNewlyAssignedCase)
660:    WriteSettingToRegistry("", "strStatusOfTicketOnResponseTimeLapse", strStatusOfTicketOnResponseTimeLapse)
670:    WriteSettingToRegistry("", "strStatusOfTicketOnDueTimeLapse", strStatusOfTicketOnDueTimeLapse)
680:    WriteSettingToRegistry("", "strStatusOfTicketOnSLABreach", strStatusOfTicketOnSLABreach)
690:    WriteSettingToRegistry("", "intSharePointCalendarDueDateEntryMode", intSharePointCalendarDueDateEntryMode)
700:    WriteSettingToRegistry("", "intMaintainDueDateSchedulesInSharePointCalendar", intMaintainDueDateSchedulesInSharePointCalendar)
710:    WriteSettingToRegistry("", "DueDateSharePointCalendarListSiteURL", DueDateSharePointCalendarListSiteURL)
720:    WriteSettingToRegistry("", "DueDateSharePointCalendarListName", DueDateSharePointCalendarListName)
730:    WriteSettingToRegistry("", "DueDateSharePointCalendarListGUID", DueDateSharePointCalendarListGUID)
740:    WriteSettingToRegistry("", "intAutoSaveCallersInSharePointContactsList", intAutoSaveCallersInSharePointContactsList)
750:    WriteSettingToRegistry("", "intEnableSharePointContactsList", intEnableSharePointContactsList)
760:    WriteSettingToRegistry("", "SharePointContactsListSiteURL", SharePointContactsListSiteURL)
770:    WriteSettingToRegistry("", "SharePointContactsListName", SharePointContactsListName)
780:    WriteSettingToRegistry("", "SharePoinContactsListGUID", SharePoinContactsListGUID)

        'Notification Settings
790:    WriteSettingToRegistry("", "intNotifyTechniciansOnRespondDateLapsed", intNotifyTechniciansOnRespondDateLapsed)
800:    WriteSettingToRegistry("", "intNotifyTechnicianOnTicketDueDateLapsed", intNotifyTechnicianOnTicketDueDateLapsed)
810:    WriteSettingToRegistry("", "intNotifyTechnicianReplyReceived", intNotifyTechnicianReplyReceived)
820:    WriteSettingToRegistry("", "intNotifyTechnicianWhenAssigned", intNotifyTechnicianWhenAssigned)
830:    WriteSettingToRegistry("", "intNotifyTechnicianOnTicketReopening", intNotifyTechnicianOnTicketReopening)
840:    WriteSettingToRegistry("", "intNotifyTechniciansOnNewKB", intNotifyTechniciansOnNewKB)
850:    WriteSettingToRegistry("", "intNotifyCallerNewTicket", intNotifyCallerNewTicket)
860:    WriteSettingToRegistry("", "intNotifyCallerWhenTicketIsResolved", intNotifyCallerWhenTicketIsResolved)
870:    WriteSettingToRegistry("", "intNotifyCallerWhenTicketIsRejected", intNotifyCallerWhenTicketIsRejected)
880:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketRejection", intNotifySupervisorsOnTicketRejection)
890:    WriteSettingToRegistry("", "intNotifySupervisorsOnAssignment", intNotifySupervisorsOnAssignment)
900:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketReopening", intNotifySupervisorsOnTicketReopening)
910:    WriteSettingToRegistry("", "intNotifySupervisorsOnReplyReceivedFromCaller", intNotifySupervisorsOnReplyReceivedFromCaller)
920:    WriteSettingToRegistry("", "intNotifySupervisorsOnSLABreachDueDate", intNotifySupervisorsOnSLABreachDueDate)
930:    WriteSettingToRegistry("", "intNotifySupervisorsOnSLABreachRespondDate", intNotifySupervisorsOnSLABreachRespondDate)
940:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketCompletion", intNotifySupervisorsOnTicketCompletion)
950:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnDueDateLapsed", intNotifyStakeHoldersOnDueDateLapsed)
960:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnDueDateLapsed", strNotifyStakeHoldersOnDueDateLapsed)
970:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnNewTicket", intNotifyStakeHoldersOnNewTicket)
980:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnNewTicket", strNotifyStakeHoldersOnNewTicket)
990:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnRespondDateLapse", intNotifyStakeHoldersOnRespondDateLapse)
1000:   WriteSettingToRegistry("", "strNotifyStakeHoldersOnRespondDateLapse", strNotifyStakeHoldersOnRespondDateLapse)
1010:   WriteSettingToRegistry("", "intNotifyStakeHoldersOnTicketCompletion", intNotifyStakeHoldersOnTicketCompletion)
1020:   WriteSettingToRegistry("", "strNotifyStakeHoldersOnTicketCompletion", strNotifyStakeHoldersOnTicketCompletion)

        'SLA fields
1030:   WriteSettingToRegistry("", "intRespondDateLapseCheck", intRespondDateLapseCheck)
1040:   WriteSettingToRegistry("", "intRespondDateCustomHours", intRespondDateCustomHours)
1050:   WriteSettingToRegistry("", "intDisableNotificationToCallerIfNoTechnicianAssigned", intDisableNotificationToCallerIfNoTechnicianAssigned)
1060:   WriteSettingToRegistry("", "intDontNotifySelf", intDontNotifySelf)
1070:   WriteSettingToRegistry("", "intDueDateLapseCheck", intDueDateLapseCheck)
1080:   WriteSettingToRegistry("", "intDueDateCustomHours", intDueDateCustomHours)
1090:   WriteSettingToRegistry("", "intClickSendReceived", intClickSendReceived)
1100:   WriteSettingToRegistry("", "intForwardEmailToTechniciansOnNewTicket", intForwardEmailToTechniciansOnNewTicket)

        'Set Email Configuration
1110:   WriteSettingToRegistry("", "intTakeCallerInfoFromReplyTo", intTakeCallerInfoFromReplyTo)
1120:   WriteSettingToRegistry("", "intUseGlobalSettingForProcessedEmailWorkflow", intUseGlobalSettingForProcessedEmailWorkflow)
1130:   If intUseGlobalSettingForProcessedEmailWorkflow <> 0 Then
1140:       WriteSettingToRegistry("", "intMoveProcessedEmailsTo", intMoveProcessedEmailsTo)
1150:       WriteSettingToRegistry("", "strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)
1160:       WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)
1170:       WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)
1180:   End If

        'Rate and Query Configuration
1190:   WriteSettingToRegistry("", "intRateToTakeInStatistics", intRateToTakeInStatistics)
1200:   WriteSettingToRegistry("", "strFixedRate", strFixedRate)
1210:   WriteSettingToRegistry("", "intTakeRateAs", intTakeRateAs)
1220:   WriteSettingToRegistry("", "strTakeRateAsCustom", strTakeRateAsCustom)
1230:   WriteSettingToRegistry("", "intTakeTimeSpentAs", intTakeTimeSpentAs)

        'KB Configuration
1240:   WriteSettingToRegistry("", "KBListSiteURL", KBListSiteURL)
1250:   WriteSettingToRegistry("", "KBListName", KBListName)
1260:   WriteSettingToRegistry("", "KBListGUID", KBListGUID)
1270:   WriteSettingToRegistry("", "MappingKB", KBMapping.ToStringText)

        'Select Logo
1280:   WriteSettingToRegistry("", "FormLogoPath", FormLogoPath)

        'Ticket Form
1290:   WriteSettingToRegistry("", "intCallerContactDataFrom", intCallerContactDataFrom)

        'Service HOurs
1300:   WriteSettingToRegistry("", "intDayServiceStart", intDayServiceStart)
1310:   WriteSettingToRegistry("", "intDayServiceEnd", intDayServiceEnd)
1320:   WriteSettingToRegistry("", "intServiceHoursEnabled", intServiceHoursEnabled)
1330:   WriteSettingToRegistry("", "strServiceHourStart", strServiceHourStart)
1340:   WriteSettingToRegistry("", "strServiceHourEnd", strServiceHourEnd)
1350:   WriteSettingToRegistry("", "intSupervisorsOptionToUse", intSupervisorsOptionToUse)
1360:   WriteSettingToRegistry("", "strSLASupervisors", strSLASupervisors)

        'Lists
1370:   WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues)
1380:   WriteSettingToRegistry("", "ProblemCategories", dicProblemCategories.ToStringText)
1390:   WriteSettingToRegistry("", "ProblemTypes", dicProblemTypes.ToStringText)
1400:   WriteSettingToRegistry("", "ProblemStatuses", dicProblemStatuses.ToStringText)
1410:   WriteSettingToRegistry("", "CustomFields", objCustomFields.ToStringText)
1420:   WriteSettingToRegistry("", "Technicians", dicTechnicians.ToStringText)
1430:   WriteSettingToRegistry("", "CustomLists", objCustomLists.ToStringValues)
1440:   WriteSettingToRegistry("", "SLAs", SLAs.ToStringText)
1450:   WriteSettingToRegistry("", "Companies", dicCompanies.ToStringText)

        ''Email Configuration
1460:   WriteSettingToRegistry("", "intCallerContactDataFrom", CStr(intCallerContactDataFrom))

        ''Message Templates
1470:   If MessageTemplates IsNot Nothing Then
1480:       If MessageTemplates.dicList.ContainsKey("NotifyCallerOnNewTicket") Then WriteSettingToRegistry("", "NotifyCallerOnNewTicket", MessageTemplates.dicList("NotifyCallerOnNewTicket").NotificationValue)
1490:       If MessageTemplates.dicList.ContainsKey("NotifyCallerWhenTicketIsResolved") Then WriteSettingToRegistry("", "NotifyCallerWhenTicketIsResolved", MessageTemplates.dicList("NotifyCallerWhenTicketIsResolved").NotificationValue)
1500:       If MessageTemplates.dicList.ContainsKey("NotifyCallerWhenTicketIsRejected") Then WriteSettingToRegistry("", "NotifyCallerWhenTicketIsRejected", MessageTemplates.dicList("NotifyCallerWhenTicketIsRejected").NotificationValue)
1510:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnTicketAssignment") Then WriteSettingToRegistry("", "NotifyTechnicianOnTicketAssignment", MessageTemplates.dicList("NotifyTechnicianOnTicketAssignment").NotificationValue)
1520:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnTicketReopening") Then WriteSettingToRegistry("", "NotifyTechnicianOnTicketReopening", MessageTemplates.dicList("NotifyTechnicianOnTicketReopening").NotificationValue)
1530:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnReplyReceived") Then WriteSettingToRegistry("", "NotifyTechnicianOnReplyReceived", MessageTemplates.dicList("NotifyTechnicianOnReplyReceived").NotificationValue)
1540:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnDueDateLapsed") Then WriteSettingToRegistry("", "NotifyTechnicianOnDueDateLapsed", MessageTemplates.dicList("NotifyTechnicianOnDueDateLapsed").NotificationValue)
1550:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnRespondDateLapsed") Then WriteSettingToRegistry("", "NotifyTechnicianOnRespondDateLapsed", MessageTemplates.dicList("NotifyTechnicianOnRespondDateLapsed").NotificationValue)
1560:       If MessageTemplates.dicList.ContainsKey("NotifyAllTechniciansOnNewKBPublication") Then WriteSettingToRegistry("", "NotifyAllTechniciansOnNewKBPublication", MessageTemplates.dicList("NotifyAllTechniciansOnNewKBPublication").NotificationValue)
1570:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketAssignment") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketAssignment", MessageTemplates.dicList("NotifySupervisorsOnTicketAssignment").NotificationValue)
1580:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketCompletion") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketCompletion", MessageTemplates.dicList("NotifySupervisorsOnTicketCompletion").NotificationValue)
1590:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsWhenTicketIsRejected") Then WriteSettingToRegistry("", "NotifySupervisorsWhenTicketIsRejected", MessageTemplates.dicList("NotifySupervisorsWhenTicketIsRejected").NotificationValue)
1600:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnSLABreachRespondTime") Then WriteSettingToRegistry("", "NotifySupervisorsOnSLABreachRespondTime", MessageTemplates.dicList("NotifySupervisorsOnSLABreachRespondTime").NotificationValue)
1610:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnSLABreachDueTime") Then WriteSettingToRegistry("", "NotifySupervisorsOnSLABreachDueTime", MessageTemplates.dicList("NotifySupervisorsOnSLABreachDueTime").NotificationValue)
1620:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketReopening") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketReopening", MessageTemplates.dicList("NotifySupervisorsOnTicketReopening").NotificationValue)
1630:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnReplyReceived") Then WriteSettingToRegistry("", "NotifySupervisorsOnReplyReceived", MessageTemplates.dicList("NotifySupervisorsOnReplyReceived").NotificationValue)
1640:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnNewTicket") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnNewTicket", MessageTemplates.dicList("NotifyStakeHoldersOnNewTicket").NotificationValue)
1650:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnDueDateLapsed") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnDueDateLapsed", MessageTemplates.dicList("NotifyStakeHoldersOnDueDateLapsed").NotificationValue)
1660:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnRespondDateLapsed") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnRespondDateLapsed", MessageTemplates.dicList("NotifyStakeHoldersOnRespondDateLapsed").NotificationValue)
1670:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnTicketCompletion") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnTicketCompletion", MessageTemplates.dicList("NotifyStakeHoldersOnTicketCompletion").NotificationValue)

1680:       If MessageTemplates.dicList.ContainsKey("NotifyCallerOnNewTicketSubject") Then WriteSettingToRegistry("", "NotifyCallerOnNewTicketSubject", MessageTemplates.dicList("NotifyCallerOnNewTicketSubject").NotificationValue)
1690:       If MessageTemplates.dicList.ContainsKey("NotifyCallerWhenTicketIsResolvedSubject") Then WriteSettingToRegistry("", "NotifyCallerWhenTicketIsResolvedSubject", MessageTemplates.dicList("NotifyCallerWhenTicketIsResolvedSubject").NotificationValue)
1700:       If MessageTemplates.dicList.ContainsKey("NotifyCallerWhenTicketIsRejectedSubject") Then WriteSettingToRegistry("", "NotifyCallerWhenTicketIsRejectedSubject", MessageTemplates.dicList("NotifyCallerWhenTicketIsRejectedSubject").NotificationValue)
1710:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnTicketAssignmentSubject") Then WriteSettingToRegistry("", "NotifyTechnicianOnTicketAssignmentSubject", MessageTemplates.dicList("NotifyTechnicianOnTicketAssignmentSubject").NotificationValue)
1720:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnTicketReopeningSubject") Then WriteSettingToRegistry("", "NotifyTechnicianOnTicketReopeningSubject", MessageTemplates.dicList("NotifyTechnicianOnTicketReopeningSubject").NotificationValue)
1730:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnReplyReceivedSubject") Then WriteSettingToRegistry("", "NotifyTechnicianOnReplyReceivedSubject", MessageTemplates.dicList("NotifyTechnicianOnReplyReceivedSubject").NotificationValue)
1740:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnDueDateLapsedSubject") Then WriteSettingToRegistry("", "NotifyTechnicianOnDueDateLapsedSubject", MessageTemplates.dicList("NotifyTechnicianOnDueDateLapsedSubject").NotificationValue)
1750:       If MessageTemplates.dicList.ContainsKey("NotifyTechnicianOnRespondDateLapsedSubject") Then WriteSettingToRegistry("", "NotifyTechnicianOnRespondDateLapsedSubject", MessageTemplates.dicList("NotifyTechnicianOnRespondDateLapsedSubject").NotificationValue)
1760:       If MessageTemplates.dicList.ContainsKey("NotifyAllTechniciansOnNewKBPublicationSubject") Then WriteSettingToRegistry("", "NotifyAllTechniciansOnNewKBPublicationSubject", MessageTemplates.dicList("NotifyAllTechniciansOnNewKBPublicationSubject").NotificationValue)
1770:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketAssignmentSubject") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketAssignmentSubject", MessageTemplates.dicList("NotifySupervisorsOnTicketAssignmentSubject").NotificationValue)
1780:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketCompletionSubject") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketCompletionSubject", MessageTemplates.dicList("NotifySupervisorsOnTicketCompletionSubject").NotificationValue)
1790:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsWhenTicketIsRejectedSubject") Then WriteSettingToRegistry("", "NotifySupervisorsWhenTicketIsRejectedSubject", MessageTemplates.dicList("NotifySupervisorsWhenTicketIsRejectedSubject").NotificationValue)
1800:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnSLABreachRespondTimeDefault") Then WriteSettingToRegistry("", "NotifySupervisorsOnSLABreachRespondTimeDefault", MessageTemplates.dicList("NotifySupervisorsOnSLABreachRespondTimeDefault").NotificationValue)
1810:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnSLABreachDueTimeSubject") Then WriteSettingToRegistry("", "NotifySupervisorsOnSLABreachDueTimeSubject", MessageTemplates.dicList("NotifySupervisorsOnSLABreachDueTimeSubject").NotificationValue)
1820:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnTicketReopeningSubject") Then WriteSettingToRegistry("", "NotifySupervisorsOnTicketReopeningSubject", MessageTemplates.dicList("NotifySupervisorsOnTicketReopeningSubject").NotificationValue)
1830:       If MessageTemplates.dicList.ContainsKey("NotifySupervisorsOnReplyReceivedSubject") Then WriteSettingToRegistry("", "NotifySupervisorsOnReplyReceivedSubject", MessageTemplates.dicList("NotifySupervisorsOnReplyReceivedSubject").NotificationValue)
1840:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnNewTicketSubject") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnNewTicketSubject", MessageTemplates.dicList("NotifyStakeHoldersOnNewTicketSubject").NotificationValue)
1850:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnDueDateLapsedSubject") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnDueDateLapsedSubject", MessageTemplates.dicList("NotifyStakeHoldersOnDueDateLapsedSubject").NotificationValue)
1860:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnRespondDateLapsedSubject") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnRespondDateLapsedSubject", MessageTemplates.dicList("NotifyStakeHoldersOnRespondDateLapsedSubject").NotificationValue)
1870:       If MessageTemplates.dicList.ContainsKey("NotifyStakeHoldersOnTicketCompletionSubject") Then WriteSettingToRegistry("", "NotifyStakeHoldersOnTicketCompletionSubject", MessageTemplates.dicList("NotifyStakeHoldersOnTicketCompletionSubject").NotificationValue)
1880:   End If

        'Send Message
1890:   subSendMessage(555)

1900:   Exit Sub
' Every error raised in the body lands here, because of the On Error GoTo at label 10. Erl returns
' the last numeric label reached before the error. For example, if serializing
' dicProblemCategories fails, Erl is 1380, and the handler is told the problem happened at the
' ProblemCategories write. The handler does not resume, so the remaining keys and
' subSendMessage(555) are skipped after any error. Exit Sub at label 1900 keeps a successful run
' from falling into this block.
ErrHandler:
1910:   subGlobalErrorHandler(Err, Erl, "Global.SaveTeamSettingsToRegistry", "")
    End Sub

End Class
