' Saves team settings. SaveAllGeneralSettingsFromDictionary copies the class's fields into the
' objGeneralSettings key/value store. The save methods then serialize that store with ToStringText
' into the SharePoint field strTPS0. SaveGlobalSettings instead writes one configured list at a
' time into its own strTPS field through SaveConfiguredList. SaveOtherSettingsToSharePointItem is
' the full path: copy, serialize, upload, then refresh the registry only if the upload succeeded.
' Every method uses On Error GoTo with a handler that reports through subGlobalErrorHandler and
' then leaves, so a failure shows up as a False return or a silent exit rather than an exception.
Imports Microsoft.SharePoint.Client
Imports System.Security
Imports System.Windows.Forms
Imports System.Net.Mail

Partial Public Class cTeamSettings



    ''' <summary>
    ''' Writes the four knowledge-base keys into objGeneralSettings and uploads the whole serialized
    ''' store to strTPS0. It does not call SaveAllGeneralSettingsFromDictionary first, so every
    ''' other key is uploaded with whatever value the store already held. Returns the Boolean from
    ''' saveValueToSharePointField.
    ''' </summary>
    Public Function SaveKBSettings() As Boolean
10:     On Error GoTo Proc_Err
20:     With objGeneralSettings
30:         .SetValue("KBListURL", KBListSiteURL)
40:         .SetValue("KBListName", KBListName)
50:         .SetValue("KBListGUID", KBListGUID)
60:         .SetValue("MappingKB", KBMapping.ToStringText)
70:     End With

80:     Dim blnReturn As Boolean = False
90:
100:    blnReturn = saveValueToSharePointField("strTPS0", objGeneralSettings.ToStringText)
110:    Return blnReturn

' Reached only through Resume from the handler, because the normal path has already returned. Exit
' Function here yields the function's default value, False, so callers see a failed save.
Proc_Exit:
120:    Exit Function

' Erl gives the numeric label of the failing statement. For example, a throw inside
' saveValueToSharePointField reports 100, and a bad mapping reports 60. That label plus the
' routine tag lets the global handler pinpoint the step.
Proc_Err:
130:    subGlobalErrorHandler(Err, Erl, "Global.SaveKBSettings")
140:    Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Copies every general-setting field into objGeneralSettings under a fixed key string, and
    ''' touches nothing outside memory. A caller must serialize and upload the store afterwards for
    ''' the values to persist. The key strings, including their exact spelling, are what end up in
    ''' the serialized text, so renaming a key moves the value to a different entry. If any SetValue
    ''' throws, the remaining keys keep their earlier values, because the handler exits instead of
    ''' resuming at the next line.
    ''' </summary>
    Public Sub SaveAllGeneralSettingsFromDictionary()
10:     On Error GoTo Proc_Err
20:     With objGeneralSettings
30:         .SetValue("intUpgradedToVersion6", intUpgradedToVersion6)
40:         .SetValue("intUpgradeChoice", intUpgradeChoice)
50:         .SetValue("strUpgradeFoderPath", strUpgradeFoderPath)
60:         .SetValue("intUpgradeDisplayMessage", intUpgradeDisplayMessage)

70:         .SetValue("intRetainAttachmentsInSharePoint", intRetainAttachmentsInSharePoint)
80:         .SetValue("intRemoveAttachmentsFromOutlook", intRemoveAttachmentsFromOutlook)
90:         .SetValue("intUploadOutlookItemAsMSG", intUploadOutlookItemAsMSG)
100:        .SetValue("intRetainImagesInSharePoint", intRetainImagesInSharePoint)
110:        .SetValue("intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)
120:        .SetValue("intPromptToCustomizeAlertOnTicketClosure", intPromptToCustomizeAlertOnTicketClosure)
130:        .SetValue("intPromptToCustomizeAlertOnTicketRejection", intPromptToCustomizeAlertOnTicketRejection)
140:        .SetValue("intAllowHelpdeskActionOnMultipleTickets", intAllowHelpdeskActionOnMultipleTickets)
150:        .SetValue("intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
160:        .SetValue("intProcessFromCompaniesListOnly", intProcessFromCompaniesListOnly)
170:        .SetValue("intAutoReopenTicket", intAutoReopenTicket)

180:        .SetValue("intAllowUntag", intAllowUntag)
190:        .SetValue("intAllowRejectWorkflow", intAllowRejectWorkflow)

200:        .SetValue("intAutoAssignTechsCompany", intAutoAssignTechsCompany)
210:        .SetValue("intAutoAssignTechsProblem", intAutoAssignTechsProblem)

220:        .SetValue("intDisableComment", intDisableComment)
230:        .SetValue("intDisableSLA", intDisableSLA)
240:        .SetValue("intDisableDueDate", intDisableDueDate)
250:        .SetValue("intDisableResponseDate", intDisableResponseDate)
260:        .SetValue("intDisableCaller", intDisableCaller)
270:        .SetValue("intDisableTechnicians", intDisableTechnicians)
280:        .SetValue("intDisableCategory", intDisableCategory)
290:        .SetValue("intDisableType", intDisableType)
300:        .SetValue("intDisableDelete", intDisableDelete)
310:        .SetValue("intDisableRate", intDisableRate)
320:        .SetValue("intDisableCustomFields", intDisableCustomFields)
330:        .SetValue("intDisableAssociatedUsers", intDisableAssociatedUsers)

340:        .SetValue("intAssumeCCRecipientsAsAssociatedUsers", intAssumeCCRecipientsAsAssociatedUsers)

350:        .SetValue("intNotifyCallerAlertsToAssociatedUsers", intNotifyCallerAlertsToAssociatedUsers)
360:        .SetValue("intNotifyTechnicianAlertsToAssociatedUsers", intNotifyTechnicianAlertsToAssociatedUsers)
370:        .SetValue("intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)

380:        .SetValue("intOpenTicketInMode", intOpenTicketInMode)

390:        .SetValue("intProblemDropDownAutoUpdateChoiceFields", intProblemDropDownAutoUpdateChoiceFields)
400:        .SetValue("intCustomDropDownAutoUpdateChoiceFields", intCustomDropDownAutoUpdateChoiceFields)

410:        .SetValue("strThreadColorOriginalMessage", strThreadColorOriginalMessage)
420:        .SetValue("strThreadColorReplySend", strThreadColorReplySend)
            ' These six thread-colour keys sit on unnumbered lines. If one of them throws, Erl
            ' reports the last numbered label before it (420), so the failure looks like it came
            ' from the reply-send colour.
            .SetValue("strThreadColorReplyReceived", strThreadColorReplyReceived)
            .SetValue("strThreadColorAutoMessage", strThreadColorAutoMessage)
            .SetValue("strThreadColorCommentAdded", strThreadColorCommentAdded)
            .SetValue("strThreadColorResolved", strThreadColorResolved)
            .SetValue("strThreadColorReopened", strThreadColorReopened)
            .SetValue("strThreadColorRejected", strThreadColorRejected)

430:        .SetValue("intAllowOwnProblemCategoryTypeValue", intAllowOwnProblemCategoryTypeValue)
440:        .SetValue("intAllowOwnProblemStatusValue", intAllowOwnProblemStatusValue)

450:        .SetValue("intSharePointDataTypeForTechnician", intSharePointDataTypeForTechnician)
460:        .SetValue("intSharePointDataTypeForCaller", intSharePointDataTypeForCaller)

470:        .SetValue("intNotifyCallerWhenTicketIsResolved", intNotifyCallerWhenTicketIsResolved)
480:        .SetValue("intNotifyCallerWhenTicketIsRejected", intNotifyCallerWhenTicketIsRejected)
490:        .SetValue("intNotifyCallerNewTicket", intNotifyCallerNewTicket)

500:        .SetValue("intNotifyTechnicianOnTicketReopening", intNotifyTechnicianOnTicketReopening)
510:        .SetValue("intNotifyTechniciansOnRespondDateLapsed", intNotifyTechniciansOnRespondDateLapsed)
520:        .SetValue("intNotifyTechniciansOnNewKB", intNotifyTechniciansOnNewKB)
530:        .SetValue("intNotifyTechnicianReplyReceived", intNotifyTechnicianReplyReceived)
540:        .SetValue("intNotifyTechnicianWhenAssigned", intNotifyTechnicianWhenAssigned)
550:        .SetValue("intNotifyTechnicianOnTicketDueDateLapsed", intNotifyTechnicianOnTicketDueDateLapsed)

560:        .SetValue("intNotifySupervisorsOnTicketRejection", intNotifySupervisorsOnTicketRejection)
570:        .SetValue("intNotifySupervisorsOnAssignment", intNotifySupervisorsOnAssignment)
580:        .SetValue("intNotifySupervisorsOnTicketReopening", intNotifySupervisorsOnTicketReopening)
590:        .SetValue("intNotifySupervisorsOnReplyReceivedFromCaller", intNotifySupervisorsOnReplyReceivedFromCaller)
600:        .SetValue("intNotifySupervisorsOnSLABreachDueDate", intNotifySupervisorsOnSLABreachDueDate)
610:        .SetValue("intNotifySupervisorsOnSLABreachRespondDate", intNotifySupervisorsOnSLABreachRespondDate)
620:        .SetValue("intNotifySupervisorsOnTicketCompletion", intNotifySupervisorsOnTicketCompletion)

630:        .SetValue("intNotifyStakeHoldersOnNewTicket", intNotifyStakeHoldersOnNewTicket)
640:        .SetValue("strNotifyStakeHoldersOnNewTicket", strNotifyStakeHoldersOnNewTicket)
650:        .SetValue("intNotifyStakeHoldersOnDueDateLapsed", intNotifyStakeHoldersOnDueDateLapsed)
660:        .SetValue("strNotifyStakeHoldersOnDueDateLapsed", strNotifyStakeHoldersOnDueDateLapsed)
670:        .SetValue("intNotifyStakeHoldersOnRespondDateLapse", intNotifyStakeHoldersOnRespondDateLapse)
680:        .SetValue("strNotifyStakeHoldersOnRespondDateLapse", strNotifyStakeHoldersOnRespondDateLapse)
690:        .SetValue("intNotifyStakeHoldersOnTicketCompletion", intNotifyStakeHoldersOnTicketCompletion)
700:        .SetValue("strNotifyStakeHoldersOnTicketCompletion", strNotifyStakeHoldersOnTicketCompletion)

710:        .SetValue("intCallerContactDataFrom", CStr(intCallerContactDataFrom))
720:        .SetValue("intDisableNotificationToCallerIfNoTechnicianAssigned", intDisableNotificationToCallerIfNoTechnicianAssigned)

730:        .SetValue("intTakeCallerInfoFromReplyTo", intTakeCallerInfoFromReplyTo)
740:        .SetValue("intUseGlobalSettingForProcessedEmailWorkflow", intUseGlobalSettingForProcessedEmailWorkflow)

750:        .SetValue("intRespondDateLapseCheck", intRespondDateLapseCheck)
760:        .SetValue("intRespondDateCustomHours", intRespondDateCustomHours)

770:        .SetValue("intMoveProcessedEmailsTo", intMoveProcessedEmailsTo)
780:        .SetValue("strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)
790:        .SetValue("strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)
800:        .SetValue("strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)

810:        .SetValue("intClickSendReceived", intClickSendReceived)
820:        .SetValue("intForwardEmailToTechniciansOnNewTicket", intForwardEmailToTechniciansOnNewTicket)
830:        .SetValue("intDontNotifySelf", intDontNotifySelf)

840:        .SetValue("intDueDateLapseCheck", intDueDateLapseCheck)
850:        .SetValue("intDueDateCustomHours", intDueDateCustomHours)

860:        .SetValue("intRemoveTickerURLFromOutgoingMail", intRemoveTickerURLFromOutgoingMail)

870:        .SetValue("intAddTechnicianFieldToOutlookView", intAddTechnicianFieldToOutlookView)

880:        .SetValue("intAccountOutgoingMails", intAccountOutgoingMails)
890:        .SetValue("strCommonAccount", strCommonAccount)
900:        .SetValue("strStatusForResolvedTicket", strStatusForResolvedTicket)
910:        .SetValue("strStatusForReopenedTicket", strStatusForReopenedTicket)
920:        .SetValue("strStatusForRejectedTicket", strStatusForRejectedTicket)

930:        .SetValue("strStatusOfTicketOnReplyReceived", strStatusOfTicketOnReplyReceived)
940:        .SetValue("strStatusOfTicketOnReplySent", strStatusOfTicketOnReplySent)
            ' The status strings from here to SLA breach are likewise unnumbered, so an error in
            ' them is reported against label 940.
            .SetValue("strStatusForNewCase", strStatusForNewCase)
            .SetValue("strStatusForNewlyAssignedCase", strStatusForNewlyAssignedCase)
            .SetValue("strStatusOfTicketOnResponseTimeLapse", strStatusOfTicketOnResponseTimeLapse)
            .SetValue("strStatusOfTicketOnDueTimeLapse", strStatusOfTicketOnDueTimeLapse)
            .SetValue("strStatusOfTicketOnSLABreach", strStatusOfTicketOnSLABreach)


950:        .SetValue("intAddDueDateAppointmentToTechMailbox", intAddDueDateAppointmentToTechMailbox)
960:        .SetValue("intHMTLBodyOptional", intHMTLBodyOptional)
970:        .SetValue("intSharePointCalendarDueDateEntryMode", intSharePointCalendarDueDateEntryMode)
980:        .SetValue("intTechnicianCalendarDueDateEntryMode", intTechnicianCalendarDueDateEntryMode)
990:        .SetValue("intMaintainDueDateSchedulesInSharePointCalendar", intMaintainDueDateSchedulesInSharePointCalendar)
1000:       .SetValue("DueDateSharePointCalendarListSiteURL", DueDateSharePointCalendarListSiteURL)
1010:       .SetValue("DueDateSharePointCalendarListName", DueDateSharePointCalendarListName)
1020:       .SetValue("DueDateSharePointCalendarListGUID", DueDateSharePointCalendarListGUID)

1030:       .SetValue("intAutoSaveCallersInSharePointContactsList", intAutoSaveCallersInSharePointContactsList)

1040:       .SetValue("intEnableSharePointContactsList", intEnableSharePointContactsList)
1050:       .SetValue("SharePointContactsListSiteURL", SharePointContactsListSiteURL)
1060:       .SetValue("SharePointContactsListName", SharePointContactsListName)
1070:       .SetValue("SharePoinContactsListGUID", SharePoinContactsListGUID)

1080:       .SetValue("intRateToTakeInStatistics", intRateToTakeInStatistics)
1090:       .SetValue("strFixedRate", strFixedRate)
1100:       .SetValue("intTakeRateAs", intTakeRateAs)
1110:       .SetValue("strTakeRateAsCustom", strTakeRateAsCustom)
1120:       .SetValue("intTakeTimeSpentAs", intTakeTimeSpentAs)
1130:       .SetValue("FormLogoPath", FormLogoPath)
1140:       .SetValue("intCallerContactDataFrom", CStr(intCallerContactDataFrom))

1150:       .SetValue("intDayServiceStart", intDayServiceStart)
1160:       .SetValue("intDayServiceEnd", intDayServiceEnd)
1170:       .SetValue("intServiceHoursEnabled", intServiceHoursEnabled)
1180:       .SetValue("strServiceHourStart", strServiceHourStart)
1190:       .SetValue("strServiceHourEnd", strServiceHourEnd)
1200:       .SetValue("intSupervisorsOptionToUse", intSupervisorsOptionToUse)
1210:       .SetValue("strSLASupervisors", strSLASupervisors)

1220:   End With

' Reached after the handler's Resume, so a partial copy ends here without signalling the caller.
Proc_Exit:
1230:   Exit Sub

' The routine tag passed here is what appears in error reports for this method.
Proc_Err:
1240:   subGlobalErrorHandler(Err, Erl, "Global.SaveAllGeneralSettingsFromDictionary")
1250:   Resume Proc_Exit
    End Sub



    ''' <summary>
    ''' Runs the complete save sequence. It first copies the fields into the store, so the
    ''' serialized text reflects current values rather than stale ones. It then uploads the text to
    ''' strTPS0, and calls SaveTeamSettingsToRegistry only when that upload reports True, so the
    ''' registry copy is never refreshed after a failed SharePoint write. If
    ''' SaveAllGeneralSettingsFromDictionary hits an error, its own handler absorbs it, so the
    ''' upload still runs with whatever the store holds.
    ''' </summary>
    Public Function SaveOtherSettingsToSharePointItem() As Boolean
10:     On Error GoTo Proc_Err

20:
30:     SaveAllGeneralSettingsFromDictionary()
40:     Dim blnReturn As Boolean = saveValueToSharePointField("strTPS0", objGeneralSettings.ToStringText)
50:     If blnReturn = True Then
60:         SaveTeamSettingsToRegistry()
70:     End If
80:     Return blnReturn

' Exit here means an exception occurred, and the function returns its default False even if the
' upload already succeeded before the failure.
Proc_Exit:
90:     Exit Function

' The tag identifies this wrapper, but an error from the registry step is reported with label 60.
Proc_Err:
100:    subGlobalErrorHandler(Err, Erl, "Global.SaveOtherSettingsToSharePointItem")
110:    Resume Proc_Exit
    End Function

    ''' <summary>
    ''' Performs the full settings save and discards its Boolean result, so a failed upload is
    ''' invisible to whoever calls this.
    ''' </summary>
    Public Sub SaveInitialSettings()
10:     On Error GoTo Proc_Err
20:     SaveOtherSettingsToSharePointItem()

' Reached only after an exception has been reported.
Proc_Exit:
30:     Exit Sub

' Labels 20 and 40 are the only places Erl can point to here, and any error raised inside the
' called function is already handled there.
Proc_Err:
40:     subGlobalErrorHandler(Err, Erl, "Global.SaveInitialSettings")
50:     Resume Proc_Exit
    End Sub


    ''' <summary>
    ''' Uploads one configured list, chosen by intListType, to its own SharePoint field through
    ''' SaveConfiguredList. The mapping is 0 categories, 1 types, 2 statuses, 3 custom lists, 4
    ''' message templates, 5 technicians, 6 custom fields, 9 SLAs and 10 companies. Values 7, 8 and
    ''' anything else match no branch, so nothing is written and the result stays False. For
    ''' example, intListType = 3 serializes objCustomLists with ToStringValues into strTPS5. Types 3
    ''' and 4 serialize with ToStringValues, while the rest use ToStringText.
    ''' </summary>
    Public Function SaveGlobalSettings(ByVal intListType As Integer) As Boolean
10:     On Error GoTo Proc_Err

20:     Dim Result As Boolean = False

30:     If intListType = 0 Then
40:         Result = SaveConfiguredList("strTPS2", dicProblemCategories.ToStringText)
50:     ElseIf intListType = 1 Then
60:         Result = SaveConfiguredList("strTPS3", dicProblemTypes.ToStringText)
70:     ElseIf intListType = 2 Then
80:         Result = SaveConfiguredList("strTPS4", dicProblemStatuses.ToStringText)
90:     ElseIf intListType = 3 Then
100:        Result = SaveConfiguredList("strTPS5", objCustomLists.ToStringValues)
110:    ElseIf intListType = 4 Then
120:        Result = SaveConfiguredList("strTPS6", MessageTemplates.ToStringValues)
130:    ElseIf intListType = 5 Then
140:        Result = SaveConfiguredList("strTPS7", dicTechnicians.ToStringText)
150:    ElseIf intListType = 6 Then
160:        Result = SaveConfiguredList("strTPS8", objCustomFields.ToStringText)
210:    ElseIf intListType = 9 Then
220:        Result = SaveConfiguredList("strTPS11", SLAs.ToStringText)
230:    ElseIf intListType = 10 Then
240:        Result = SaveConfiguredList("strTPS12", dicCompanies.ToStringText)
250:    End If

260:    Return Result

' On this path Result is not returned, and the function yields its default False.
Proc_Exit:
270:    Exit Function

' Errors from this function are reported under the tag Global.SaveAll, not the method's own name,
' so search for that tag when tracing its logs.
Proc_Err:
280:    subGlobalErrorHandler(Err, Erl, "Global.SaveAll")
290:    Resume Proc_Exit
    End Function
End Class
