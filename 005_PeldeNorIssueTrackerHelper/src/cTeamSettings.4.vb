' Loads the team's settings from the local registry cache into the fields of cTeamSettings, with a
' fallback default for every key. Plain values are read directly; numeric ones are converted with
' CInt or fncNZ. Serialized values are handed to the FromString method of their collection object.
' In add-in mode, an empty email-tracking path is filled from Outlook's default Inbox or Sent
' Items folder. Reply templates are seeded with defaults and written back when none are stored,
' and ReadTemplatesFromReg runs last. An error under the GoTo mode stops the load and is reported
' through subGlobalErrorHandler.
Imports System.Windows.Forms
Imports Microsoft.SharePoint.Client
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web.Script.Serialization
Imports System.Xml.Serialization
Imports SPO = Microsoft.SharePoint.Client
Imports System.Web.UI
Imports System.Security.Permissions

Partial Public Class cTeamSettings

#Region "Function to read cTeamSettings from local cache"
    ''' <summary>
    ''' Most lines run under On Error GoTo L0, so a CInt on a non-numeric stored value stops the
    ''' read, and every later field keeps its previous value. Two stretches switch to Resume Next
    ''' instead. The first is the Outlook folder lookup: once it starts, Resume Next stays active
    ''' until line label 340, which covers the Sent Items read as well. The second is the
    ''' auto-assign pair at labels 580 to 610. blnSettingListConnected is True only when
    ''' SharePointSettingsSiteURL is non-empty. The business-day bounds are the service days plus
    ''' one, so the defaults 1 and 6 give 2 and 7.
    ''' </summary>
    Public Sub ReadSettingsFromLocalCache()
10:     On Error GoTo L0

20:     Dim strSharePointurl As String = ""

        'For Dropdown field options auto update
30:     intProblemDropDownAutoUpdateChoiceFields = ReadSettingFromRegistry("", "intProblemDropDownAutoUpdateChoiceFields", "0")
40:     intCustomDropDownAutoUpdateChoiceFields = ReadSettingFromRegistry("", "intCustomDropDownAutoUpdateChoiceFields", "0")

        '===================================================================================
        'Check for registry entry to fetch the additional mail ticket settings
50:     objConfiguredListsMail = New cConfiguredLists
60:     Dim strConfiguredListsMail As String = ReadSettingFromRegistry("", "ConfiguredListsMail", "")
70:     Call objConfiguredListsMail.FromString(strConfiguredListsMail)

        'v4.9.1
80:     EmailTrackingInboxes = Trim(ReadSettingFromRegistry("", "EmailTrackingInboxes", ""))
90:     If blnAddinMode = True Then
            '///////////////////////////////////////////////
            'change on 2016-01-02
            'handle for no email track value
100:        If EmailTrackingInboxes = "" Then
110:            On Error Resume Next
120:            Dim objFolder As Object = Nothing

130:            objFolder = GetDefaultFolderOOM(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
140:            If (Not objFolder Is Nothing) Then
150:                EmailTrackingInboxes = objFolder.FolderPath
160:            End If

170:            objFolder = Nothing
180:            Err.Clear()
190:        End If
            '///////////////////////////////////////////////
200:    End If

        'Get configured sent items folder for tracking replies to solution
210:    EmailTrackingSentItems = Trim(ReadSettingFromRegistry("", "EmailTrackingSentItems", ""))
220:    If blnAddinMode = True Then
            '///////////////////////////////////////////////
            'change on 2016-01-02
            'handle for no email track value
230:        If Trim(EmailTrackingSentItems) = "" Then
240:            On Error Resume Next
250:            Dim objFolder As Object = Nothing

260:            objFolder = GetDefaultFolderOOM(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail)
270:            If (Not objFolder Is Nothing) Then
280:                EmailTrackingSentItems = objFolder.FolderPath
290:            End If

300:            objFolder = Nothing
310:            Err.Clear()
320:        End If
            '///////////////////////////////////////////////
330:    End If
        'Ends here

340:    On Error GoTo L0
350:    TrackIncomingReplies = ReadSettingFromRegistry("", "TrackIncomingReplies", "1")
360:    TrackOutgoingReplies = ReadSettingFromRegistry("", "TrackOutgoingReplies", "1")

        'Upgrade Settings
        '---------------------------------------------------------------------------------------------
        'Find out if user's choice for upgrading is to "Do Not Upgrade close Issue Tracker" or not
370:    intUpgradeChoice = ReadSettingFromRegistry("", "intUpgradeChoice", "1")
380:    strUpgradeFoderPath = ReadSettingFromRegistry("", "strUpgradeFoderPath", "")
390:    intUpgradeDisplayMessage = ReadSettingFromRegistry("", "intUpgradeDisplayMessage", "0")
        '---------------------------------------------------------------------------------------------

        'Check if user wants to retain attachments in SharePoint
400:    intRetainAttachmentsInSharePoint = CInt(ReadSettingFromRegistry("", "intRetainAttachmentsInSharePoint", "1"))
        'Check if user wants attachments in Outlook items emails to be removed post uploading to SharePoint
410:    intRemoveAttachmentsFromOutlook = CInt(ReadSettingFromRegistry("", "intRemoveAttachmentsFromOutlook", "0"))
        'Check if user wants to upload outlook item as msg
420:    intUploadOutlookItemAsMSG = CInt(ReadSettingFromRegistry("", "intUploadOutlookItemAsMSG", "0"))
        'Check if user wants to retain images/inline attachments in SharePoint
430:    intRetainImagesInSharePoint = CInt(ReadSettingFromRegistry("", "intRetainImagesInSharePoint", "1"))
440:    intAllowUntag = CInt(ReadSettingFromRegistry("", "intAllowUntag", "-1")) 'By default allowing Untag
450:    intAllowRejectWorkflow = CInt(ReadSettingFromRegistry("", "intAllowRejectWorkflow", "0")) 'By default option to reject not allowed
460:    intDisableComment = CInt(ReadSettingFromRegistry("", "intDisableComment", "0"))
470:    intDisableSLA = CInt(ReadSettingFromRegistry("", "intDisableSLA", "0"))
480:    intDisableDueDate = CInt(ReadSettingFromRegistry("", "intDisableDueDate", "0"))
490:    intDisableResponseDate = CInt(ReadSettingFromRegistry("", "intDisableResponseDate", "0"))
500:    intDisableCaller = CInt(ReadSettingFromRegistry("", "intDisableCaller", "0"))
510:    intDisableTechnicians = CInt(ReadSettingFromRegistry("", "intDisableTechnicians", "0"))
520:    intDisableCategory = CInt(ReadSettingFromRegistry("", "intDisableCategory", "0"))
530:    intDisableType = CInt(ReadSettingFromRegistry("", "intDisableType", "0"))
540:    intDisableDelete = CInt(ReadSettingFromRegistry("", "intDisableDelete", "0"))
550:    intDisableRate = CInt(ReadSettingFromRegistry("", "intDisableRate", "0"))
560:    intDisableCustomFields = CInt(ReadSettingFromRegistry("", "intDisableCustomFields", "0"))
570:    intDisableAssociatedUsers = CInt(ReadSettingFromRegistry("", "intDisableAssociatedUsers", "0"))
580:    On Error Resume Next
590:    intAutoAssignTechsCompany = CInt(ReadSettingFromRegistry("", "intAutoAssignTechsCompany", "1"))
600:    intAutoAssignTechsProblem = CInt(ReadSettingFromRegistry("", "intAutoAssignTechsProblem", "1"))
610:    Err.Clear()
620:    On Error GoTo L0
630:    intAssumeCCRecipientsAsAssociatedUsers = CInt(ReadSettingFromRegistry("", "intAssumeCCRecipientsAsAssociatedUsers", "-1"))
640:    intNotifyCallerAlertsToAssociatedUsers = CInt(ReadSettingFromRegistry("", "intNotifyCallerAlertsToAssociatedUsers", "0"))
650:    intNotifyTechnicianAlertsToAssociatedUsers = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianAlertsToAssociatedUsers", "0"))
660:    intAllowPreFillOnTicketFromMail = CInt(ReadSettingFromRegistry("", "intAllowPreFillOnTicketFromMail", "-1")) 'By default allowing Prefil items open
670:    intAllowOwnProblemCategoryTypeValue = CInt(ReadSettingFromRegistry("", "intAllowOwnProblemCategoryTypeValue", "0"))
680:    intAllowOwnProblemStatusValue = CInt(ReadSettingFromRegistry("", "intAllowOwnProblemStatusValue", "0"))
690:    intSharePointDataTypeForTechnician = CInt(ReadSettingFromRegistry("", "intSharePointDataTypeForTechnician", "0"))
700:    intSharePointDataTypeForCaller = CInt(ReadSettingFromRegistry("", "intSharePointDataTypeForCaller", "0"))

        ' This statement carries no line label. Erl reports the most recent label reached, so a
        ' failed CInt here is reported to subGlobalErrorHandler as label 700. The read still jumps
        ' to L0 and skips all the settings that follow.
        intOpenTicketInMode = CInt(ReadSettingFromRegistry("", "intOpenTicketInMode", "0"))

710:    strThreadColorOriginalMessage = ReadSettingFromRegistry("", "strThreadColorOriginalMessage", "#FF7777")
720:    strThreadColorReplySend = ReadSettingFromRegistry("", "strThreadColorReplySend", "#96CCFE")
730:    strThreadColorReplyReceived = ReadSettingFromRegistry("", "strThreadColorReplyReceived", "#FFCEB7")
740:    strThreadColorAutoMessage = ReadSettingFromRegistry("", "strThreadColorAutoMessage", "#CEE7FF")
750:    strThreadColorCommentAdded = ReadSettingFromRegistry("", "strThreadColorCommentAdded", "#F2DFFF")
760:    strThreadColorResolved = ReadSettingFromRegistry("", "strThreadColorResolved", "#E8F5E7")
770:    strThreadColorReopened = ReadSettingFromRegistry("", "strThreadColorReopened", "#FF8000")
780:    strThreadColorRejected = ReadSettingFromRegistry("", "strThreadColorRejected", "#8080FF")

790:    intPromptToCustomizeAlertOnTicketClosure = CInt(ReadSettingFromRegistry("", "intPromptToCustomizeAlertOnTicketClosure", "0"))
800:    intPromptToCustomizeAlertOnTicketRejection = CInt(ReadSettingFromRegistry("", "intPromptToCustomizeAlertOnTicketRejection", "0"))
810:    intAllowHelpdeskActionOnMultipleTickets = CInt(ReadSettingFromRegistry("", "intAllowHelpdeskActionOnMultipleTickets", "0"))
820:    intMultipleTicketsPreFillingCount = CInt(ReadSettingFromRegistry("", "intMultipleTicketsPreFillingCount", "1"))
830:    intProcessFromCompaniesListOnly = CInt(ReadSettingFromRegistry("", "intProcessFromCompaniesListOnly", "0"))
840:    intEmbedSharePointURLToOutlook = CInt(ReadSettingFromRegistry("", "intEmbedSharePointURLToOutlook", "0"))
850:    intAutoReopenTicket = CInt(ReadSettingFromRegistry("", "intAutoReopenTicket", "1")) 'By default Auto re-open
860:    intRemoveTickerURLFromOutgoingMail = CInt(ReadSettingFromRegistry("", "intRemoveTickerURLFromOutgoingMail", "0")) 'by default set as show.
870:    intAddTechnicianFieldToOutlookView = CInt(ReadSettingFromRegistry("", "intAddTechnicianFieldToOutlookView", "0"))

880:    intAccountOutgoingMails = CInt(ReadSettingFromRegistry("", "intAccountOutgoingMails", "0"))
890:    strCommonAccount = ReadSettingFromRegistry("", "strCommonAccount", "")

        'Check if user wants to add calendar item in Technician's mailbox
900:    intAddDueDateAppointmentToTechMailbox = CInt(ReadSettingFromRegistry("", "intAddDueDateAppointmentToTechMailbox", "0"))


910:    intHMTLBodyOptional = CInt(ReadSettingFromRegistry("", "intHMTLBodyOptional", "0"))

920:    intTechnicianCalendarDueDateEntryMode = CInt(ReadSettingFromRegistry("", "intTechnicianCalendarDueDateEntryMode", "0"))

930:    strStatusForResolvedTicket = ReadSettingFromRegistry("", "strStatusForResolvedTicket", "")
940:    strStatusForReopenedTicket = ReadSettingFromRegistry("", "strStatusForReopenedTicket", "")
950:    strStatusForRejectedTicket = ReadSettingFromRegistry("", "strStatusForRejectedTicket", "")
960:    strStatusOfTicketOnReplyReceived = ReadSettingFromRegistry("", "strStatusOfTicketOnReplyReceived", "")
970:    strStatusOfTicketOnReplySent = ReadSettingFromRegistry("", "strStatusOfTicketOnReplySent", "")
980:    strStatusForNewCase = ReadSettingFromRegistry("", "strStatusForNewCase", "")
990:    strStatusForNewlyAssignedCase = ReadSettingFromRegistry("", "strStatusForNewlyAssignedCase", "")
1000:   strStatusOfTicketOnResponseTimeLapse = ReadSettingFromRegistry("", "strStatusOfTicketOnResponseTimeLapse", "")
1010:   strStatusOfTicketOnDueTimeLapse = ReadSettingFromRegistry("", "strStatusOfTicketOnDueTimeLapse", "")
1020:   strStatusOfTicketOnSLABreach = ReadSettingFromRegistry("", "strStatusOfTicketOnSLABreach", "")

1030:   intSharePointCalendarDueDateEntryMode = CInt(ReadSettingFromRegistry("", "intSharePointCalendarDueDateEntryMode", "0"))


        'Check if user wants to maintain due date schedules in SharePoint Calendar List
1040:   intMaintainDueDateSchedulesInSharePointCalendar = CInt(ReadSettingFromRegistry("", "intMaintainDueDateSchedulesInSharePointCalendar", "0"))
1050:   DueDateSharePointCalendarListSiteURL = ReadSettingFromRegistry("", "DueDateSharePointCalendarListSiteURL", "")
1060:   DueDateSharePointCalendarListName = ReadSettingFromRegistry("", "DueDateSharePointCalendarListName", "")
1070:   DueDateSharePointCalendarListGUID = ReadSettingFromRegistry("", "DueDateSharePointCalendarListGUID", "")

        '=================================================================================================================================================================
        'HANDLE 2013 CONTACTS LIST MAINTENANCE =========================================================================================================================
        '=================================================================================================================================================================
        ' '---------------start here------------------------

1080:   intAutoSaveCallersInSharePointContactsList = CInt(ReadSettingFromRegistry("", "intAutoSaveCallersInSharePointContactsList", "1"))
1090:   intEnableSharePointContactsList = CInt(ReadSettingFromRegistry("", "intEnableSharePointContactsList", "0"))
1100:   SharePointContactsListSiteURL = ReadSettingFromRegistry("", "SharePointContactsListSiteURL", "")
1110:   SharePointContactsListName = ReadSettingFromRegistry("", "SharePointContactsListName", "")
1120:   SharePoinContactsListGUID = ReadSettingFromRegistry("", "SharePoinContactsListGUID", "")
        '-----------------------------------------------------
        'Customization on mail reply and Alerts
1130:   intNotifyCallerWhenTicketIsRejected = CInt(ReadSettingFromRegistry("", "intNotifyCallerWhenTicketIsRejected", "1"))
1140:   intNotifyCallerWhenTicketIsResolved = CInt(ReadSettingFromRegistry("", "intNotifyCallerWhenTicketIsResolved", "1"))
1150:   intNotifyCallerNewTicket = CInt(ReadSettingFromRegistry("", "intNotifyCallerNewTicket", "1"))
1160:   intNotifyTechnicianOnTicketReopening = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianOnTicketReopening", "1"))
1170:   intNotifyTechnicianReplyReceived = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianReplyReceived", "0"))
1180:   intNotifyTechnicianWhenAssigned = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianWhenAssigned", "1"))
1190:   intNotifyTechniciansOnNewKB = CInt(ReadSettingFromRegistry("", "intNotifyTechniciansOnNewKB", "0"))
1200:   intNotifyTechnicianOnTicketDueDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianOnTicketDueDateLapsed", "1"))
1210:   intNotifyTechniciansOnRespondDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyTechniciansOnRespondDateLapsed", "1"))
1220:   intNotifyStakeHoldersOnDueDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnDueDateLapsed", "0"))
1230:   strNotifyStakeHoldersOnDueDateLapsed = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnDueDateLapsed", "")
1240:   intNotifyStakeHoldersOnRespondDateLapse = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnRespondDateLapse", "0"))
1250:   strNotifyStakeHoldersOnRespondDateLapse = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnRespondDateLapse", "")
1260:   intNotifyStakeHoldersOnTicketCompletion = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnTicketCompletion", "0"))
1270:   strNotifyStakeHoldersOnTicketCompletion = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnTicketCompletion", "")
1280:   intNotifyStakeHoldersOnNewTicket = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnNewTicket", "0"))
1290:   strNotifyStakeHoldersOnNewTicket = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnNewTicket", "")
        '-------------------------------------------


1300:   intNotifySupervisorsOnTicketRejection = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketRejection", "0"))
1310:   intNotifySupervisorsOnAssignment = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnAssignment", "0"))
1320:   intNotifySupervisorsOnTicketReopening = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketReopening", "0"))
1330:   intNotifySupervisorsOnReplyReceivedFromCaller = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnReplyReceivedFromCaller", "0"))
1340:   intNotifySupervisorsOnSLABreachDueDate = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnSLABreachDueDate", "0"))
1350:   intNotifySupervisorsOnSLABreachRespondDate = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnSLABreachRespondDate", "0"))
1360:   intNotifySupervisorsOnTicketCompletion = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketCompletion", "0"))
1370:   intDontNotifySelf = CInt(ReadSettingFromRegistry("", "intDontNotifySelf", "1"))
1380:   intDueDateLapseCheck = CInt(ReadSettingFromRegistry("", "intDueDateLapseCheck", "1")) 'By default check for Due date lapse
1390:   intDueDateCustomHours = CInt(ReadSettingFromRegistry("", "intDueDateCustomHours", "24")) 'by default set as 24 hours
1400:   intTakeCallerInfoFromReplyTo = CInt(ReadSettingFromRegistry("", "intTakeCallerInfoFromReplyTo", "1")) 'By dfault set to take from reply to
1410:   intUseGlobalSettingForProcessedEmailWorkflow = CInt(ReadSettingFromRegistry("", "intUseGlobalSettingForProcessedEmailWorkflow", "0")) 'by default set as No.


1420:   intDisableNotificationToCallerIfNoTechnicianAssigned = CInt(ReadSettingFromRegistry("", "intDisableNotificationToCallerIfNoTechnicianAssigned", "0")) 'by default set as no.
        '------------------------------Respond Date Settings-------------------------------
1430:   intRespondDateLapseCheck = CInt(ReadSettingFromRegistry("", "intRespondDateLapseCheck", "1")) 'By default check for Respond Date lapse
1440:   intRespondDateCustomHours = CInt(ReadSettingFromRegistry("", "intRespondDateCustomHours", "4")) 'by default set as 4 hours
1450:   intClickSendReceived = CInt(ReadSettingFromRegistry("", "intClickSendReceived", "1")) 'By default click send received
1460:   intForwardEmailToTechniciansOnNewTicket = CInt(ReadSettingFromRegistry("", "intForwardEmailToTechniciansOnNewTicket", "1")) 'By default Forward Email to technicians
1470:   intCallerContactDataFrom = CInt(ReadSettingFromRegistry("", "intCallerContactDataFrom", "2")) 'By default don't check, since it's normal mail address stored.

1480:   intRateToTakeInStatistics = CInt(ReadSettingFromRegistry("", "intRateToTakeInStatistics", "0")) 'By default it is fixed rate
1490:   strFixedRate = ReadSettingFromRegistry("", "strFixedRate", "")
1500:   intTakeRateAs = CInt(ReadSettingFromRegistry("", "intTakeRateAs", "0"))
1510:   strTakeRateAsCustom = ReadSettingFromRegistry("", "strTakeRateAsCustom", "")
1520:   intTakeTimeSpentAs = CInt(ReadSettingFromRegistry("", "intTakeTimeSpentAs", "0"))
1530:   intContextMenuOnTop = CInt(ReadSettingFromRegistry("", "intContextMenuOnTop", "1"))

        '************************Publish Unprocessed items at startup ********************************
1540:   intPublishUnprocessedItemsAtStartup = CInt(ReadSettingFromRegistry("", "intPublishUnprocessedItemsAtStartup", "0"))
        '*******************************************************************************************
1550:   intShowDurationInReportIn = CInt(ReadSettingFromRegistry("", "intShowDurationInReportIn", "0"))

1560:   OpenPublishedItemInWebBrowser = CInt(ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0"))



        'Hides popup and progress bar
1570:   HideProgressBar = CInt(ReadSettingFromRegistry("", "intHideProgressBar", "0"))
1580:   HidePopupMessage = CInt(ReadSettingFromRegistry("", "intHidePopupMessage", "0"))
1590:   intMoveProcessedEmailsTo = CInt(ReadSettingFromRegistry("", "intMoveProcessedEmailsTo", "0"))

1600:   strMoveProcessedEmailsToFolder = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolder", "")
1610:   strMoveProcessedEmailsToFolderEntryID = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolderEntryID", "")
1620:   strMoveProcessedEmailsToFolderStoreID = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolderStoreID", "")

        '=================================================================================================================================================================
        'HANDLE BRAND NEW AUTO FILLING CONTENT AVAILABLE =========================================================================================================================
        '=================================================================================================================================================================
1630:   strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "")
1640:   strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "")
1650:   strDefaultSPList = ReadSettingFromRegistry("", "strDefaultSPList", "")
        '=================================================================================================================================================================

1660:   intAssignSelf = CInt(ReadSettingFromRegistry("", "intAssignSelf", "0"))

        ' Change for Reply Mode
        '=================================================================================================================================================================
1670:   intUseReplyTemplate = CInt(ReadSettingFromRegistry("", "intUseReplyTemplate", "-1"))
1680:   intEmbedTicketBodyInEmailReply = CInt(ReadSettingFromRegistry("", "intEmbedTicketBodyInEmailReply", "-1"))
1690:   intRetainImagesInEmailReply = CInt(ReadSettingFromRegistry("", "intRetainImagesInEmailReply", "-1"))  'By default retain all images in reply from Ticket
1700:   intRetainOtherAttachmentsInEmailReply = CInt(ReadSettingFromRegistry("", "intRetainOtherAttachmentsInEmailReply", "0"))
        '=================================================================================================================================================================

1710:   AppliedLanguage = ReadSettingFromRegistry("", "AppliedLanguage", "")

        ' Change for Due Date Schedule
        '=================================================================================================================================================================
1720:   intDueDateSchedule = CInt(ReadSettingFromRegistry("", "intDueDateSchedule", "0"))
1730:   strDueDateAheadDays = ReadSettingFromRegistry("", "strDueDateAheadDays", "1")
1740:   intRefreshDashboard = CInt(ReadSettingFromRegistry("", "intRefreshDashboard", "1"))
1750:   intRefreshDashboardTimeFormat = CInt(ReadSettingFromRegistry("", "intRefreshDashboardTimeFormat", "0"))
1760:   intRefreshDashboardDuration = CInt(ReadSettingFromRegistry("", "intRefreshDashboardDuration", "5"))
1770:   intResponseDateSchedule = CInt(ReadSettingFromRegistry("", "intResponseDateSchedule", "0"))
1780:   strResponseDateAheadDays = ReadSettingFromRegistry("", "strResponseDateAheadDays", "1")

1790:   FormLogoPath = ReadSettingFromRegistry("", "FormLogoPath", "")

1800:   KBListSiteURL = ReadSettingFromRegistry("", "KBListSiteURL", "")
1810:   KBListName = ReadSettingFromRegistry("", "KBListName", "")
1820:   KBListGUID = ReadSettingFromRegistry("", "KBListGUID", "")

1830:   Dim mStrSettingValue As String = ""

1840:   KBMapping = New cMappings

        '===================================================================================
        'Check for registry entry to fetch the additional KB Mapping
1850:   mStrSettingValue = ReadSettingFromRegistry("", "MappingKB", "")
1860:   If mStrSettingValue <> "" Then
1870:       Call KBMapping.FromString(mStrSettingValue)
1880:   End If
        '===================================================================================

1890:   SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")

1900:   If SharePointSettingsSiteURL = "" Then
            '-------------------------------------------------------
1910:       blnSettingListConnected = False
            '-------------------------------------------------------
1920:   Else
            '-------------------------------------------------------
1930:       blnSettingListConnected = True
            '-------------------------------------------------------
            'Sample Server Relative URL = /SITENAME/LISTNAME
            '-------------------------------------------------------
1940:   End If

1950:   ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "") 'Team can view all problems if this key is not setup.
1960:   ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
1970:   ProblemStatuses = ReadSettingFromRegistry("", "ProblemStatuses", "")
1980:   Technicians = ReadSettingFromRegistry("", "Technicians", "")
1990:   CustomFields = ReadSettingFromRegistry("", "CustomFields", "")

2000:   dicProblemCategories.FromString(ProblemCategories, False)
2010:   dicProblemTypes.FromString(ProblemTypes)
2020:   dicProblemStatuses.FromString(ProblemStatuses)
2030:   dicTechnicians.FromString(Technicians)
2040:   objCustomFields.FromString(CustomFields)
        'Initialise SLA setiings
2050:   SLAs.FromString(ReadSettingFromRegistry("", "SLAs", ""))
2060:   dicCompanies.FromString(ReadSettingFromRegistry("", "Companies", ""))

        'Load Custom Lists Configuration
2070:   objCustomLists = New cCustomLists
2080:   Dim strCustomLists As String = ReadSettingFromRegistry("", "CustomLists", "")
2090:   If strCustomLists <> "" Then
2100:       objCustomLists.FromString(strCustomLists)
2110:   End If


        '-------------------Change for upgrade---------------------------
2190:   LoadProblemTypeCollection()
        '---------------------------------------------------------------

        'Load Reply Templates configuration
        '====================================================================================================
2200:   strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
2210:   ReplyTemplates = New cReplyTemplates
2220:   If strReplyTemplates <> "" Then
2230:       ReplyTemplates.FromString(strReplyTemplates)
2240:       Call subLoadDefaultReplyTemplates(ReplyTemplates)
2250:   Else
            'load two basic reply templates that can be use on customizing replies
2260:       Call subLoadDefaultReplyTemplates(ReplyTemplates)

            'Save i to registry
2270:       Call WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues())
2280:       strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
2290:   End If
        '====================================================================================================

2300:   objMonitoredFolderSettingsList = New cMonitoredFolderDataList
2310:   Dim strMonitoredFolderSettingsList As String = ""
2320:   strMonitoredFolderSettingsList = ReadSettingFromRegistry("", "AutoEmailFolders", "")
2330:   objMonitoredFolderSettingsList.FromString(strMonitoredFolderSettingsList)

        '--------------------------------------------------------------
        ' Handle service flow start and end
        '--------------------------------------------------------------
2340:   intDayServiceStart = fncNZ(ReadSettingFromRegistry("", "intDayServiceStart", "1"), vbInteger)
2350:   intBusinessDayStart = intDayServiceStart + 1
        '--------------------------------------------------------------

2360:   intDayServiceEnd = fncNZ(ReadSettingFromRegistry("", "intDayServiceEnd", "6"), vbInteger)
2370:   intBusinessDayEnd = intDayServiceEnd + 1

        '--------------------------------------------------------------
        ' Handle Service Hours Time:
        '--------------------------------------------------------------
2380:   intServiceHoursEnabled = fncNZ(ReadSettingFromRegistry("", "intServiceHoursEnabled", "0"), vbInteger) 'By default it is disabled
2390:   strServiceHourStart = ReadSettingFromRegistry("", "strServiceHourStart", "")
2400:   strServiceHourEnd = ReadSettingFromRegistry("", "strServiceHourEnd", "")
2410:   dteServiceHourStart = fncNZ(strServiceHourStart, vbDate)
2420:   dteServiceHourEnd = fncNZ(strServiceHourEnd, vbDate)
        '--------------------------------------------------------------

        '--------------------------------------------------------------
        ' Adding Configuration for Supervisors ....
        '--------------------------------------------------------------
2430:   intSupervisorsOptionToUse = CInt(ReadSettingFromRegistry("", "intSupervisorsOptionToUse", "1"))
2440:   strSLASupervisors = ReadSettingFromRegistry("", "strSLASupervisors", "")

        'Adding for Reply Patterns
2450:   Call ReadTemplatesFromReg()

2460:   Exit Sub
' The Exit Sub just above keeps a successful run from falling into this handler. This point is
' reached only from statements running under On Error GoTo L0. Erl carries the line label of the
' failing read, and the method name lets subGlobalErrorHandler identify which load failed.
L0:
2470:   Call subGlobalErrorHandler(Err, Erl, "cTeamSettings.ReadSettingsFromLocalCache", "")
    End Sub

#End Region


End Class
