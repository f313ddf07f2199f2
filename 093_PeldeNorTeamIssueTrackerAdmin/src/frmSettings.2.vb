' Fills the team settings form in two passes inside one procedure. The first pass sets every
' caption from mLanguages. The second copies the stored values in mVariables.objTeamSettings into
' the controls. Integer flags go straight into Checked, where zero becomes False and any nonzero
' value becomes True. Stored mode numbers each pick one radio button in their group, and combo
' boxes are filled with fixed number ranges or the problem status list before their stored text is
' applied. Afterwards it calls several CheckedChanged handlers with Nothing arguments and loads
' the logo path into the picture box. Errors jump to a single label that reports through
' subGlobalErrorHandler.
Imports System.Drawing.Imaging
Imports PeldeNor.TeamIssueTrackerHelper


Partial Public Class frmSettings
    Inherits Form

    ''' <summary>
    ''' Every statement carries a line number so that Erl can tell subGlobalErrorHandler which step
    ''' failed, so new statements need numbers too. Order matters in several places. Each combo box
    ''' is filled before its selection is set. For example, items 1 to 10 are added first, so a
    ''' stored prefill count of 3 becomes SelectedIndex 2, which is the item 3. A count of 0 gives
    ''' index -1, which means no selection, while a count above 10 throws and jumps to L4. The
    ''' handlers called near the end run only after all values are in place. Once On Error Resume
    ''' Next takes effect, failures in the rest of the procedure are skipped rather than reaching
    ''' L4, because nothing restores the GoTo handler.
    ''' </summary>
    Private Sub GetSettings()
10:     On Error GoTo L4

20:     Me.Text = mLanguages.LANG_TEAM_SETTINGS

'TAB GENERAL
        '#TABGE
30:     tpGeneral.Text = mLanguages.LANG_TICKETS
40:     chkAllowUntag.Text = mLanguages.LANG_chkAllowUntag
50:     chkAllowOwnProblemCategoryTypeValue.Text = mLanguages.LANG_chkAllowOwnProblemCategoryTypeValue
60:     chkAllowOwnProblemStatusValue.Text = mLanguages.LANG_chkAllowOwnProblemStatusValue
70:     chkAllowPreFillOnTicketFromMail.Text = mLanguages.LANG_chkAllowPreFillOnTicketFromMail
80:     gbURLDesc.Text = mLanguages.LANG_gbURLDesc
90:     optReadMode.Text = mLanguages.LANG_optReadMode
100:    optEditMode.Text = mLanguages.LANG_optEditMode
110:    gbUpdateListCategoryDesc.Text = mLanguages.LANG_gbUpdateListCategoryDesc
120:    optProblemDropDownAutoUpdateChoiceFields.Text = mLanguages.LANG_optProblemDropDownAutoUpdateChoiceFields
130:    optProblemDropDownPromptMeForConfirmation.Text = mLanguages.LANG_optProblemDropDownPromptMeForConfirmation
140:    optProblemDropDownDoNothing.Text = mLanguages.LANG_DO_NOTHING
'sc
150:    optCustomDropDownAutoUpdateChoiceFields.Text = mLanguages.LANG_optProblemDropDownAutoUpdateChoiceFields
160:    optCustomDropDownPromptMeForConfirmation.Text = mLanguages.LANG_optProblemDropDownPromptMeForConfirmation
170:    optCustomDropDownDoNothing.Text = mLanguages.LANG_DO_NOTHING
'ec
180:    gbCustomFieldsDropDownShould.Text = mLanguages.LANG_AUTO_UPDATE_LIST_OF_CUSTOM_LISTS
190:    gbDefaultStatusTicket.Text = mLanguages.LANG_DEFAULT_STATUS_TICKET
200:    lblWhenResolved.Text = mLanguages.LANG_WHEN_RESOLVED
210:    lblWhenReopened.Text = mLanguages.LANG_WHEN_REOPENED
220:    lblStatusWhenReplyReceived.Text = mLanguages.LANG_WHEN_RECEIVED
230:    lblStatusWhenSent.Text = mLanguages.LANG_WHEN_SENT
240:    lblWhenRejected.Text = mLanguages.LANG_WHEN_REJECTED
250:    chkRejectWorkflow.Text = mLanguages.LANG_chkRejectWorkflow
260:    optMoveMailsToNone.Text = mLanguages.LANG_optMoveMailsToNone
270:    optMoveMailsToSubfolder.Text = mLanguages.LANG_optMoveMailsToSubfolder
280:    optMoveMailsToThisFolder.Text = mLanguages.LANG_optMoveMailsToThisFolder
290:    lblProcessedEmailsDesc.Text = mLanguages.LANG_lblProcessedEmailsDesc
300:    gbTicketConversation.Text = mLanguages.LANG_TICKET_CONVERSATION
310:    lblThreadBackColor.Text = mLanguages.LANG_BACKCOLOR_EMAIL_THREAD
320:    lblThreadFontColor.Text = mLanguages.LANG_FONTCOLOR_EMAIL_THREAD
'#EndTabGE

        '#TabAU
330:    tpAutomation.Text = mLanguages.LANG_AUTOMATION
340:    chkEmbedCaseURL.Text = mLanguages.LANG_chkEmbedCaseURL
350:    chkRemoveTickerURLFromOutgoingMail.Text = mLanguages.LANG_chkRemoveTickerURLFromOutgoingMail
360:    chkAddTechnicianFieldToOutlookView.Text = mLanguages.LANG_chkAddTechnicianFieldToOutlookView
370:    chkAddDueDateAppointmentToTechMailbox.Text = mLanguages.LANG_chkAddDueDateAppointmentToTechMailbox
380:    lblPermissionOnAssigner.Text = mLanguages.LANG_lblPermissionOnAssigner
390:    optTechnicianCalendarPoint.Text = mLanguages.LANG_POINT_INTERVAL
400:    optTechnicianCalendarActual.Text = mLanguages.LANG_ACTUAL_INTERVAL
410:    chkMaintainDueDateSchedulesInSharePointCalendar.Text = mLanguages.LANG_chkMaintainDueDateSchedulesInSharePointCalendar
420:    optSharePointCalendarPoint.Text = mLanguages.LANG_POINT_INTERVAL
430:    optSharePointCalendarActual.Text = mLanguages.LANG_ACTUAL_INTERVAL
440:    cmdChooseDueDateSharePointCalendar.Text = mLanguages.LANG_CHOOSE
'#EndTabAU
450:

        '#TabAT
460:    tpAttachments.Text = mLanguages.LANG_ATTACHMENTS
470:    chkUploadAttachments.Text = mLanguages.LANG_chkUploadAttachments
480:    chkRemoveAttachmentsFromOutlookItem.Text = mLanguages.LANG_chkRemoveAttachmentsFromOutlookItem
490:    ckhUploadEmails.Text = mLanguages.LANG_ckhUploadEmails
500:    chkRetainEmbeddedImages.Text = mLanguages.LANG_chkRetainEmbeddedImages
        '#EndTabAT

        '#TabNO
510:    tpNotifications.Text = mLanguages.LANG_NOTIFICATIONS
520:    chkNotifyCallerNewTicket.Text = mLanguages.LANG_chkNotifyCallerNewTicket
530:    chkDisableNotificationToCallerIfNoTechnicianAssigned.Text = mLanguages.LANG_chkDisableNotificationToCallerIfNoTechnicianAssigned
540:    chkNotifyTechnicianWhenAssigned.Text = mLanguages.LANG_chkNotifyTechnicianWhenAssigned
550:    chkNotifyTechnicianReplyReceived.Text = mLanguages.LANG_chkNotifyTechnicianReplyReceived
560:    chkNotifyCallerWhenTicketIsResolved.Text = mLanguages.LANG_chkNotifyCallerWhenTicketIsResolved
570:    chkNotifyTechnicianOnTicketReopening.Text = mLanguages.LANG_chkNotifyTechnicianOnTicketReopening
580:    chkNotifyTechnicianOnDueDateLapsed.Text = mLanguages.LANG_chkNotifyTechnicianOnDueDateLapsed
590:    chkNotifyCallerOnTicketRejection.Text = mLanguages.LANG_chkNotifyCallerOnTicketRejection
600:    chkNotifyStakeHoldersOnDueDateLapse.Text = mLanguages.LANG_chkNotifyManagersOnDueDateLapsed
610:    chkNotifyStakeHoldersOnNewTicket.Text = mLanguages.LANG_chkNotifyUsersOnNewTicket
620:    chkDontNotifySelf.Text = mLanguages.LANG_chkDontNotifySelf
630:    chkSendReceived.Text = mLanguages.LANG_chkSendReceived
640:    chkHTMLBodyOptional.Text = mLanguages.LANG_HTMLBODY_MAPPING_OPTIONAL
650:    chkForwardEmailToTechniciansOnNewTicket.Text = mLanguages.LANG_FORWARD_EMAIL_TO_TECH_ON_NEW_TICKET
660:    chkTakeCallerInfoFromReplyTo.Text = mLanguages.LANG_TAKE_CALLER_INFO_FROM_REPLY_TO
670:    chkGlobalSettingProcessedMailitem.Text = mLanguages.LANG_APPLY_GLOBAL_CONFIGURATION
        '#EndTabNO

680:    tpStatistics.Text = mLanguages.LANG_STATISTICS
690:    tpUpgrade.Text = mLanguages.LANG_UPGRADE

700:

710:    cmdBrowse.Text = mLanguages.LANG_BROWSE & "..."
720:    cmdChooseStakeHoldersToNotifyOnDueDateLapse.Text = mLanguages.LANG_CHOOSE
730:    cmdChooseStakeHoldersToNotifyOnNewTicket.Text = mLanguages.LANG_CHOOSE

740:

'#EndTabGE

'TAB ST
750:
'#EndTabST

'TAB DV

760:
770:
780:
790:
800:
810:
820:
830:
840:
850:    gbData.Text = mLanguages.LANG_CALLER_PHONE_DATA_FROM
860:    cmdChooseCallersSharePointContactList.Text = mLanguages.LANG_CHOOSE
'#Hide:
870:    gbRateDesc.Text = mLanguages.LANG_gbRateDesc
880:    optRateTechnician.Text = mLanguages.LANG_optRateTechnician
890:    optRateProblem.Text = mLanguages.LANG_optRateProblem
900:    optRateFixed.Text = mLanguages.LANG_optRateFixed
910:    optRateTicket.Text = mLanguages.LANG_optRateTicket
920:    lblRateFieldMappingRequired.Text = mLanguages.LANG_lblRateFieldMappingRequired
930:    gbCalculateRatePer.Text = mLanguages.LANG_gbCalculateRatePer
940:    optTakeRateAsHour.Text = mLanguages.LANG_HOUR
950:    optTakeRateAsDay.Text = mLanguages.LANG_DAY24HRS
960:    optTakeRateAsCustom.Text = mLanguages.LANG_CUSTOM
970:    lblHrs.Text = mLanguages.LANG_HOURS
980:    gbTakeTimeSpentDesc.Text = mLanguages.LANG_gbTakeTimeSpentDesc
990:    optTimeSpentMinutes.Text = mLanguages.LANG_MINUTES
1000:    optTimeSpentHours.Text = mLanguages.LANG_HOURS
1010:    optTimeSpentDays.Text = mLanguages.LANG_DAYS
'#EndTabDV

1020:    cmdOK.Text = mLanguages.LANG_SAVE
1030:    cmdCancel.Text = mLanguages.LANG_CANCEL

1040:
1050:    lblChooseUpgradeOption.Text = mLanguages.LANG_CHOOSE_UPGRADE_OPTION_ON_WORKSTATIONS
1060:    optNone.Text = mLanguages.LANG_NONE
1070:    optAMTSite.Text = mLanguages.LANG_AUTO_CHECK_NEW_VERSION_FROM_WWW
1080:    optNetworkShare.Text = mLanguages.LANG_CONTROLLED_UPGRADE
1090:    lblUNCNetworkPath.Text = mLanguages.LANG_SPECIFY_NETWORK_PATH_UPGRADE
1100:    lblNetworkPathUpgradeNote.Text = mLanguages.LANG_NETWORK_PATH_UPGRADE_NOTE
1110:    chkDisplayMessageToMemberOnNewVersionAvailiability.Text = mLanguages.LANG_DISPLAY_MESSAGE_ON_NEW_VERSION
1120:    lblMultipleTicketsPreFilling.Text = mLanguages.LANG_lblMultipleTicketsPreFilling
1130:    lblMultipleTicketsPreFillingNOTE.Text = mLanguages.LANG_lblMultipleTicketsPreFillingNOTE
1140:    lblTickets.Text = mLanguages.LANG_TICKETS


        '#PTitles
'#Hide:

1150:    chkAllowHelpdeskActionOnMultipleTickets.Text = mLanguages.LANG_chkAllowHelpdeskActionOnMultipleTickets
1160:    chkAutoAssignTechsProblem.Text = mLanguages.LANG_chkAutoAssignTechsProblem
1170:    chkAutoAssignTechsCompany.Text = mLanguages.LANG_chkAutoAssignTechsCompany
1180:    chkProcessTicketsEmailsOnlyFromDomainsList.Text = mLanguages.LANG_chkProcessTicketsEmailsOnlyFromDomainsList
1190:    chkEnableCallersSharePointContactList.Text = mLanguages.LANG_chkEnableCallersSharePointContactList
1200:    chkAutoSaveCallersInSharePointContactsList.Text = mLanguages.LANG_chkAutoSaveCallersInSharePointContactsList
1210:    cmdChooseCallersSharePointContactList.Text = mLanguages.LANG_CHOOSE

1220:    chkNotifyStakeHoldersOnRespondDateLapse.Text = mLanguages.LANG_chkNotifyStakeHoldersOnRespondDateLapse
1230:    cmdChooseStakeHoldersToNotifyOnRespondDateLapse.Text = mLanguages.LANG_CHOOSE
1240:    chkNotifyStakeHoldersOnTicketCompletion.Text = mLanguages.LANG_chkNotifyStakeHoldersOnTicketCompletion
1250:    cmdChooseStakeHoldersToNotifyOnTicketCompletion.Text = mLanguages.LANG_CHOOSE
1260:    lblLogoYourOwn.Text = mLanguages.LANG_lblLogoYourOwn
1270:    lblSelectLogoImage.Text = mLanguages.LANG_lblSelectLogoImage
1280:    cmdApply.Text = mLanguages.LANG_APPLY
1290:    lblLogoCurrentImage.Text = mLanguages.LANG_lblLogoCurrentImage
1300:    tpDefaultValues.Text = mLanguages.LANG_DEFAULT_VALUES
1310:    tpGroupAlerts.Text = mLanguages.LANG_GROUP_ALERTS
1320:    tpForms.Text = mLanguages.LANG_FORM
1330:    chkNotifySupervisorsOnTicketCompletion.Text = mLanguages.LANG_chkNotifySupervisorsOnTicketCompletion
1340:    chkNotifySupervisorsOnTicketRejection.Text = mLanguages.LANG_chkNotifySupervisorsOnTicketRejection
1350:    chkNotifySupervisorsWhenAssigned.Text = mLanguages.LANG_chkNotifySupervisorsWhenAssigned
1360:    chkNotifySupervisorsOnTicketReopening.Text = mLanguages.LANG_chkNotifySupervisorsOnTicketReopening
1370:    chkNotifySupervisorsReplyReceived.Text = mLanguages.LANG_chkNotifySupervisorsReplyReceived
1380:    chkNotifySupervisorsOnSLABreachDueDate.Text = mLanguages.LANG_chkNotifySupervisorsOnSLABreachDueDate

1390:    chkNotifyTechnicianOnRespondDateLapsed.Text = mLanguages.LANG_chkNotifyTechnicianOnRespondDateLapsed
1400:    chkNotifySupervisorsOnSLABreachRespondDate.Text = mLanguages.LANG_chkNotifySupervisorsOnSLABreachRespondDate
1410:    chNotifyTechniciansOnNewKB.Text = mLanguages.LANG_chNotifyTechniciansOnNewKB
1420:    gbRespondDateLapseCheckBasedOn.Text = mLanguages.LANG_gbRespondDateLapseCheckBasedOn
1430:    gbDueDateLapseCheckBasedOn.Text = mLanguages.LANG_gbDueDateLapseCheckBasedOn

1440:    optRespondDateLapsedCurrent.Text = mLanguages.LANG_ON_LAPSE
1450:    optDueDateLapsedCurrent.Text = mLanguages.LANG_ON_LAPSE
1460:    optRespondDateLapsedCustomHours.Text = mLanguages.LANG_ABOUT_TO_LAPSE_IN
1470:    optDueDateLapsedCustomHours.Text = mLanguages.LANG_ABOUT_TO_LAPSE_IN

'ENDTEXT
        '#EndPTitles

        '#Show GetSettings
1480:    With mVariables.objTeamSettings
'#TBKB
1490:        chkAllowUntag.Checked = .intAllowUntag
'#KBTB
'#TBPR
1500:        chkRejectWorkflow.Checked = .intAllowRejectWorkflow
'#PRTB
'#TABGE
1510:        chkAllowPreFillOnTicketFromMail.Checked = .intAllowPreFillOnTicketFromMail
1520:        chkAllowOwnProblemCategoryTypeValue.Checked = .intAllowOwnProblemCategoryTypeValue
1530:        chkAllowOwnProblemStatusValue.Checked = .intAllowOwnProblemStatusValue


'PR
1540:        chkAutoAssignTechsCompany.Checked = .intAutoAssignTechsCompany
'sc
1550:        chkAutoAssignTechsProblem.Checked = .intAutoAssignTechsProblem
'ec

1560:        If .intOpenTicketInMode = 0 Then optReadMode.Checked = True Else optEditMode.Checked = True

        'drop down
'#Hide
1570:        If .intProblemDropDownAutoUpdateChoiceFields = 0 Then optProblemDropDownAutoUpdateChoiceFields.Checked = True _
            Else If .intProblemDropDownAutoUpdateChoiceFields = 1 Then optProblemDropDownPromptMeForConfirmation.Checked = True _
            Else optProblemDropDownDoNothing.Checked = True

1600:        If .intCustomDropDownAutoUpdateChoiceFields = 0 Then optCustomDropDownAutoUpdateChoiceFields.Checked = True _
            Else If .intCustomDropDownAutoUpdateChoiceFields = 1 Then optCustomDropDownPromptMeForConfirmation.Checked = True _
            Else optCustomDropDownDoNothing.Checked = True
'ec
'ec
'#EndTabGE

'#TabAU
'autom
1630:        cboColorThreadFont.SelectedColor = ColorTranslator.FromHtml(.strThreadColorFont)
1640:        cboColorThreadBG.SelectedColor = ColorTranslator.FromHtml(.strThreadColorBG)

1650:        chkProcessTicketsEmailsOnlyFromDomainsList.Checked = .intProcessFromCompaniesListOnly
1660:        chkEmbedCaseURL.Checked = .intEmbedSharePointURLToOutlook
1665:        chkAutoReopenTicket.Checked = .intAutoReopenTicket
1670:        chkRemoveTickerURLFromOutgoingMail.Checked = .intRemoveTickerURLFromOutgoingMail
1680:        chkAddTechnicianFieldToOutlookView.Checked = .intAddTechnicianFieldToOutlookView
1690:        chkAddDueDateAppointmentToTechMailbox.Checked = .intAddDueDateAppointmentToTechMailbox
1700:        If .intTechnicianCalendarDueDateEntryMode = 0 Then optTechnicianCalendarPoint.Checked = True _
        Else optTechnicianCalendarActual.Checked = True

1720:        chkHTMLBodyOptional.Checked = .intHMTLBodyOptional
1730:        chkMaintainDueDateSchedulesInSharePointCalendar.Checked = .intMaintainDueDateSchedulesInSharePointCalendar
1740:        Dim strDueDateSharePointCalendarListURL As String = ""
1750:        If .DueDateSharePointCalendarListSiteURL <> "" And .DueDateSharePointCalendarListName <> "" Then
1760:            strDueDateSharePointCalendarListURL = mCommonCodes.fncClearEndSlash(.DueDateSharePointCalendarListSiteURL) & "/Lists/" & .DueDateSharePointCalendarListName
1770:            txtDueDateSharePointCalendarURL.Tag = .DueDateSharePointCalendarListGUID
1780:        End If
1790:        txtDueDateSharePointCalendarURL.Text = strDueDateSharePointCalendarListURL
1800:        If .intSharePointCalendarDueDateEntryMode = 0 Then
1810:            optSharePointCalendarPoint.Checked = True
1820:        Else
1830:            optSharePointCalendarActual.Checked = True
1840:        End If
'#EndTabAU
1850:        chkEnableCallersSharePointContactList.Checked = .intEnableSharePointContactsList
1860:        Dim strSharePointContactsListURL As String = ""
1870:        If .SharePointContactsListSiteURL <> "" And .SharePointContactsListName <> "" Then
1880:            strSharePointContactsListURL = mCommonCodes.fncClearEndSlash(.SharePointContactsListSiteURL) & "/Lists/" & .SharePointContactsListName
1890:            txtCallersSharePointListContactURL.Tag = .SharePoinContactsListGUID
1900:        End If
1910:        txtCallersSharePointListContactURL.Text = strSharePointContactsListURL
1920:        chkAutoSaveCallersInSharePointContactsList.Checked = .intAutoSaveCallersInSharePointContactsList

'#TabUG
1930:        With .intUpgradeChoice
1940:            EnableAllUpgrade(False)
1950:            If .Equals(0) Then
1960:                optNone.Checked = True
1970:            ElseIf .Equals(1) Then
1980:                optAMTSite.Checked = True
1990:            ElseIf .Equals(2) Then
2000:                optNetworkShare.Checked = True
2010:                EnableAllUpgrade(True)
2020:            End If
2030:        End With
2040:        chkDisplayMessageToMemberOnNewVersionAvailiability.Checked = .intUpgradeDisplayMessage
2050:        txtUNCPath.Text = .strUpgradeFoderPath
'#EndTabUG

2060:        chkAllowHelpdeskActionOnMultipleTickets.Checked = .intAllowHelpdeskActionOnMultipleTickets
2070:        For iCount As Integer = 1 To 10
2080:            cmbMultipleTicketsPreFilling.Items.Add(iCount)
2090:        Next
2100:        cmbMultipleTicketsPreFilling.SelectedIndex = .intMultipleTicketsPreFillingCount - 1
'#EndTabAT
2110:        chkUploadAttachments.Checked = .intRetainAttachmentsInSharePoint
2120:        chkRemoveAttachmentsFromOutlookItem.Checked = .intRemoveAttachmentsFromOutlook
2130:        ckhUploadEmails.Checked = .intUploadOutlookItemAsMSG
2140:        chkRetainEmbeddedImages.Checked = .intRetainImagesInSharePoint
'#EndTabAT
'#TabNO
2150:        chkNotifyCallerNewTicket.Checked = .intNotifyCallerNewTicket
2160:        chkNotifyCallerWhenTicketIsResolved.Checked = .intNotifyCallerWhenTicketIsResolved
2170:        chkNotifyCallerOnTicketRejection.Checked = .intNotifyCallerWhenTicketIsRejected
2180:        chkNotifyTechnicianWhenAssigned.Checked = .intNotifyTechnicianWhenAssigned
2190:        chkNotifyTechnicianReplyReceived.Checked = .intNotifyTechnicianReplyReceived
2200:        chkNotifyTechnicianOnRespondDateLapsed.Checked = .intNotifyTechniciansOnRespondDateLapsed
2205:        chNotifyTechniciansOnNewKB.Checked = .intNotifyTechniciansOnNewKB
2210:        chkNotifyTechnicianOnTicketReopening.Checked = .intNotifyTechnicianOnTicketReopening
2220:        chkNotifyTechnicianOnDueDateLapsed.Checked = .intNotifyTechnicianOnTicketDueDateLapsed
2230:        chkNotifySupervisorsOnTicketRejection.Checked = .intNotifySupervisorsOnTicketRejection
2240:        chkNotifySupervisorsWhenAssigned.Checked = .intNotifySupervisorsOnAssignment
2250:        chkNotifySupervisorsOnTicketReopening.Checked = .intNotifySupervisorsOnTicketReopening
2260:        chkNotifySupervisorsReplyReceived.Checked = .intNotifySupervisorsOnReplyReceivedFromCaller
2270:        chkNotifySupervisorsOnSLABreachDueDate.Checked = .intNotifySupervisorsOnSLABreachDueDate
2280:        chkNotifySupervisorsOnSLABreachRespondDate.Checked = .intNotifySupervisorsOnSLABreachRespondDate
2290:        chkNotifySupervisorsOnTicketCompletion.Checked = .intNotifySupervisorsOnTicketCompletion
2300:        chkNotifyStakeHoldersOnNewTicket.Checked = .intNotifyStakeHoldersOnNewTicket
2310:        txtNotifyTheseStakeHoldersOnNewTicket.Text = .strNotifyStakeHoldersOnNewTicket
2320:        chkNotifyStakeHoldersOnRespondDateLapse.Checked = .intNotifyStakeHoldersOnRespondDateLapse
2330:        txtNotifyTheseStakeHoldersOnRespondDateLapse.Text = .strNotifyStakeHoldersOnRespondDateLapse
2340:        chkNotifyStakeHoldersOnTicketCompletion.Checked = .intNotifyStakeHoldersOnTicketCompletion
2350:        txtNotifyTheseStakeHoldersOnTicketCompletion.Text = .strNotifyStakeHoldersOnTicketCompletion
2360:        chkNotifyStakeHoldersOnDueDateLapse.Checked = .intNotifyStakeHoldersOnDueDateLapsed
2370:        txtNotifyTheseStakeHoldersOnDueDateLapse.Text = .strNotifyStakeHoldersOnDueDateLapsed
2380:        chkDontNotifySelf.Checked = .intDontNotifySelf
2390:        chkSendReceived.Checked = .intClickSendReceived
2400:        chkForwardEmailToTechniciansOnNewTicket.Checked = .intForwardEmailToTechniciansOnNewTicket
2410:        chkTakeCallerInfoFromReplyTo.Checked = .intTakeCallerInfoFromReplyTo
2420:        chkGlobalSettingProcessedMailitem.Checked = .intUseGlobalSettingForProcessedEmailWorkflow
2430:        chkDisableNotificationToCallerIfNoTechnicianAssigned.Checked = .intDisableNotificationToCallerIfNoTechnicianAssigned

2440:        Select Case .intRespondDateLapseCheck
            ' Mode 0 means checking on the lapse itself, so the custom hours combo is disabled.
            ' Mode 1 enables it to choose how many hours before the lapse to warn. Any other
            ' stored value leaves both options unchecked and the combo's Enabled state as
            ' designed. The hours 1 to 48 are added after this Select Case in either mode. The
            ' stored hour count is then written to Text, so a value such as 12 appears as typed
            ' text even where it is not one of the items.
            Case 0
2460:                optRespondDateLapsedCurrent.Checked = True
2470:                cboRespondDateHours.Enabled = False
2480:            Case 1
2490:                optRespondDateLapsedCustomHours.Checked = True
2500:                cboRespondDateHours.Enabled = True
2510:        End Select
2520:        For iCount As Integer = 1 To 48
2530:            cboRespondDateHours.Items.Add(iCount)
2540:        Next
2550:        cboRespondDateHours.Text = .intRespondDateCustomHours

        ' processed email checking workflow set?
2560:        If chkGlobalSettingProcessedMailitem.Checked Then
2570:            If .intMoveProcessedEmailsTo = 0 Then optMoveMailsToNone.Checked = True _
                Else If .intMoveProcessedEmailsTo = 1 Then optMoveMailsToSubfolder.Checked = True Else optMoveMailsToThisFolder.Checked = True
2590:            txtOwnFolder.Text = .strMoveProcessedEmailsToFolder
2600:            txtOwnFolder.Tag = .strMoveProcessedEmailsToFolderStoreID
2610:            cmdBrowse.Tag = .strMoveProcessedEmailsToFolderEntryID
2630:        Else
2640:            panelProcessedEmailsWorkflow.Enabled = False
2650:        End If
'#Hide
2660:        Select Case .intDueDateLapseCheck
            ' This mirrors the respond date block for the due date lapse check. Mode 0 checks "on
            ' lapse" and disables cboDueDateHours, mode 1 checks the custom hours option and
            ' enables it, and other values check neither option. The 1 to 48 hour list and the
            ' stored custom hours are applied afterwards whatever the mode.
            ' optDueDateLapsedCustomHours_CheckedChanged is called again later with Nothing
            ' arguments, after this block has set the option.
            Case 0
2680:                optDueDateLapsedCurrent.Checked = True
2690:                cboDueDateHours.Enabled = False
2700:            Case 1
2710:                optDueDateLapsedCustomHours.Checked = True
2720:                cboDueDateHours.Enabled = True
2730:        End Select
2740:        For iCount As Integer = 1 To 48
2750:            cboDueDateHours.Items.Add(iCount)
2760:        Next
2770:        cboDueDateHours.Text = .intDueDateCustomHours
'#EndTabNO

'#TabST
2780:        txtTakeRateAsCustom.Text = .strTakeRateAsCustom
2790:        txtRateFixed.Text = .strFixedRate
2800:        txtRateFixed.Enabled = False
2810:        txtTakeRateAsCustom.Enabled = False
'#TabDV

2820:        Select Case .intRateToTakeInStatistics
            ' Picks which rate statistics use: 0 is the technician's rate, 1 the problem's rate, 2
            ' a fixed rate and 3 the ticket's rate. Both rate text boxes were disabled just above,
            ' so only the chosen mode turns one back on. Here case 2 is the only one that enables
            ' txtRateFixed. A stored value outside 0 to 3 leaves no option checked and both text
            ' boxes disabled.
            Case 0 : optRateTechnician.Checked = True
2840:            Case 1 : optRateProblem.Checked = True
2850:            Case 2 : optRateFixed.Checked = True : txtRateFixed.Enabled = True
2860:            Case 3 : optRateTicket.Checked = True
2870:        End Select
2880:        Select Case .intTakeRateAs
            ' Sets the period the rate applies to: 0 is per hour, 1 is per 24-hour day and 2 is a
            ' custom number of hours. Only case 2 enables txtTakeRateAsCustom, which already holds
            ' the stored custom value from above. Any other number leaves the group unselected and
            ' the text box disabled.
            Case 0 : optTakeRateAsHour.Checked = True
2900:            Case 1 : optTakeRateAsDay.Checked = True
2910:            Case 2 : optTakeRateAsCustom.Checked = True : txtTakeRateAsCustom.Enabled = True
2920:        End Select

2930:        Select Case .intTakeTimeSpentAs
            ' Sets the unit for time spent: 0 is minutes, 1 is hours and 2 is days. Unlike the two
            ' rate groups above, no companion control is enabled here. A stored value outside 0 to
            ' 2 leaves all three options unchecked.
            Case 0 : optTimeSpentMinutes.Checked = True
2950:            Case 1 : optTimeSpentHours.Checked = True
2960:            Case 2 : optTimeSpentDays.Checked = True
2970:        End Select

'#EndTabDV
'#ENDTABGE
2980:        subAddToComboOrList(cboStatusResolvedTicket, mVariables.objTeamSettings.dicProblemStatuses.dicList, True)
2990:        subAddToComboOrList(cboStatusReopenedTicket, mVariables.objTeamSettings.dicProblemStatuses.dicList, True)
3000:        subAddToComboOrList(cboStatusRejectedTicket, mVariables.objTeamSettings.dicProblemStatuses.dicList, True)
3010:        subAddToComboOrList(cboStatusReplyReceived, mVariables.objTeamSettings.dicProblemStatuses.dicList, True)
3020:        subAddToComboOrList(cboStatusReplySent, mVariables.objTeamSettings.dicProblemStatuses.dicList, True)
3030:        On Error Resume Next
3040:        cboStatusResolvedTicket.Text = .strStatusForResolvedTicket
3050:        cboStatusReopenedTicket.Text = .strStatusForReopenedTicket
3060:        cboStatusRejectedTicket.Text = .strStatusForRejectedTicket
3070:        cboStatusReplyReceived.Text = .strStatusOfTicketOnReplyReceived
3080:        cboStatusReplySent.Text = .strStatusOfTicketOnReplySent
3090:        Err.Clear()

        '#ENDPR

'#TabDV
3100:        Select Case .intCallerContactDataFrom
'#Hide
'ec
            Case CallerContact.AssistantTelephoneNumber : rbAssistantTelephoneNumber.Checked = True
'#Hide
3120:            Case CallerContact.Business2TelephoneNumber : rbBusiness2TelephoneNumber.Checked = True
3130:            Case CallerContact.BusinessFaxNumber : rbBusinessFaxNumber.Checked = True
3140:            Case CallerContact.BusinessTelephoneNumber : rbBusinessTelephoneNumber.Checked = True
3150:            Case CallerContact.CarTelephoneNumber : rbCarTelephoneNumber.Checked = True
3160:            Case CallerContact.CompanyMainTelephoneNumber : rbCompanyMainTelephoneNumber.Checked = True
3170:            Case CallerContact.Home2TelephoneNumber : rbHome2TelephoneNumber.Checked = True
3180:            Case CallerContact.HomeFaxNumber : rbHomeFaxNumber.Checked = True
3190:            Case CallerContact.HomeTelephoneNumber : rbHomeTelephoneNumber.Checked = True
3200:            Case CallerContact.OtherTelephoneNumber : rbOtherTelephoneNumber.Checked = True
3210:            Case CallerContact.PagerNumber : rbPagerNumber.Checked = True
3220:            Case CallerContact.PrimaryTelephoneNumber : rbPrimaryTelephoneNumber.Checked = True
3230:            Case CallerContact.RadioTelephoneNumber : rbRadioTelephoneNumber.Checked = True
3240:            Case CallerContact.TTYTDDTelephoneNumber : rbTTYTDDTelephoneNumber.Checked = True
3250:        End Select
        '#EndTabDV
3260:    End With
        '#EndShow

        '#Hide

3270:    chkNotifyCallerNewTicket_CheckedChanged(Nothing, Nothing)
3280:    chkNotifyUsersOnNewTicket_CheckedChanged(Nothing, Nothing)
3290:    chkNotifyStakeHoldersOnRespondDateLapse_CheckedChanged(Nothing, Nothing)
3300:    chkNotifyStakeHoldersOnTicketCompletion_CheckedChanged(Nothing, Nothing)
3310:    chkAddDueDateAppointmentToTechMailbox_CheckedChanged(Nothing, Nothing)
3320:    chkMaintainDueDateSchedulesInSharePointCalendar_CheckedChanged(Nothing, Nothing)
3330:    chkEnableCallersSharePointContactList_CheckedChanged(Nothing, Nothing)
3340:    chkNotifyManagersOnDueDateLapsed_CheckedChanged(Nothing, Nothing)
3350:    optDueDateLapsedCustomHours_CheckedChanged(Nothing, Nothing)
3360:    chkUploadAttachments_Action()
        '#EndHide

3370:    txtLogoURL.Text = mVariables.objTeamSettings.FormLogoPath
3380:    If txtLogoURL.Text <> "" Then
3390:        picAMT.ImageLocation = txtLogoURL.Text
3400:    End If
'ENDTEXT
'#EndLoadGeneral

3410:    Exit Sub
' The error handler is reached from any failure raised before On Error Resume Next takes effect.
' It passes the Err object, the number of the last numbered line executed, and the routine label
' to the shared handler. The procedure then ends without resuming. Controls set before the failure
' keep their loaded values, while the rest keep their designer defaults or whatever they already
' held.
L4:
3420:    subGlobalErrorHandler(Err, Erl, "Settings.GetSettings", "")
    End Sub

End Class
