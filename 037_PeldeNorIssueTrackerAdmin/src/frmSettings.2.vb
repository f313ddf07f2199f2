' Fills the team settings dialog from the shared objTeamSettings object. First it sets the caption
' of each tab, group box, checkbox, radio button, label and button from a LANG_ constant. It then
' copies each stored flag, choice code, colour, path and status into the matching control. Once
' the values are loaded, it calls several CheckedChanged handlers and chkUploadAttachments_Action
' directly, so the controls that depend on those values are enabled or disabled to match. Up to
' the status combo section, errors jump to the Err label, which reports them through
' subGlobalErrorHandler. Each statement carries a numeric label, so Erl identifies the failing
' step.
Imports PeldeNor.IssueTrackerHelper
Imports FarPoint.Win.Spread

Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Integer fields are assigned straight to Checked, which relies on implicit conversion: 0
    ''' becomes False and any other value becomes True. Most radio groups are chosen by comparing a
    ''' code. For the problem and custom drop-down groups, 0 means auto update and 1 means prompt,
    ''' and any other value, such as 5, selects do nothing. Thread colours fall back to a fixed hex
    ''' default when the stored string is empty. ColorTranslator.FromHtml then parses the string. A
    ''' non-empty value it cannot parse raises an error that jumps to Err.
    ''' </summary>
    Private Sub GetSettings()
10:     On Error GoTo Err
20:     Me.Text = LANG_TEAM_SETTINGS

30:     tpGeneral.Text = LANG_TICKETS
40:     chkAllowUntag.Text = LANG_chkAllowUntag
50:     chkAllowOwnProblemCategoryTypeValue.Text = LANG_chkAllowOwnProblemCategoryTypeValue
60:     chkAllowOwnProblemStatusValue.Text = LANG_chkAllowOwnProblemStatusValue
70:     chkAllowPreFillOnTicketFromMail.Text = LANG_chkAllowPreFillOnTicketFromMail
80:     gbURLDesc.Text = LANG_gbURLDesc
90:     optReadMode.Text = LANG_optReadMode
100:    optEditMode.Text = LANG_optEditMode

110:    gbUpdateListCategoryDesc.Text = LANG_gbUpdateListCategoryDesc
120:    optProblemDropDownAutoUpdateChoiceFields.Text = LANG_optProblemDropDownAutoUpdateChoiceFields
130:    optProblemDropDownPromptMeForConfirmation.Text = LANG_optProblemDropDownPromptMeForConfirmation
140:    optProblemDropDownDoNothing.Text = LANG_DO_NOTHING

150:    optCustomDropDownAutoUpdateChoiceFields.Text = LANG_optProblemDropDownAutoUpdateChoiceFields
160:    optCustomDropDownPromptMeForConfirmation.Text = LANG_optProblemDropDownPromptMeForConfirmation
170:    optCustomDropDownDoNothing.Text = LANG_DO_NOTHING

180:    gbCustomFieldsDropDownShould.Text = LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS
190:    gbDefaultStatusTicket.Text = LANG_DEFAULT_STATUS_TICKET
200:    lblWhenResolved.Text = LANG_WHEN_RESOLVED
210:    lblWhenReopened.Text = LANG_WHEN_REOPENED
220:    lblStatusWhenReplyReceived.Text = LANG_WHEN_RECEIVED
230:    lblStatusWhenSent.Text = LANG_WHEN_SENT
240:    lblWhenRejected.Text = LANG_WHEN_REJECTED

250:    chkRejectWorkflow.Text = LANG_chkRejectWorkflow
260:    optMoveMailsToNone.Text = LANG_optMoveMailsToNone
270:    optMoveMailsToSubfolder.Text = LANG_optMoveMailsToSubfolder
280:    optMoveMailsToThisFolder.Text = LANG_optMoveMailsToThisFolder
290:    lblProcessedEmailsDesc.Text = LANG_lblProcessedEmailsDesc


300:    gbTicketConversation.Text = LANG_TICKET_CONVERSATION

310:    tpAutomation.Text = LANG_AUTOMATION
320:    chkEmbedCaseURL.Text = LANG_chkEmbedCaseURL
330:    chkRemoveTickerURLFromOutgoingMail.Text = LANG_chkRemoveTickerURLFromOutgoingMail
340:    chkAddTechnicianFieldToOutlookView.Text = LANG_chkAddTechnicianFieldToOutlookView
350:    chkAddDueDateAppointmentToTechMailbox.Text = LANG_chkAddDueDateAppointmentToTechMailbox
360:    lblPermissionOnAssigner.Text = LANG_lblPermissionOnAssigner
370:    optTechnicianCalendarPoint.Text = LANG_POINT_INTERVAL
380:    optTechnicianCalendarActual.Text = LANG_ACTUAL_INTERVAL

390:    chkMaintainDueDateSchedulesInSharePointCalendar.Text = LANG_chkMaintainDueDateSchedulesInSharePointCalendar
400:    optSharePointCalendarPoint.Text = LANG_POINT_INTERVAL
410:    optSharePointCalendarActual.Text = LANG_ACTUAL_INTERVAL
420:    cmdChooseDueDateSharePointCalendar.Text = LANG_CHOOSE

430:    tpAttachments.Text = LANG_ATTACHMENTS
440:    chkUploadAttachments.Text = LANG_chkUploadAttachments
450:    chkRemoveAttachmentsFromOutlookItem.Text = LANG_chkRemoveAttachmentsFromOutlookItem
460:    ckhUploadEmails.Text = LANG_ckhUploadEmails
470:    chkRetainEmbeddedImages.Text = LANG_chkRetainEmbeddedImages

480:    tpNotifications.Text = LANG_NOTIFICATIONS
490:    chkNotifyCallerNewTicket.Text = LANG_chkNotifyCallerNewTicket
500:    chkDisableNotificationToCallerIfNoTechnicianAssigned.Text = LANG_chkDisableNotificationToCallerIfNoTechnicianAssigned
510:    chkNotifyTechnicianWhenAssigned.Text = LANG_chkNotifyTechnicianWhenAssigned
520:    chkNotifyTechnicianReplyReceived.Text = LANG_chkNotifyTechnicianReplyReceived
530:    chkNotifyCallerWhenTicketIsResolved.Text = LANG_chkNotifyCallerWhenTicketIsResolved
540:    chkNotifyTechnicianOnTicketReopening.Text = LANG_chkNotifyTechnicianOnTicketReopening
550:    chkNotifyTechnicianOnDueDateLapsed.Text = LANG_chkNotifyTechnicianOnDueDateLapsed
560:    chkNotifyCallerOnTicketRejection.Text = LANG_chkNotifyCallerOnTicketRejection
570:    chkDontNotifySelf.Text = LANG_chkDontNotifySelf
580:    chkSendReceived.Text = LANG_chkSendReceived
590:    chkHTMLBodyOptional.Text = LANG_HTMLBODY_MAPPING_OPTIONAL
600:    chkForwardEmailToTechniciansOnNewTicket.Text = LANG_FORWARD_EMAIL_TO_TECH_ON_NEW_TICKET
610:    chkTakeCallerInfoFromReplyTo.Text = LANG_TAKE_CALLER_INFO_FROM_REPLY_TO
620:    chkGlobalSettingProcessedMailitem.Text = LANG_APPLY_GLOBAL_CONFIGURATION

630:    tpStatistics.Text = LANG_STATISTICS
640:    tpUpgrade.Text = LANG_UPGRADE
650:    cmdBrowse.Text = LANG_BROWSE & "..."

660:    gbData.Text = LANG_CALLER_PHONE_DATA_FROM
670:    cmdChooseCallersSharePointContactList.Text = LANG_CHOOSE

680:    gbRateDesc.Text = LANG_gbRateDesc

690:    optRateTechnician.Text = LANG_optRateTechnician
700:    optRateProblem.Text = LANG_optRateProblem
710:    optRateFixed.Text = LANG_optRateFixed
720:    optRateTicket.Text = LANG_optRateTicket
730:    lblRateFieldMappingRequired.Text = LANG_lblRateFieldMappingRequired

740:    gbCalculateRatePer.Text = LANG_gbCalculateRatePer
750:    optTakeRateAsHour.Text = LANG_HOUR
760:    optTakeRateAsDay.Text = LANG_DAY24HRS
770:    optTakeRateAsCustom.Text = LANG_CUSTOM

780:    lblHrs.Text = LANG_HOURS
790:    gbTakeTimeSpentDesc.Text = LANG_gbTakeTimeSpentDesc

800:    optTimeSpentMinutes.Text = LANG_MINUTES
810:    optTimeSpentHours.Text = LANG_HOURS
820:    optTimeSpentDays.Text = LANG_DAYS

830:    cmdOK.Text = LANG_SAVE
840:    cmdCancel.Text = LANG_CANCEL

850:    lblChooseUpgradeOption.Text = LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS
860:    optNone.Text = LANG_NONE
870:    optAMTSite.Text = LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW
880:    optNetworkShare.Text = LANG_CONTROLLED_UPGRADE
890:    lblUNCNetworkPath.Text = LANG_SPECIFY_NETWORK_PATH_UPGRADE
900:    lblNetworkPathUpgradeNote.Text = LANG_NETWORK_PATH_UPGRADE_NOTE
910:    chkDisplayMessageToMemberOnNewVersionAvailiability.Text = LANG_DISPLAY_MESSAGE_ON_NEW_VERSION
920:    lblMultipleTicketsPreFilling.Text = LANG_lblMultipleTicketsPreFilling
930:    lblMultipleTicketsPreFillingNOTE.Text = LANG_lblMultipleTicketsPreFillingNOTE
940:    lblTickets.Text = LANG_TICKETS
950:    chkAllowHelpdeskActionOnMultipleTickets.Text = LANG_chkAllowHelpdeskActionOnMultipleTickets
960:    chkAutoAssignTechsProblem.Text = LANG_chkAutoAssignTechsProblem
970:    chkAutoAssignTechsCompany.Text = LANG_chkAutoAssignTechsCompany
980:    chkProcessTicketsEmailsOnlyFromDomainsList.Text = LANG_chkProcessTicketsEmailsOnlyFromDomainsList
990:    chkEnableCallersSharePointContactList.Text = LANG_chkEnableCallersSharePointContactList
1000:   chkAutoSaveCallersInSharePointContactsList.Text = LANG_chkAutoSaveCallersInSharePointContactsList
1010:   cmdChooseCallersSharePointContactList.Text = LANG_CHOOSE
1060:   tpDefaultValues.Text = LANG_DEFAULT_VALUES
1070:   tpAssociatedUsers.Text = LANG_ASSOCIATED_USERS
1080:   tpForms.Text = LANG_FORM
1090:   chkNotifySupervisorsOnTicketCompletion.Text = LANG_chkNotifySupervisorsOnTicketCompletion
1100:   chkNotifySupervisorsOnTicketRejection.Text = LANG_chkNotifySupervisorsOnTicketRejection
1110:   chkNotifySupervisorsWhenAssigned.Text = LANG_chkNotifySupervisorsWhenAssigned
1120:   chkNotifySupervisorsOnTicketReopening.Text = LANG_chkNotifySupervisorsOnTicketReopening
1130:   chkNotifySupervisorsReplyReceived.Text = LANG_chkNotifySupervisorsReplyReceived
1140:   chkNotifySupervisorsOnSLABreachDueDate.Text = LANG_chkNotifySupervisorsOnSLABreachDueDate
1150:   chkNotifyTechnicianOnRespondDateLapsed.Text = LANG_chkNotifyTechnicianOnRespondDateLapsed
1160:   chkNotifySupervisorsOnSLABreachRespondDate.Text = LANG_chkNotifySupervisorsOnSLABreachRespondDate
1170:   chNotifyTechniciansOnNewKB.Text = LANG_chNotifyTechniciansOnNewKB
1180:   gbRespondDateLapseCheckBasedOn.Text = LANG_gbRespondDateLapseCheckBasedOn
1190:   gbDueDateLapseCheckBasedOn.Text = LANG_gbDueDateLapseCheckBasedOn
1200:   optRespondDateLapsedCurrent.Text = LANG_ON_LAPSE
1210:   optDueDateLapsedCurrent.Text = LANG_ON_LAPSE
1220:   optRespondDateLapsedCustomHours.Text = LANG_ABOUT_TO_LAPSE_IN
1230:   optDueDateLapsedCustomHours.Text = LANG_ABOUT_TO_LAPSE_IN

1240:   With objTeamSettings
1250:       chkAllowUntag.Checked = .intAllowUntag
1260:       chkRejectWorkflow.Checked = .intAllowRejectWorkflow
1270:       chkAllowPreFillOnTicketFromMail.Checked = .intAllowPreFillOnTicketFromMail
1280:       chkAllowOwnProblemCategoryTypeValue.Checked = .intAllowOwnProblemCategoryTypeValue
1290:       chkAllowOwnProblemStatusValue.Checked = .intAllowOwnProblemStatusValue
1300:       chkAutoAssignTechsCompany.Checked = .intAutoAssignTechsCompany
1310:       chkAutoAssignTechsProblem.Checked = .intAutoAssignTechsProblem

1320:       If .intOpenTicketInMode = 0 Then
1330:           optReadMode.Checked = True
1340:       Else
1350:           optEditMode.Checked = True
1360:       End If

1370:       If .intProblemDropDownAutoUpdateChoiceFields = 0 Then
1380:           optProblemDropDownAutoUpdateChoiceFields.Checked = True
1390:       ElseIf .intProblemDropDownAutoUpdateChoiceFields = 1 Then
1400:           optProblemDropDownPromptMeForConfirmation.Checked = True
1410:       Else
1420:           optProblemDropDownDoNothing.Checked = True
1430:       End If

1440:       If .intCustomDropDownAutoUpdateChoiceFields = 0 Then
1450:           optCustomDropDownAutoUpdateChoiceFields.Checked = True
1460:       ElseIf .intCustomDropDownAutoUpdateChoiceFields = 1 Then
1470:           optCustomDropDownPromptMeForConfirmation.Checked = True
1480:       Else
1490:           optCustomDropDownDoNothing.Checked = True
1500:       End If

1510:       Dim rcolor As String = ""
1520:       rcolor = .strThreadColorOriginalMessage
1530:       If rcolor = "" Then
1540:           rcolor = "#FF7777"
1550:       End If
1560:       cbColorOriginalMessage.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1570:       rcolor = .strThreadColorReplySend
1580:       If rcolor = "" Then
1590:           rcolor = "#96CCFE"
1600:       End If
1610:       cbColorReplySendByAgents.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1620:       rcolor = .strThreadColorReplyReceived
1630:       If rcolor = "" Then
1640:           rcolor = "#FFCEB7"
1650:       End If
1660:       cbColorReplyReceivedFromCaller.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1670:       rcolor = .strThreadColorAutoMessage
1680:       If rcolor = "" Then
1690:           rcolor = "#CEE7FF"
1700:       End If
1710:       cbColorAutomatedMessages.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1720:       rcolor = .strThreadColorCommentAdded
1730:       If rcolor = "" Then
1740:           rcolor = "#F2DFFF"
1750:       End If
1760:       cbColorCommentAdded.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1770:       rcolor = .strThreadColorResolved
1780:       If rcolor = "" Then
1790:           rcolor = "#E8F5E7"
1800:       End If
1810:       cbColorMarkResolved.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1820:       rcolor = .strThreadColorReopened
1830:       If rcolor = "" Then
1840:           rcolor = "#FF8000"
1850:       End If
1860:       cbColorReopened.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)

1870:       rcolor = .strThreadColorRejected
1880:       If rcolor = "" Then
1890:           rcolor = "#8080FF"
1900:       End If
1910:       cbColorRejected.BackColor = System.Drawing.ColorTranslator.FromHtml(rcolor)


1920:       chkProcessTicketsEmailsOnlyFromDomainsList.Checked = .intProcessFromCompaniesListOnly
1930:       chkEmbedCaseURL.Checked = .intEmbedSharePointURLToOutlook
1940:       chkAutoReopenTicket.Checked = .intAutoReopenTicket
1950:       chkRemoveTickerURLFromOutgoingMail.Checked = .intRemoveTickerURLFromOutgoingMail
1960:       chkAddTechnicianFieldToOutlookView.Checked = .intAddTechnicianFieldToOutlookView
1970:       chkAddDueDateAppointmentToTechMailbox.Checked = .intAddDueDateAppointmentToTechMailbox
1980:       chkPromptToCustomizeAlertOnTicketClosure.Checked = .intPromptToCustomizeAlertOnTicketClosure
1990:       chkPromptToCustomizeAlertOnTicketRejection.Checked = .intPromptToCustomizeAlertOnTicketRejection

2000:       If .intTechnicianCalendarDueDateEntryMode = 0 Then
2010:           optTechnicianCalendarPoint.Checked = True
2020:       Else
2030:           optTechnicianCalendarActual.Checked = True
2040:       End If
2050:       chkHTMLBodyOptional.Checked = .intHMTLBodyOptional
2060:       chkMaintainDueDateSchedulesInSharePointCalendar.Checked = .intMaintainDueDateSchedulesInSharePointCalendar
2070:       Dim strSharePointURL As String = ""
2080:       If .DueDateSharePointCalendarListSiteURL <> "" And .DueDateSharePointCalendarListName <> "" Then
2090:           strSharePointURL = (fncClearEndSlash(.DueDateSharePointCalendarListSiteURL) & "/Lists/" & .DueDateSharePointCalendarListName)
2100:           txtDueDateSharePointCalendarURL.Tag = .DueDateSharePointCalendarListGUID
2110:       End If
2120:       txtDueDateSharePointCalendarURL.Text = strSharePointURL

2130:       If .intSharePointCalendarDueDateEntryMode = 0 Then
2140:           optSharePointCalendarPoint.Checked = True
2150:       Else
2160:           optSharePointCalendarActual.Checked = True
2170:       End If
2180:       chkEnableCallersSharePointContactList.Checked = .intEnableSharePointContactsList
2190:       Dim strSharepointContactsListURL As String = ""
2200:       If .SharePointContactsListSiteURL <> "" And .SharePointContactsListName <> "" Then
2210:           strSharepointContactsListURL = (fncClearEndSlash(.SharePointContactsListSiteURL) & "/Lists/" & .SharePointContactsListName)
2220:           txtCallersSharePointListContactURL.Tag = .SharePoinContactsListGUID
2230:       End If
2240:       txtCallersSharePointListContactURL.Text = strSharepointContactsListURL
2250:       chkAutoSaveCallersInSharePointContactsList.Checked = .intAutoSaveCallersInSharePointContactsList

2260:       Dim arrUpgradeOption As Integer = .intUpgradeChoice
2270:       EnableAllUpgrade(False)
2280:       If arrUpgradeOption = 0 Then
2290:           optNone.Checked = True
2300:       ElseIf arrUpgradeOption = 1 Then
2310:           optAMTSite.Checked = True
2320:       ElseIf arrUpgradeOption = 2 Then
2330:           optNetworkShare.Checked = True
2340:           EnableAllUpgrade(True)
2350:       End If
2360:       chkDisplayMessageToMemberOnNewVersionAvailiability.Checked = .intUpgradeDisplayMessage
2370:       txtUNCPath.Text = .strUpgradeFoderPath


2380:       chkAllowHelpdeskActionOnMultipleTickets.Checked = .intAllowHelpdeskActionOnMultipleTickets

            ' The two SharePoint URL boxes above are filled only when both the site URL and the
            ' list name are non-empty. In that case the site URL goes through fncClearEndSlash and
            ' is joined with "/Lists/" and the list name. The list GUID is stored in the box's
            ' Tag. If either part is empty, the text is set to an empty string and Tag is not
            ' touched. In the upgrade section, EnableAllUpgrade(False) runs first, and only code 2
            ' turns the controls back on. Codes other than 0, 1 and 2 leave no upgrade option
            ' checked. The pre-fill combo below gets items 1 to 10, and SelectedIndex is the
            ' stored count minus one. A count of 3 selects index 2, which holds 3. A count of 0
            ' gives -1, which clears the selection. A count above 10 raises an error that goes to
            ' Err.
            Dim arrnums As Integer
2390:       For arrnums = 1 To 10
2400:           cmbMultipleTicketsPreFilling.Items.Add(arrnums)
2410:       Next
2420:       cmbMultipleTicketsPreFilling.SelectedIndex = .intMultipleTicketsPreFillingCount - 1
2430:       chkUploadAttachments.Checked = .intRetainAttachmentsInSharePoint
2440:       chkRemoveAttachmentsFromOutlookItem.Checked = .intRemoveAttachmentsFromOutlook
2450:       ckhUploadEmails.Checked = .intUploadOutlookItemAsMSG
2460:       chkRetainEmbeddedImages.Checked = .intRetainImagesInSharePoint

2470:       chkNotifyCallerNewTicket.Checked = .intNotifyCallerNewTicket
2480:       chkNotifyCallerWhenTicketIsResolved.Checked = .intNotifyCallerWhenTicketIsResolved
2490:       chkNotifyCallerOnTicketRejection.Checked = .intNotifyCallerWhenTicketIsRejected
2500:       chkNotifyTechnicianWhenAssigned.Checked = .intNotifyTechnicianWhenAssigned
2510:       chkNotifyTechnicianReplyReceived.Checked = .intNotifyTechnicianReplyReceived
2520:       chkNotifyTechnicianOnRespondDateLapsed.Checked = .intNotifyTechniciansOnRespondDateLapsed
2530:       chNotifyTechniciansOnNewKB.Checked = .intNotifyTechniciansOnNewKB
2540:       chkNotifyTechnicianOnTicketReopening.Checked = .intNotifyTechnicianOnTicketReopening
2550:       chkNotifyTechnicianOnDueDateLapsed.Checked = .intNotifyTechnicianOnTicketDueDateLapsed

2560:       chkNotifySupervisorsOnTicketRejection.Checked = .intNotifySupervisorsOnTicketRejection
2570:       chkNotifySupervisorsWhenAssigned.Checked = .intNotifySupervisorsOnAssignment
2580:       chkNotifySupervisorsOnTicketReopening.Checked = .intNotifySupervisorsOnTicketReopening
2590:       chkNotifySupervisorsReplyReceived.Checked = .intNotifySupervisorsOnReplyReceivedFromCaller
2600:       chkNotifySupervisorsOnSLABreachDueDate.Checked = .intNotifySupervisorsOnSLABreachDueDate
2610:       chkNotifySupervisorsOnSLABreachRespondDate.Checked = .intNotifySupervisorsOnSLABreachRespondDate
2620:       chkNotifySupervisorsOnTicketCompletion.Checked = .intNotifySupervisorsOnTicketCompletion

2630:       chkDontNotifySelf.Checked = .intDontNotifySelf
2640:       chkSendReceived.Checked = .intClickSendReceived

2650:       chkForwardEmailToTechniciansOnNewTicket.Checked = .intForwardEmailToTechniciansOnNewTicket
2660:       chkTakeCallerInfoFromReplyTo.Checked = .intTakeCallerInfoFromReplyTo
2670:       chkGlobalSettingProcessedMailitem.Checked = .intUseGlobalSettingForProcessedEmailWorkflow
2680:       chkDisableNotificationToCallerIfNoTechnicianAssigned.Checked = .intDisableNotificationToCallerIfNoTechnicianAssigned
2690:       chkAssumeCCRecipientsAsAssociatedUsers.Checked = .intAssumeCCRecipientsAsAssociatedUsers
2700:       chkNotifyCallerAlertsToAssociatedUsers.Checked = .intNotifyCallerAlertsToAssociatedUsers
2710:       chkNotifyTechnicianAlertsToAssociatedUsers.Checked = .intNotifyTechnicianAlertsToAssociatedUsers
2720:       chkDisableComment.Checked = .intDisableComment
2730:       chkDisableSLA.Checked = .intDisableSLA
2740:       chkDisableDueDate.Checked = .intDisableDueDate
2750:       chkDisableResponseDate.Checked = .intDisableResponseDate
2760:       chkDisableCallerInfo.Checked = .intDisableCaller
2770:       chkDisableTechnicians.Checked = .intDisableTechnicians
2780:       chkDisableCategory.Checked = .intDisableCategory
2790:       chkDisableType.Checked = .intDisableType
2800:       chkDisableDelete.Checked = .intDisableDelete
2810:       chkDisableRate.Checked = .intDisableRate
2820:       chkDisableCustomFields.Checked = .intDisableCustomFields
2830:       chkDisableAssociatedUsers.Checked = .intDisableAssociatedUsers

2840:       Select Case .intRespondDateLapseCheck
                ' Code 0 means the check happens on lapse, so the custom hours combo is disabled.
                ' Code 1 means a custom number of hours before lapse, so the combo is enabled. Any
                ' other code checks neither option and leaves the combo's Enabled state unchanged.
                ' The combo's items 1 to 48 are added after this choice. Its Text is then set from
                ' intRespondDateCustomHours through implicit conversion to a string. The
                ' processed-mail block that follows loads the move option, folder path, store ID
                ' and entry ID only when the global-setting checkbox is on. Otherwise it disables
                ' the whole panel and leaves those controls at their designer values.
                Case 0
2850:               optRespondDateLapsedCurrent.Checked = True
2860:               cboRespondDateHours.Enabled = False
2870:           Case 1
2880:               optRespondDateLapsedCustomHours.Checked = True
2890:               cboRespondDateHours.Enabled = True
2900:       End Select

2910:       Dim arrnums2 As Integer
2920:       For arrnums2 = 1 To 48
2930:           cboRespondDateHours.Items.Add(arrnums2)
2940:       Next
2950:       cboRespondDateHours.Text = .intRespondDateCustomHours


2960:       If chkGlobalSettingProcessedMailitem.Checked = True Then
2970:           If .intMoveProcessedEmailsTo = 0 Then
2980:               optMoveMailsToNone.Checked = True
2990:           ElseIf .intMoveProcessedEmailsTo = 1 Then
3000:               optMoveMailsToSubfolder.Checked = True
3010:           Else
3020:               optMoveMailsToThisFolder.Checked = True
3030:           End If
3040:           txtOwnFolder.Text = .strMoveProcessedEmailsToFolder
3050:           txtOwnFolder.Tag = .strMoveProcessedEmailsToFolderStoreID
3060:           cmdBrowse.Tag = .strMoveProcessedEmailsToFolderEntryID
3070:       Else
3080:           panelProcessedEmailsWorkflow.Enabled = False
3090:       End If


3100:       Select Case .intDueDateLapseCheck
                ' This follows the same pattern as the respond-date group: 0 checks the on-lapse
                ' option and disables cboDueDateHours, and 1 checks the custom-hours option and
                ' enables it. The loop that fills hours 1 to 48 reuses arrnums2 from the earlier
                ' loop; it is safe to reuse because the For statement resets it to 1. The combo's
                ' Text is then set from intDueDateCustomHours. Later,
                ' optDueDateLapsedCustomHours_CheckedChanged is called again once all values are
                ' loaded, and any enabling it applies replaces the state set here.
                Case 0
3110:               optDueDateLapsedCurrent.Checked = True
3120:               cboDueDateHours.Enabled = False
3130:           Case 1
3140:               optDueDateLapsedCustomHours.Checked = True
3150:               cboDueDateHours.Enabled = True
3160:       End Select

3170:       For arrnums2 = 1 To 48
3180:           cboDueDateHours.Items.Add(arrnums2)
3190:       Next
3200:       cboDueDateHours.Text = .intDueDateCustomHours


3210:       txtTakeRateAsCustom.Text = .strTakeRateAsCustom

3220:       txtRateFixed.Text = .strFixedRate
3230:       txtRateFixed.Enabled = False

3240:       txtTakeRateAsCustom.Enabled = False

3250:       Select Case .intRateToTakeInStatistics
                ' Before this Select, both rate text boxes are filled from the settings and then
                ' disabled. Only the matching choice turns one back on. Code 2 (fixed rate)
                ' enables txtRateFixed, and the box keeps its loaded text in every case. Codes 0,
                ' 1 and 3 check the technician, problem and ticket options. Any other value checks
                ' none of them, and the fixed-rate box stays disabled.
                Case 0
3260:               optRateTechnician.Checked = True
3270:           Case 1
3280:               optRateProblem.Checked = True
3290:           Case 2
3300:               optRateFixed.Checked = True
3310:               txtRateFixed.Enabled = True
3320:           Case 3
3330:               optRateTicket.Checked = True
3340:       End Select

3350:       Select Case .intTakeRateAs
                ' Code 0 means the rate is per hour, 1 means per 24-hour day, and 2 means a custom
                ' period. Only code 2 enables txtTakeRateAsCustom, which was disabled just above
                ' after its text was loaded. An unexpected code checks none of the three options
                ' and leaves the custom box disabled.
                Case 0
3360:               optTakeRateAsHour.Checked = True
3370:           Case 1
3380:               optTakeRateAsDay.Checked = True
3390:           Case 2
3400:               optTakeRateAsCustom.Checked = True
3410:               txtTakeRateAsCustom.Enabled = True
3420:       End Select


3430:       Select Case .intTakeTimeSpentAs
                ' Codes 0, 1 and 2 map to minutes, hours and days. Any other code checks none of
                ' them. After this, each of the ten default-status combos is filled from the same
                ' dicProblemStatuses.dicList through subAddToComboOrList. Their Text values are
                ' then set under On Error Resume Next, so a failing assignment does not stop the
                ' rest of the combos from loading. Err.Clear resets only the error object and does
                ' not restore the GoTo handler. From there to the end, failing statements are
                ' skipped and do not reach Err.
                Case 0
3440:               optTimeSpentMinutes.Checked = True
3450:           Case 1
3460:               optTimeSpentHours.Checked = True
3470:           Case 2
3480:               optTimeSpentDays.Checked = True
3490:       End Select

3500:       subAddToComboOrList(cboStatusNewCase, objTeamSettings.dicProblemStatuses.dicList, True)
3510:       subAddToComboOrList(cboStatusNewlyAssignedCase, objTeamSettings.dicProblemStatuses.dicList, True)
3520:       subAddToComboOrList(cboStatusReplySent, objTeamSettings.dicProblemStatuses.dicList, True)
3530:       subAddToComboOrList(cboStatusReplyReceived, objTeamSettings.dicProblemStatuses.dicList, True)
3540:       subAddToComboOrList(cboStatusRespondByDateLapsedCase, objTeamSettings.dicProblemStatuses.dicList, True)
3550:       subAddToComboOrList(cboStatusDueDateLapse, objTeamSettings.dicProblemStatuses.dicList, True)
3560:       subAddToComboOrList(cboStatusSLABreach, objTeamSettings.dicProblemStatuses.dicList, True)
3570:       subAddToComboOrList(cboStatusResolvedTicket, objTeamSettings.dicProblemStatuses.dicList, True)
3580:       subAddToComboOrList(cboStatusReopenedTicket, objTeamSettings.dicProblemStatuses.dicList, True)
3590:       subAddToComboOrList(cboStatusRejectedTicket, objTeamSettings.dicProblemStatuses.dicList, True)

3600:       On Error Resume Next
3610:       cboStatusNewCase.Text = .strStatusForNewCase
3620:       cboStatusNewlyAssignedCase.Text = .strStatusForNewlyAssignedCase
3630:       cboStatusReplySent.Text = .strStatusOfTicketOnReplySent
3640:       cboStatusReplyReceived.Text = .strStatusOfTicketOnReplyReceived
3650:       cboStatusRespondByDateLapsedCase.Text = .strStatusOfTicketOnResponseTimeLapse
3660:       cboStatusDueDateLapse.Text = .strStatusOfTicketOnDueTimeLapse
3670:       cboStatusSLABreach.Text = .strStatusOfTicketOnSLABreach
3680:       cboStatusResolvedTicket.Text = .strStatusForResolvedTicket
3690:       cboStatusReopenedTicket.Text = .strStatusForReopenedTicket
3700:       cboStatusRejectedTicket.Text = .strStatusForRejectedTicket

3710:       Err.Clear()

3720:       Select Case .intCallerContactDataFrom
                ' The fourteen CallerContact cases each check one phone-number radio button. A
                ' stored value that matches none of them leaves the group with no selection. After
                ' End With, the CheckedChanged handlers are called directly with Nothing as sender
                ' and arguments, once every control holds its final loaded value. Loading values
                ' does not always fire these handlers. For example, Checked may already have the
                ' value being assigned, and then no CheckedChanged event is raised. These direct
                ' calls are therefore what bring the dependent controls into line with the loaded
                ' settings.
                Case CallerContact.AssistantTelephoneNumber
3730:               rbAssistantTelephoneNumber.Checked = True
3740:           Case CallerContact.Business2TelephoneNumber
3750:               rbBusiness2TelephoneNumber.Checked = True
3760:           Case CallerContact.BusinessFaxNumber
3770:               rbBusinessFaxNumber.Checked = True
3780:           Case CallerContact.BusinessTelephoneNumber
3790:               rbBusinessTelephoneNumber.Checked = True
3800:           Case CallerContact.CarTelephoneNumber
3810:               rbCarTelephoneNumber.Checked = True
3820:           Case CallerContact.CompanyMainTelephoneNumber
3830:               rbCompanyMainTelephoneNumber.Checked = True
3840:           Case CallerContact.Home2TelephoneNumber
3850:               rbHome2TelephoneNumber.Checked = True
3860:           Case CallerContact.HomeFaxNumber
3870:               rbHomeFaxNumber.Checked = True
3880:           Case CallerContact.HomeTelephoneNumber
3890:               rbHomeTelephoneNumber.Checked = True
3900:           Case CallerContact.OtherTelephoneNumber
3910:               rbOtherTelephoneNumber.Checked = True
3920:           Case CallerContact.PagerNumber
3930:               rbPagerNumber.Checked = True
3940:           Case CallerContact.PrimaryTelephoneNumber
3950:               rbPrimaryTelephoneNumber.Checked = True
3960:           Case CallerContact.RadioTelephoneNumber
3970:               rbRadioTelephoneNumber.Checked = True
3980:           Case CallerContact.TTYTDDTelephoneNumber
3990:               rbTTYTDDTelephoneNumber.Checked = True
4000:       End Select

        End With

4010:   chkNotifyCallerNewTicket_CheckedChanged(Nothing, Nothing)
4020:   chkAddDueDateAppointmentToTechMailbox_CheckedChanged(Nothing, Nothing)
4030:   chkMaintainDueDateSchedulesInSharePointCalendar_CheckedChanged(Nothing, Nothing)
4040:   chkEnableCallersSharePointContactList_CheckedChanged(Nothing, Nothing)
4050:   optDueDateLapsedCustomHours_CheckedChanged(Nothing, Nothing)
4060:   chkUploadAttachments_Action()
4110:   Exit Sub
' Exit Sub just above keeps the normal path from falling into this label. Control reaches it only
' through On Error GoTo Err, which means a failure before the Resume Next section.
' subGlobalErrorHandler receives the Err object, the label from Erl and the procedure name. For
' example, a stored pre-fill count of 11 fails at SelectedIndex and is reported with Erl 2420.
Err:
4120:   subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")
    End Sub

End Class
