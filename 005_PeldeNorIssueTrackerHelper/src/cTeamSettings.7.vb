' Copies the team's general settings out of the objGeneralSettings store into this class's own
' fields, so the rest of cTeamSettings works with plain typed fields instead of querying the store
' each time. Each value is fetched with GetValue, given a key that in almost every case is spelled
' like the field it fills and a VariantType that sets the type GetValue returns. A few values are
' derived rather than copied: the business-day bounds, the send/receive flag mirrored into
' mOutlookCode, and the license XML, which is decrypted and falls back to subMarkItem(False) when
' empty. A runtime error stops the reads and is passed to subGlobalErrorHandler together with the
' number of the last labeled line reached.
Option Explicit On

Imports Microsoft.VisualBasic

Imports PeldeNor.IssueTrackerHelper.mLibrary
Imports FarPoint.Win
Imports System.Web.UI
Imports System
Imports System.Web
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Security.Cryptography
Imports Microsoft.SharePoint.Client

Partial Public Class cTeamSettings

    ''' <summary>
    ''' objGeneralSettings must be set before this runs, because every read goes through it; if it
    ''' is Nothing, the first GetValue raises and control jumps to ErrHandler with no field
    ''' assigned. The reads run strictly in order, so a failure part way keeps the fields already
    ''' read and leaves every later field, the license XML included, as it was before the call.
    ''' intBusinessDayStart and intBusinessDayEnd are the stored service days plus one, so stored
    ''' values 0 and 4 become 1 and 5. The service-hour keys are read twice, once as strings and
    ''' once converted to Date.
    ''' </summary>
    Private Sub ReadAllGeneralSettingsFromDictionary()


10:     On Error GoTo ErrHandler
20:     With objGeneralSettings

30:         intRetainAttachmentsInSharePoint = .GetValue("intRetainAttachmentsInSharePoint", VariantType.Integer)
40:         intRemoveAttachmentsFromOutlook = .GetValue("intRemoveAttachmentsFromOutlook", VariantType.Integer)
50:         intUploadOutlookItemAsMSG = .GetValue("intUploadOutlookItemAsMSG", VariantType.Integer)
60:         intRetainImagesInSharePoint = .GetValue("intRetainImagesInSharePoint", VariantType.Integer)

70:         intProblemDropDownAutoUpdateChoiceFields = .GetValue("intProblemDropDownAutoUpdateChoiceFields", VariantType.Integer)
80:         intCustomDropDownAutoUpdateChoiceFields = .GetValue("intCustomDropDownAutoUpdateChoiceFields", VariantType.Integer)
90:         intUpgradedToVersion6 = .GetValue("intUpgradedToVersion6", VariantType.Integer)
100:        intUpgradeChoice = .GetValue("intUpgradeChoice", VariantType.Integer)
110:        strUpgradeFoderPath = .GetValue("strUpgradeFoderPath", VariantType.String)
120:        intUpgradeDisplayMessage = .GetValue("intUpgradeDisplayMessage", VariantType.Integer)

130:        intAutoAssignTechsCompany = .GetValue("intAutoAssignTechsCompany", VariantType.Integer)
140:        intAutoAssignTechsProblem = .GetValue("intAutoAssignTechsProblem", VariantType.Integer)
150:        intAllowRejectWorkflow = .GetValue("intAllowRejectWorkflow", VariantType.Integer)
160:        intAllowUntag = .GetValue("intAllowUntag", VariantType.Integer)
170:        intDisableComment = .GetValue("intDisableComment", VariantType.Integer)
180:        intDisableSLA = .GetValue("intDisableSLA", VariantType.Integer)
190:        intDisableDueDate = .GetValue("intDisableDueDate", VariantType.Integer)
200:        intDisableResponseDate = .GetValue("intDisableResponseDate", VariantType.Integer)
210:        intDisableCaller = .GetValue("intDisableCaller", VariantType.Integer)
220:        intDisableTechnicians = .GetValue("intDisableTechnicians", VariantType.Integer)
230:        intDisableCategory = .GetValue("intDisableCategory", VariantType.Integer)
240:        intDisableType = .GetValue("intDisableType", VariantType.Integer)
250:        intDisableDelete = .GetValue("intDisableDelete", VariantType.Integer)
260:        intDisableRate = .GetValue("intDisableRate", VariantType.Integer)
270:        intDisableCustomFields = .GetValue("intDisableCustomFields", VariantType.Integer)
280:        intDisableAssociatedUsers = .GetValue("intDisableAssociatedUsers", VariantType.Integer)

290:        intAssumeCCRecipientsAsAssociatedUsers = .GetValue("intAssumeCCRecipientsAsAssociatedUsers", VariantType.Integer)
300:        intNotifyCallerAlertsToAssociatedUsers = .GetValue("intNotifyCallerAlertsToAssociatedUsers", VariantType.Integer)
310:        intNotifyTechnicianAlertsToAssociatedUsers = .GetValue("intNotifyTechnicianAlertsToAssociatedUsers", VariantType.Integer)

320:        intAllowPreFillOnTicketFromMail = .GetValue("intAllowPreFillOnTicketFromMail", VariantType.Integer)

330:        intAllowOwnProblemCategoryTypeValue = .GetValue("intAllowOwnProblemCategoryTypeValue", VariantType.Integer)
340:        intAllowOwnProblemStatusValue = .GetValue("intAllowOwnProblemStatusValue", VariantType.Integer)

350:        intSharePointDataTypeForTechnician = .GetValue("intSharePointDataTypeForTechnician", VariantType.Integer)
360:        intSharePointDataTypeForCaller = .GetValue("intSharePointDataTypeForCaller", VariantType.Integer)
            ' This read has no numeric label, so if GetValue fails here, Erl() returns the label
            ' of the last numbered line executed, the intSharePointDataTypeForCaller read, and the
            ' handler reports that place instead. The same holds for the six unlabeled
            ' thread-colour reads below, which report under the strThreadColorReplySend read. Any
            ' read added without a label inherits the label of the numbered line before it in the
            ' same way.
            intOpenTicketInMode = .GetValue("intOpenTicketInMode", VariantType.Integer)

370:        strThreadColorOriginalMessage = .GetValue("strThreadColorOriginalMessage", VariantType.String)
380:        strThreadColorReplySend = .GetValue("strThreadColorReplySend", VariantType.String)
            ' The thread colours are kept as the raw strings stored under each key; nothing in
            ' this method parses, validates or defaults them, so whatever GetValue returns is what
            ' later code receives.
            strThreadColorReplyReceived = .GetValue("strThreadColorReplyReceived", VariantType.String)
            strThreadColorAutoMessage = .GetValue("strThreadColorAutoMessage", VariantType.String)
            strThreadColorCommentAdded = .GetValue("strThreadColorCommentAdded", VariantType.String)
            strThreadColorResolved = .GetValue("strThreadColorResolved", VariantType.String)
            strThreadColorReopened = .GetValue("strThreadColorReopened", VariantType.String)
            ' After this last colour the labeled reads resume with the alert-prompt flags, so an
            ' error from that point on is again reported under the label of the line that failed.
            strThreadColorRejected = .GetValue("strThreadColorRejected", VariantType.String)

390:        intPromptToCustomizeAlertOnTicketClosure = .GetValue("intPromptToCustomizeAlertOnTicketClosure", VariantType.Integer)
400:        intPromptToCustomizeAlertOnTicketRejection = .GetValue("intPromptToCustomizeAlertOnTicketRejection", VariantType.Integer)


410:        intAllowHelpdeskActionOnMultipleTickets = .GetValue("intAllowHelpdeskActionOnMultipleTickets", VariantType.Integer)
420:        intMultipleTicketsPreFillingCount = .GetValue("intMultipleTicketsPreFillingCount", VariantType.Integer)

430:        intProcessFromCompaniesListOnly = .GetValue("intProcessFromCompaniesListOnly", VariantType.Integer)
440:        intEmbedSharePointURLToOutlook = .GetValue("intEmbedSharePointURLToOutlook", VariantType.Integer)
450:        intAutoReopenTicket = .GetValue("intAutoReopenTicket", VariantType.Integer)
460:        intRemoveTickerURLFromOutgoingMail = .GetValue("intRemoveTickerURLFromOutgoingMail", VariantType.Integer)
470:        intAddTechnicianFieldToOutlookView = .GetValue("intAddTechnicianFieldToOutlookView", VariantType.Integer)

480:        intAccountOutgoingMails = .GetValue("intAccountOutgoingMails", VariantType.Integer)
490:        strCommonAccount = .GetValue("strCommonAccount", VariantType.String)

500:        strStatusForResolvedTicket = .GetValue("strStatusForResolvedTicket", VariantType.String)
510:        strStatusForReopenedTicket = .GetValue("strStatusForReopenedTicket", VariantType.String)
520:        strStatusForRejectedTicket = .GetValue("strStatusForRejectedTicket", VariantType.String)
530:        strStatusOfTicketOnReplyReceived = .GetValue("strStatusOfTicketOnReplyReceived", VariantType.String)
540:        strStatusOfTicketOnReplySent = .GetValue("strStatusOfTicketOnReplySent", VariantType.String)
            ' These five status names are stored as strings exactly as GetValue returns them, with
            ' no default applied here. Because they carry no labels, an error in any of them is
            ' reported under the label of the strStatusOfTicketOnReplySent read just above.
            strStatusForNewCase = .GetValue("strStatusForNewCase", VariantType.String)
            strStatusForNewlyAssignedCase = .GetValue("strStatusForNewlyAssignedCase", VariantType.String)
            strStatusOfTicketOnResponseTimeLapse = .GetValue("strStatusOfTicketOnResponseTimeLapse", VariantType.String)
            strStatusOfTicketOnDueTimeLapse = .GetValue("strStatusOfTicketOnDueTimeLapse", VariantType.String)
            ' The next labeled read, intAddDueDateAppointmentToTechMailbox, is where Erl() starts
            ' reporting an exact label again.
            strStatusOfTicketOnSLABreach = .GetValue("strStatusOfTicketOnSLABreach", VariantType.String)


550:        intAddDueDateAppointmentToTechMailbox = .GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer)
560:        intHMTLBodyOptional = .GetValue("intHMTLBodyOptional", VariantType.Integer)

570:        intTechnicianCalendarDueDateEntryMode = .GetValue("intTechnicianCalendarDueDateEntryMode", VariantType.Integer)
580:        intMaintainDueDateSchedulesInSharePointCalendar = .GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer)
590:        DueDateSharePointCalendarListSiteURL = .GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
600:        DueDateSharePointCalendarListName = .GetValue("DueDateSharePointCalendarListName", VariantType.String)
610:        DueDateSharePointCalendarListGUID = .GetValue("DueDateSharePointCalendarListGUID", VariantType.String)
620:        intSharePointCalendarDueDateEntryMode = .GetValue("intSharePointCalendarDueDateEntryMode", VariantType.Integer)

630:        intAutoSaveCallersInSharePointContactsList = .GetValue("intAutoSaveCallersInSharePointContactsList", VariantType.Integer)
640:        intEnableSharePointContactsList = .GetValue("intEnableSharePointContactsList", VariantType.Integer)
650:        SharePointContactsListSiteURL = .GetValue("SharePointContactsListSiteURL", VariantType.String)
660:        SharePointContactsListName = .GetValue("SharePointContactsListName", VariantType.String)
670:        SharePoinContactsListGUID = .GetValue("SharePoinContactsListGUID", VariantType.String)

680:        intNotifyCallerWhenTicketIsResolved = .GetValue("intNotifyCallerWhenTicketIsResolved", VariantType.Integer)
690:        intNotifyCallerWhenTicketIsRejected = .GetValue("intNotifyCallerWhenTicketIsRejected", VariantType.Integer)
700:        intNotifyCallerNewTicket = .GetValue("intNotifyCallerNewTicket", VariantType.Integer)
710:        intNotifyTechnicianOnTicketDueDateLapsed = .GetValue("intNotifyTechnicianOnTicketDueDateLapsed", VariantType.Integer)
720:        intNotifyTechnicianReplyReceived = .GetValue("intNotifyTechnicianReplyReceived", VariantType.Integer)
730:        intNotifyTechnicianWhenAssigned = .GetValue("intNotifyTechnicianWhenAssigned", VariantType.Integer)
740:        intNotifyTechnicianOnTicketReopening = .GetValue("intNotifyTechnicianOnTicketReopening", VariantType.Integer)
750:        intNotifyTechniciansOnNewKB = .GetValue("intNotifyTechniciansOnNewKB", VariantType.Integer)
760:        intNotifyTechniciansOnRespondDateLapsed = .GetValue("intNotifyTechniciansOnRespondDateLapsed", VariantType.Integer)
770:        intNotifySupervisorsOnTicketRejection = .GetValue("intNotifySupervisorsOnTicketRejection", VariantType.Integer)
780:        intNotifySupervisorsOnAssignment = .GetValue("intNotifySupervisorsOnAssignment", VariantType.Integer)
790:        intNotifySupervisorsOnTicketReopening = .GetValue("intNotifySupervisorsOnTicketReopening", VariantType.Integer)
800:        intNotifySupervisorsOnReplyReceivedFromCaller = .GetValue("intNotifySupervisorsOnReplyReceivedFromCaller", VariantType.Integer)
810:        intNotifySupervisorsOnSLABreachDueDate = .GetValue("intNotifySupervisorsOnSLABreachDueDate", VariantType.Integer)
820:        intNotifySupervisorsOnSLABreachRespondDate = .GetValue("intNotifySupervisorsOnSLABreachRespondDate", VariantType.Integer)
830:        intNotifySupervisorsOnTicketCompletion = .GetValue("intNotifySupervisorsOnTicketCompletion", VariantType.Integer)
840:        intNotifyStakeHoldersOnNewTicket = .GetValue("intNotifyStakeHoldersOnNewTicket", VariantType.Integer)
850:        strNotifyStakeHoldersOnNewTicket = .GetValue("strNotifyStakeHoldersOnNewTicket", VariantType.String)
860:        intNotifyStakeHoldersOnDueDateLapsed = .GetValue("intNotifyStakeHoldersOnDueDateLapsed", VariantType.Integer)
870:        strNotifyStakeHoldersOnDueDateLapsed = .GetValue("strNotifyStakeHoldersOnDueDateLapsed", VariantType.String)
880:        intNotifyStakeHoldersOnRespondDateLapse = .GetValue("intNotifyStakeHoldersOnRespondDateLapse", VariantType.Integer)
890:        strNotifyStakeHoldersOnRespondDateLapse = .GetValue("strNotifyStakeHoldersOnRespondDateLapse", VariantType.String)
900:        intNotifyStakeHoldersOnTicketCompletion = .GetValue("intNotifyStakeHoldersOnTicketCompletion", VariantType.Integer)
910:        strNotifyStakeHoldersOnTicketCompletion = .GetValue("strNotifyStakeHoldersOnTicketCompletion", VariantType.String)

920:        intCallerContactDataFrom = .GetValue("intCallerContactDataFrom", VariantType.Integer)

930:        intDisableNotificationToCallerIfNoTechnicianAssigned = .GetValue("intDisableNotificationToCallerIfNoTechnicianAssigned", VariantType.Integer)

940:        intRespondDateLapseCheck = .GetValue("intRespondDateLapseCheck", VariantType.Integer)
950:        intRespondDateCustomHours = .GetValue("intRespondDateCustomHours", VariantType.Integer)

960:        intTakeCallerInfoFromReplyTo = .GetValue("intTakeCallerInfoFromReplyTo", VariantType.Integer)

970:        intUseGlobalSettingForProcessedEmailWorkflow = .GetValue("intUseGlobalSettingForProcessedEmailWorkflow", VariantType.Integer)
980:        intMoveProcessedEmailsTo = .GetValue("intMoveProcessedEmailsTo", VariantType.Integer)
990:        strMoveProcessedEmailsToFolder = .GetValue("strMoveProcessedEmailsToFolder", VariantType.String)
1000:       strMoveProcessedEmailsToFolderEntryID = .GetValue("strMoveProcessedEmailsToFolderEntryID", VariantType.String)
1010:       strMoveProcessedEmailsToFolderStoreID = .GetValue("strMoveProcessedEmailsToFolderStoreID", VariantType.String)

1020:       intClickSendReceived = .GetValue("intClickSendReceived", VariantType.Integer)
1030:       mOutlookCode.intHackSendReceivedButton = intClickSendReceived

1040:       intForwardEmailToTechniciansOnNewTicket = .GetValue("intForwardEmailToTechniciansOnNewTicket", VariantType.Integer)
1050:       intDontNotifySelf = .GetValue("intDontNotifySelf", VariantType.Integer)

1060:       intDueDateLapseCheck = .GetValue("intDueDateLapseCheck", VariantType.Integer)
1070:       intDueDateCustomHours = .GetValue("intDueDateCustomHours", VariantType.Integer)
1080:       intRateToTakeInStatistics = .GetValue("intRateToTakeInStatistics", VariantType.Integer)
1090:       strFixedRate = .GetValue("strFixedRate", VariantType.String)
1100:       intTakeRateAs = .GetValue("intTakeRateAs", VariantType.Integer)
1110:       strTakeRateAsCustom = .GetValue("strTakeRateAsCustom", VariantType.String)
1120:       intTakeTimeSpentAs = .GetValue("intTakeTimeSpentAs", VariantType.Integer)

1130:       FormLogoPath = .GetValue("FormLogoPath", VariantType.String)

1140:       intCallerContactDataFrom = .GetValue("intCallerContactDataFrom", VariantType.Integer)

1150:       intDayServiceStart = .GetValue("intDayServiceStart", VariantType.Integer)
1160:       intDayServiceEnd = .GetValue("intDayServiceEnd", VariantType.Integer)
1170:       intBusinessDayStart = intDayServiceStart + 1
1180:       intBusinessDayEnd = intDayServiceEnd + 1

1190:       intServiceHoursEnabled = .GetValue("intServiceHoursEnabled", VariantType.Integer)
1200:       strServiceHourStart = .GetValue("strServiceHourStart", VariantType.String)
1210:       strServiceHourEnd = .GetValue("strServiceHourEnd", VariantType.String)
1220:       dteServiceHourStart = .GetValue("strServiceHourStart", VariantType.Date)
1230:       dteServiceHourEnd = .GetValue("strServiceHourEnd", VariantType.Date)

1240:       intSupervisorsOptionToUse = .GetValue("intSupervisorsOptionToUse", VariantType.Integer)
1250:       strSLASupervisors = .GetValue("strSLASupervisors", VariantType.String)

1260:   End With

1270:   strLicenseXML = mEncrypt.fncDecrypt(objGeneralSettings.GetValue("titLinfo", VariantType.String))

1280:   If strLicenseXML = "" Then
1290:       strLicenseXML = subMarkItem(False)
1300:   End If

1310:   Exit Sub
' Control reaches this label only through On Error GoTo, because the Exit Sub just above ends the
' normal path before it. The handler call receives the Err object, the label from Erl() and a
' fixed location name, and no Resume follows, so once the call returns the method ends. Every
' setting after the failing read keeps its earlier value, and if the failure came before the
' license step, neither the decryption nor the subMarkItem(False) fallback runs.
ErrHandler:
1320:   subGlobalErrorHandler(Err, Erl(), "Global.ReadAllGeneralSettingsFromDictionary", "")

    End Sub


End Class
