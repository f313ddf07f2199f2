' Keeps one team's ticket-handling settings and moves them between two stores: a registry cache
' used through ReadSettingFromRegistry and WriteSettingToRegistry, and one item of the
' TeamIssueTrackerSettings SharePoint list whose text fields strTPS0 to strTPS12 each hold one
' serialized block. ReadSettingsData parses that item into the collections, copies the name/value
' block in strTPS0 into the scalar fields, then builds the KB values and the category-to-types
' lookup. Saving runs the other way: a field write through SaveConfiguredList or
' SaveOtherSettingsToSharePointItem is followed by a full registry mirror. Other methods push
' choice values into the SharePoint field schemas of the configured lists and the KB list.
Imports PeldeNor.TeamIssueTrackerHelper.mCommonCodes
Imports Microsoft.SharePoint.Client
Imports Microsoft.VisualBasic
Imports PeldeNor.Core.CoreBaseApp
Imports PeldeNor.Core.SharePoint

''' <summary>
''' Integer switches follow the VB convention of 0 for off and nonzero for on;
''' InitializeSettingsListData uses -1 for on, and the If test in SaveTeamSettingsToRegistry accepts
''' any nonzero value. Field initializers are only first values: both load paths overwrite them,
''' either with stored values or with the fallback string passed to ReadSettingFromRegistry. The
''' registry key and the general-settings key for a field match the field name, so renaming a field
''' must leave those key strings alone or stored values stop loading.
''' </summary>
Public Class cTeamSettings

    ''' <summary>
    ''' ReadSettingsData checks this after loading: a value of 0 is set to -1 and everything is
    ''' written back once through SaveOtherSettingsToSharePointItem, so later loads skip that write.
    ''' </summary>
    Public intUpgradedToVersion6 As Integer = 0
    ''' <summary>
    ''' Starts at 0 here, but the registry read falls back to 1 and InitializeSettingsListData sets
    ''' -1.
    ''' </summary>
    Public intUpgradeChoice As Integer = 0
    ''' <summary>
    ''' The key string keeps the field's spelling in the registry and in the general settings block;
    ''' both sides must stay identical for the value to round-trip.
    ''' </summary>
    Public strUpgradeFoderPath As String
    ''' <summary>
    ''' Saved with the other upgrade fields to the registry and to the general settings block;
    ''' InitializeSettingsListData sets it to -1.
    ''' </summary>
    Public intUpgradeDisplayMessage As Integer = 0
    ''' <summary>
    ''' Initial 1 and registry fallback 1, while InitializeSettingsListData uses -1; all three are
    ''' nonzero.
    ''' </summary>
    Public intRetainAttachmentsInSharePoint As Integer = 1
    ''' <summary>
    ''' Off unless stored otherwise; both the registry fallback and the initializer are 0.
    ''' </summary>
    Public intRemoveAttachmentsFromOutlook As Integer = 0
    ''' <summary>
    ''' Off unless stored otherwise; saved under the same key in the registry and in the general
    ''' settings block.
    ''' </summary>
    Public intUploadOutlookItemAsMSG As Integer = 0
    ''' <summary>
    ''' Same pattern as intRetainAttachmentsInSharePoint: initializer 1, registry fallback 1, -1
    ''' after InitializeSettingsListData.
    ''' </summary>
    Public intRetainImagesInSharePoint As Integer = 1
    ''' <summary>
    ''' Starts at 1 here, yet the registry fallback and InitializeSettingsListData both give 0, so a
    ''' missing key or a fresh settings list leaves this off.
    ''' </summary>
    Public intAllowRejectWorkflow As Integer = 1
    ''' <summary>
    ''' A missing registry key yields -1, replacing the initial 1; both count as on.
    ''' </summary>
    Public intAllowUntag As Integer = 1
    ''' <summary>
    ''' Registry fallback and InitializeSettingsListData both use -1 instead of the initial 1.
    ''' </summary>
    Public intAllowPreFillOnTicketFromMail As Integer = 1
    ''' <summary>
    ''' Becomes the FillInChoice flag of both the problem category and the problem type choice
    ''' fields pushed by UpdateChoiceListsToSharePoint.
    ''' </summary>
    Public intAllowOwnProblemCategoryTypeValue As Int32 = 0
    ''' <summary>
    ''' Becomes the FillInChoice flag of the problem status choice field pushed by
    ''' UpdateChoiceListsToSharePoint.
    ''' </summary>
    Public intAllowOwnProblemStatusValue As Int32 = 0
    ''' <summary>
    ''' Initial 0, registry fallback 0 and InitializeSettingsListData 0 all agree.
    ''' </summary>
    Public intSharePointDataTypeForTechnician As Integer = 0
    ''' <summary>
    ''' Initial 1 and InitializeSettingsListData 1, but the registry read falls back to 0 when the
    ''' key is absent.
    ''' </summary>
    Public intSharePointDataTypeForCaller As Integer = 1
    Public intOpenTicketInMode As Integer = 0
    ''' <summary>
    ''' Read before everything else in ReadSettingsFromLocalCache and also carried in the general
    ''' settings block.
    ''' </summary>
    Public intProblemDropDownAutoUpdateChoiceFields As Integer = 0
    Public intCustomDropDownAutoUpdateChoiceFields As Integer = 0
    ''' <summary>
    ''' Holds a color as text; the initializer is a named color while the registry fallback and the
    ''' font fallback below are hex strings, so code reading this must accept both forms.
    ''' </summary>
    Public strThreadColorFont As String = "Black"
    ''' <summary>
    ''' Background counterpart of strThreadColorFont with the same mix of named and hex fallbacks.
    ''' </summary>
    Public strThreadColorBG As String = "Silver"
    ''' <summary>
    ''' Read from the registry under Resume Next, so an unparsable stored value leaves this field as
    ''' it was instead of aborting the whole load.
    ''' </summary>
    Public intAutoAssignTechsCompany As Integer = 1
    ''' <summary>
    ''' Shares the Resume Next treatment of intAutoAssignTechsCompany during the registry read.
    ''' </summary>
    Public intAutoAssignTechsProblem As Integer = 1
    Public intAllowHelpdeskActionOnMultipleTickets As Integer = 0
    ''' <summary>
    ''' Numeric count kept like the switches; the registry fallback is 1, matching the initializer.
    ''' </summary>
    Public intMultipleTicketsPreFillingCount As Integer = 1
    Public intProcessFromCompaniesListOnly As Integer = 0
    ''' <summary>
    ''' Initial 1, registry fallback 0, InitializeSettingsListData -1, so a missing registry key
    ''' turns this off.
    ''' </summary>
    Public intEmbedSharePointURLToOutlook As Integer = 1
    ''' <summary>
    ''' Initial 1, registry fallback 1, and -1 after InitializeSettingsListData.
    ''' </summary>
    Public intAutoReopenTicket As Integer = 1
    ''' <summary>
    ''' Field and key keep this spelling everywhere it is stored; the registry fallback is 0 and
    ''' InitializeSettingsListData sets -1.
    ''' </summary>
    Public intRemoveTickerURLFromOutgoingMail As Integer = 1
    Public intAddTechnicianFieldToOutlookView As Integer = 0
    ''' <summary>
    ''' Read together with strCommonAccount by ReadOutgoingAccountsFromRegistry, which refreshes
    ''' just these two fields.
    ''' </summary>
    Public intAccountOutgoingMails As Integer = 0
    ''' <summary>
    ''' Stored in the registry and in the general settings block; an absent registry key yields an
    ''' empty string.
    ''' </summary>
    Public strCommonAccount As String = ""
    ''' <summary>
    ''' Initial 1, registry fallback 0, -1 after InitializeSettingsListData.
    ''' </summary>
    Public intAddDueDateAppointmentToTechMailbox As Integer = 1
    Public intHMTLBodyOptional As Integer = 0
    ''' <summary>
    ''' Initial 1 and InitializeSettingsListData 1, but a missing registry key gives 0.
    ''' </summary>
    Public intTechnicianCalendarDueDateEntryMode As Integer = 1

    ''' <summary>
    ''' Five status names kept as plain text, each stored under its own field name in both stores; a
    ''' missing registry key leaves an empty string.
    ''' </summary>
    Public strStatusForResolvedTicket As String = ""
    Public strStatusForReopenedTicket As String = ""
    Public strStatusForRejectedTicket As String = ""
    Public strStatusOfTicketOnReplyReceived As String = ""
    Public strStatusOfTicketOnReplySent As String = ""

    ''' <summary>
    ''' Initial 1 and InitializeSettingsListData 1, while a missing registry key gives 0.
    ''' </summary>
    Public intSharePointCalendarDueDateEntryMode As Integer = 1
    ''' <summary>
    ''' Switch paired with the three calendar list fields below, which together name the SharePoint
    ''' calendar list by site, name and GUID.
    ''' </summary>
    Public intMaintainDueDateSchedulesInSharePointCalendar As Integer = 0
    Public DueDateSharePointCalendarListSiteURL As String = ""
    Public DueDateSharePointCalendarListName As String = ""
    Public DueDateSharePointCalendarListGUID As String = ""

    ''' <summary>
    ''' Switch paired with the contacts list site, name and GUID below; all four go to both stores.
    ''' </summary>
    Public intEnableSharePointContactsList As Integer = 0
    Public SharePointContactsListSiteURL As String = ""
    Public SharePointContactsListName As String = ""
    ''' <summary>
    ''' The field and its key are spelled as they stand in every store; they must be kept identical.
    ''' </summary>
    Public SharePoinContactsListGUID As String = ""
    ''' <summary>
    ''' Initial 0, but the registry read falls back to 1 when the key is absent.
    ''' </summary>
    Public intAutoSaveCallersInSharePointContactsList As Integer = 0

    ''' <summary>
    ''' Technician and caller notification switches; most start at 1 and share that registry
    ''' fallback, while reply-received and new-KB start at 0.
    ''' </summary>
    Public intNotifyTechnicianReplyReceived As Integer = 0
    Public intNotifyTechnicianWhenAssigned As Integer = 1
    Public intNotifyTechnicianOnTicketDueDateLapsed As Integer = 1
    Public intNotifyTechnicianOnTicketReopening As Integer = 1
    Public intNotifyTechniciansOnNewKB As Integer = 0
    Public intNotifyCallerNewTicket As Integer = 1
    Public intNotifyCallerWhenTicketIsResolved As Integer = 1
    Public intNotifyCallerWhenTicketIsRejected As Integer = 1

    ''' <summary>
    ''' Supervisor notification switches; all start at 0 and fall back to 0 in the registry read.
    ''' </summary>
    Public intNotifySupervisorsOnTicketRejection As Integer = 0
    Public intNotifySupervisorsOnAssignment As Integer = 0
    Public intNotifySupervisorsOnTicketReopening As Integer = 0
    Public intNotifySupervisorsOnReplyReceivedFromCaller As Integer = 0
    Public intNotifySupervisorsOnSLABreachDueDate As Integer = 0
    ''' <summary>
    ''' Starts at 0 here, though the registry read falls back to 1 when the key is missing.
    ''' </summary>
    Public intNotifyTechniciansOnRespondDateLapsed As Integer = 0
    Public intNotifySupervisorsOnSLABreachRespondDate As Integer = 0
    Public intNotifySupervisorsOnTicketCompletion As Integer = 0

    ''' <summary>
    ''' Each stakeholder switch below is paired with a string field of the same suffix, and both
    ''' members of a pair are saved and loaded together.
    ''' </summary>
    Public intNotifyStakeHoldersOnDueDateLapsed As Integer = 0
    Public strNotifyStakeHoldersOnDueDateLapsed As String = ""
    Public intNotifyStakeHoldersOnNewTicket As Integer = 0
    Public strNotifyStakeHoldersOnNewTicket As String = ""

    Public intNotifyStakeHoldersOnRespondDateLapse As Integer = 0
    Public strNotifyStakeHoldersOnRespondDateLapse As String = ""
    Public intNotifyStakeHoldersOnTicketCompletion As Integer = 0
    Public strNotifyStakeHoldersOnTicketCompletion As String = ""

    ''' <summary>
    ''' General ticket rules; each is read from the registry with a fallback that equals its
    ''' initializer.
    ''' </summary>
    Public intDisableNotificationToCallerIfNoTechnicianAssigned As Integer = 0
    Public intDontNotifySelf As Integer = 1
    Public intDueDateLapseCheck As Integer = 1
    ''' <summary>
    ''' Number of hours used with the due date lapse check; defaults to 24 both here and in the
    ''' registry fallback.
    ''' </summary>
    Public intDueDateCustomHours As Integer = 24
    Public intClickSendReceived As Integer = 1
    Public intForwardEmailToTechniciansOnNewTicket As Integer = 1
    Public intTakeCallerInfoFromReplyTo As Integer = 1
    ''' <summary>
    ''' When nonzero, SaveTeamSettingsToRegistry also writes the four processed-email fields below;
    ''' when zero it leaves their registry keys untouched.
    ''' </summary>
    Public intUseGlobalSettingForProcessedEmailWorkflow As Integer = 0
    ''' <summary>
    ''' Target for processed emails; the folder path, entry ID and store ID below are saved as a
    ''' group in every store.
    ''' </summary>
    Public intMoveProcessedEmailsTo As Integer = 0
    Public strMoveProcessedEmailsToFolder As String = ""
    ''' <summary>
    ''' SaveSettingsToLocalCache writes this group to the registry regardless of
    ''' intUseGlobalSettingForProcessedEmailWorkflow.
    ''' </summary>
    Public strMoveProcessedEmailsToFolderStoreID As String = ""
    Public strMoveProcessedEmailsToFolderEntryID As String = ""

    Public intRespondDateLapseCheck As Integer = 1
    ''' <summary>
    ''' Hours used with the respond date lapse check; defaults to 4 here and in the registry
    ''' fallback.
    ''' </summary>
    Public intRespondDateCustomHours As Integer = 4

    ''' <summary>
    ''' Rate and time-spent settings; the two strings hold free text and are stored as is.
    ''' </summary>
    Public intRateToTakeInStatistics As Integer = 0
    Public strFixedRate As String = ""
    Public intTakeRateAs As Integer = 0
    Public strTakeRateAsCustom As String = ""
    Public intTakeTimeSpentAs As Integer = 0

    '-----------------TeamSettings-------------------
    Public dtSettingsListCreatedDate As DateTime
    '----------------------------------------------
    Public SettingsItemID As Integer = 0
    ''' <summary>
    ''' Stored in the registry as KBListSiteURL but in the general settings block as KBListURL, so
    ''' the two key names differ for this one value.
    ''' </summary>
    Public KBListSiteURL As String
    Public KBListName As String
    Public KBListGUID As String
    ''' <summary>
    ''' Raw strTPS6 text from the last ReadSettingsData, kept next to the parsed MessageTemplates.
    ''' </summary>
    Public strNotificationTemplate1 As String


    ''' <summary>
    ''' Filled by GetDateTimeFormat from the current culture at the start of every ReadSettingsData.
    ''' </summary>
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String
    ''' <summary>
    ''' Stored in the registry and in the general settings block; an empty string when no logo path
    ''' is configured.
    ''' </summary>
    Public FormLogoPath As String

    'Collection of Problem Categories 
    Public dicProblemCategories As New cHourlyRates
    ''' <summary>
    ''' Problem types, each tied to a category through its ProblemCategory value; stored in strTPS3.
    ''' </summary>
    Public dicProblemTypes As New cProblemTypes
    ''' <summary>
    ''' Statuses keyed by name; GetStatusColorFromName looks a status up here by exact key. Stored
    ''' in strTPS4.
    ''' </summary>
    Public dicProblemStatuses As New cStatuses
    ''' <summary>
    ''' Maps each decoded category name to a list of its types; cleared and rebuilt by
    ''' LoadProblemTypeCollection.
    ''' </summary>
    Public problemCategoryTypes As New Dictionary(Of String, cSingleList)
    ''' <summary>
    ''' Technicians, stored in strTPS7 and under the Technicians registry key.
    ''' </summary>
    Public dicTechnicians As New cTechnicians
    Public objCustomFields As New cCustomFields
    Public objCustomLists As New cCustomLists
    ''' <summary>
    ''' Configured mail lists keyed by list key; stored in strTPS1 and walked by the two
    ''' choice-update methods.
    ''' </summary>
    Public objConfiguredListsMail As New cConfiguredLists
    ''' <summary>
    ''' Parent lists stored in strTPS9; an entry with a ChildName links to an entry of
    ''' objParentChildLists.
    ''' </summary>
    Public objParentLists As New cParentLists
    Public objParentChildLists As New cParentChildLists
    ''' <summary>
    ''' Service level agreements stored in strTPS11; their names become the ServiceLevel choices.
    ''' </summary>
    Public SLAs As New cSLAs
    ''' <summary>
    ''' Companies stored in strTPS12.
    ''' </summary>
    Public dicCompanies As New cCompanies
    ''' <summary>
    ''' CStr turns the enum into its number when saved, which lets the CInt-based registry read
    ''' parse it back; the registry fallback is the number 2.
    ''' </summary>
    Public intCallerContactDataFrom As CallerContact = CallerContact.BusinessTelephoneNumber
    ''' <summary>
    ''' Name/value block serialized into strTPS0; ReadAllGeneralSettingsFromDictionary copies it
    ''' into the fields and SaveAllGeneralSettingsFromDictionary copies the fields back.
    ''' </summary>
    Public objGeneralSettings As New cGeneralSettings
    ''' <summary>
    ''' Built by ReadKBSettings by splitting the category text on "|".
    ''' </summary>
    Public ProblemCategoriesList As List(Of String)
    Public ProblemTypesList As List(Of String)
    'Single List type to hold all types
    Public objProblemTypesAllList As New cSingleList
    ''' <summary>
    ''' Created with default templates by New and replaced from strTPS6 by ReadSettingsData.
    ''' </summary>
    Public MessageTemplates As cMessageTemplates
    ''' <summary>
    ''' Serialized under MappingKB in both the registry and the general settings block.
    ''' </summary>
    Public KBMapping As New cMappings
    Public intPublishUnprocessedItemsAtStartup As Integer = 0
    ''' <summary>
    ''' Read from the registry; an empty value leaves blnSettingListConnected False.
    ''' </summary>
    Public SharePointSettingsSiteURL As String = ""
    ''' <summary>
    ''' Ribbon, context menu and progress settings below live only in the registry cache and are
    ''' written by SaveSettingsToLocalCache.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer
    Public intContextMenuOnTop As Integer
    Public intShowDurationInReportIn As Integer
    Public OpenPublishedItemInWebBrowser As Integer
    Public HideProgressBar As Integer
    ''' <summary>Stored under the registry key "intHidePopupMessage"; non-zero: no pop-up notices (team KB add-in).</summary>
    Public HidePopupMessage As Integer
    ''' <summary>
    ''' Default ticket values, stored only in the registry cache.
    ''' </summary>
    Public intAssignSelf As Integer
    Public strDefaultProblemStatus As String
    Public strDefaultProblemCategory As String
    Public strDefaultProblemType As String
    Public strDefaultSPList As String

    ''' <summary>
    ''' Schedule switches and ahead-day counts; the counts are kept as strings with a registry
    ''' fallback of "1".
    ''' </summary>
    Public intDueDateSchedule As Integer
    Public strDueDateAheadDays As String
    Public intResponseDateSchedule As Integer
    Public strResponseDateAheadDays As String
    ''' <summary>
    ''' Reply options; three of them fall back to -1 when their registry key is missing.
    ''' </summary>
    Public intUseReplyTemplate As Integer
    Public intEmbedTicketBodyInEmailReply As Integer
    Public intRetainImagesInEmailReply As Integer
    Public intRetainOtherAttachmentsInEmailReply As Integer
    Public AppliedLanguage As String
    Public DefaultRegistryKey As String
    ''' <summary>
    ''' Raw registry text from the last ReadSettingsFromLocalCache, kept after the collections have
    ''' been parsed from it.
    ''' </summary>
    Public ProblemCategories As String
    Public ProblemTypes As String
    Public ProblemStatuses As String
    Private ChildFields As String
    Private ParentFields As String
    Private Technicians As String
    Private CustomFields As String
    Private ProblemType() As cSingleList
    ''' <summary>
    ''' Raw reply template text as stored in the registry.
    ''' </summary>
    Public strReplyTemplates As String
    ''' <summary>
    ''' True exactly when SharePointSettingsSiteURL read from the registry is not empty.
    ''' </summary>
    Public blnSettingListConnected As Boolean = False
    ''' <summary>
    ''' Outlook folder paths; an empty stored value is replaced with the default Inbox or Sent Items
    ''' path during the registry read.
    ''' </summary>
    Public EmailTrackingInboxes As String
    Public EmailTrackingSentItems As String
    ''' <summary>
    ''' Both tracking switches fall back to 1 in the registry read.
    ''' </summary>
    Public TrackIncomingReplies As Integer
    Public TrackOutgoingReplies As Integer
    'Reply Templates and Notification Templates
    Public ReplyTemplates As cReplyTemplates
    'Object to hold Inbox/Outbox tracking settings
    Public objMonitoredFolderSettingsList As cMonitoredFolderDataList
    ''' <summary>
    ''' Service days default to 1 and 6; they are stored as read, while the business days are
    ''' derived from them.
    ''' </summary>
    Public intDayServiceStart As Integer
    Public intDayServiceEnd As Integer
    ''' <summary>
    ''' Always one more than the matching service day: a service start of 1 gives 2 and a service
    ''' end of 6 gives 7.
    ''' </summary>
    Public intBusinessDayStart As Integer
    Public intBusinessDayEnd As Integer
    ''' <summary>
    ''' Service hours switch with start and end stored as strings; the DateTime copies below are
    ''' parsed from the same strings.
    ''' </summary>
    Public intServiceHoursEnabled As Integer
    Public strServiceHourStart As String
    Public strServiceHourEnd As String

    Public strSLASupervisors As String
    ''' <summary>
    ''' The registry read falls back to 1.
    ''' </summary>
    Public intSupervisorsOptionToUse As Integer

    ''' <summary>
    ''' Parsed from strServiceHourStart and strServiceHourEnd on both load paths; never saved
    ''' directly.
    ''' </summary>
    Public dteServiceHourStart As DateTime
    Public dteServiceHourEnd As DateTime

    Public Enum CHOICE_UPDATE
        ProblemCategory = 1
        ProblemType = 2
        ProblemStatus = 3
    End Enum

    ''' <summary>
    ''' Mirrors the team-wide fields and every serialized collection into the registry under keys
    ''' named after the fields, so ReadSettingsFromLocalCache can rebuild them without SharePoint.
    ''' Collections go in as text under keys such as ProblemCategories, Technicians, SLAs and
    ''' Companies, and ParentLists and ChildLists are skipped while their objects are Nothing.
    ''' Writes run in order under one handler, so the first failure stops the remaining keys and
    ''' skips the closing subSendMessage call. Every SharePoint save through SaveConfiguredList and
    ''' SaveOtherSettingsToSharePointItem ends by calling this.
    ''' </summary>
    Public Sub SaveTeamSettingsToRegistry()
10:     On Error GoTo L0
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

220:    WriteSettingToRegistry("", "strThreadColorFont", strThreadColorFont)

230:    WriteSettingToRegistry("", "strThreadColorBG", strThreadColorBG)

        ' Mirrors the companies-only switch so ReadSettingsFromLocalCache finds the value last
        ' loaded from SharePoint.
        WriteSettingToRegistry("", "intProcessFromCompaniesListOnly", intProcessFromCompaniesListOnly)

        ' Multiple-ticket switch, read back with a fallback of 0.
        WriteSettingToRegistry("", "intAllowHelpdeskActionOnMultipleTickets", intAllowHelpdeskActionOnMultipleTickets)

        ' Prefilling count, read back with a fallback of 1.
        WriteSettingToRegistry("", "intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)

        ' Auto-reopen switch, read back with a fallback of 1.
        WriteSettingToRegistry("", "intAutoReopenTicket", intAutoReopenTicket)

240:    WriteSettingToRegistry("", "intEmbedSharePointURLToOutlook", intEmbedSharePointURLToOutlook)

260:    WriteSettingToRegistry("", "intRemoveTickerURLFromOutgoingMail", intRemoveTickerURLFromOutgoingMail)

270:    WriteSettingToRegistry("", "intAddTechnicianFieldToOutlookView", intAddTechnicianFieldToOutlookView)

280:    WriteSettingToRegistry("", "intAccountOutgoingMails", intAccountOutgoingMails)

290:    WriteSettingToRegistry("", "strCommonAccount", strCommonAccount)

300:    WriteSettingToRegistry("", "intAddDueDateAppointmentToTechMailbox", intAddDueDateAppointmentToTechMailbox)

310:    WriteSettingToRegistry("", "intHMTLBodyOptional", intHMTLBodyOptional)

320:    WriteSettingToRegistry("", "intTechnicianCalendarDueDateEntryMode", intTechnicianCalendarDueDateEntryMode)

330:    WriteSettingToRegistry("", "strStatusForResolvedTicket", strStatusForResolvedTicket)
340:    WriteSettingToRegistry("", "strStatusForReopenedTicket", strStatusForReopenedTicket)
350:    WriteSettingToRegistry("", "strStatusForRejectedTicket", strStatusForRejectedTicket)
360:    WriteSettingToRegistry("", "strStatusOfTicketOnReplyReceived", strStatusOfTicketOnReplyReceived)
370:    WriteSettingToRegistry("", "strStatusOfTicketOnReplySent", strStatusOfTicketOnReplySent)
380:    WriteSettingToRegistry("", "intSharePointCalendarDueDateEntryMode", intSharePointCalendarDueDateEntryMode)
390:    WriteSettingToRegistry("", "intMaintainDueDateSchedulesInSharePointCalendar", intMaintainDueDateSchedulesInSharePointCalendar)
400:    WriteSettingToRegistry("", "DueDateSharePointCalendarListSiteURL", DueDateSharePointCalendarListSiteURL)
410:    WriteSettingToRegistry("", "DueDateSharePointCalendarListName", DueDateSharePointCalendarListName)
420:    WriteSettingToRegistry("", "DueDateSharePointCalendarListGUID", DueDateSharePointCalendarListGUID)
430:    WriteSettingToRegistry("", "intAutoSaveCallersInSharePointContactsList", intAutoSaveCallersInSharePointContactsList)
440:    WriteSettingToRegistry("", "intEnableSharePointContactsList", intEnableSharePointContactsList)
450:    WriteSettingToRegistry("", "SharePointContactsListSiteURL", SharePointContactsListSiteURL)
460:    WriteSettingToRegistry("", "SharePointContactsListName", SharePointContactsListName)
470:    WriteSettingToRegistry("", "SharePoinContactsListGUID", SharePoinContactsListGUID)
480:    WriteSettingToRegistry("", "intNotifyTechniciansOnRespondDateLapsed", intNotifyTechniciansOnRespondDateLapsed)

490:    WriteSettingToRegistry("", "intNotifyTechnicianOnTicketDueDateLapsed", intNotifyTechnicianOnTicketDueDateLapsed)

500:    WriteSettingToRegistry("", "intNotifyTechnicianReplyReceived", intNotifyTechnicianReplyReceived)

510:    WriteSettingToRegistry("", "intNotifyTechnicianWhenAssigned", intNotifyTechnicianWhenAssigned)

520:    WriteSettingToRegistry("", "intNotifyTechnicianOnTicketReopening", intNotifyTechnicianOnTicketReopening)

530:    WriteSettingToRegistry("", "intNotifyTechniciansOnNewKB", intNotifyTechniciansOnNewKB)

540:    WriteSettingToRegistry("", "intNotifyCallerNewTicket", intNotifyCallerNewTicket)

550:    WriteSettingToRegistry("", "intNotifyCallerWhenTicketIsResolved", intNotifyCallerWhenTicketIsResolved)

560:    WriteSettingToRegistry("", "intNotifyCallerWhenTicketIsRejected", intNotifyCallerWhenTicketIsRejected)

570:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketRejection", intNotifySupervisorsOnTicketRejection)

580:    WriteSettingToRegistry("", "intNotifySupervisorsOnAssignment", intNotifySupervisorsOnAssignment)

590:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketReopening", intNotifySupervisorsOnTicketReopening)

600:    WriteSettingToRegistry("", "intNotifySupervisorsOnReplyReceivedFromCaller", intNotifySupervisorsOnReplyReceivedFromCaller)

610:    WriteSettingToRegistry("", "intNotifySupervisorsOnSLABreachDueDate", intNotifySupervisorsOnSLABreachDueDate)

620:    WriteSettingToRegistry("", "intNotifySupervisorsOnSLABreachRespondDate", intNotifySupervisorsOnSLABreachRespondDate)

630:    WriteSettingToRegistry("", "intNotifySupervisorsOnTicketCompletion", intNotifySupervisorsOnTicketCompletion)

640:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnDueDateLapsed", intNotifyStakeHoldersOnDueDateLapsed)

650:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnDueDateLapsed", strNotifyStakeHoldersOnDueDateLapsed)

660:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnNewTicket", intNotifyStakeHoldersOnNewTicket)

670:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnNewTicket", strNotifyStakeHoldersOnNewTicket)

680:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnRespondDateLapse", intNotifyStakeHoldersOnRespondDateLapse)

690:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnRespondDateLapse", strNotifyStakeHoldersOnRespondDateLapse)

700:    WriteSettingToRegistry("", "intNotifyStakeHoldersOnTicketCompletion", intNotifyStakeHoldersOnTicketCompletion)

710:    WriteSettingToRegistry("", "strNotifyStakeHoldersOnTicketCompletion", strNotifyStakeHoldersOnTicketCompletion)

720:    WriteSettingToRegistry("", "intRespondDateLapseCheck", intRespondDateLapseCheck)

730:    WriteSettingToRegistry("", "intRespondDateCustomHours", intRespondDateCustomHours)

740:    WriteSettingToRegistry("", "intDisableNotificationToCallerIfNoTechnicianAssigned", intDisableNotificationToCallerIfNoTechnicianAssigned)

750:    WriteSettingToRegistry("", "intDontNotifySelf", intDontNotifySelf)

760:    WriteSettingToRegistry("", "intDueDateLapseCheck", intDueDateLapseCheck)

770:    WriteSettingToRegistry("", "intDueDateCustomHours", intDueDateCustomHours)

780:    WriteSettingToRegistry("", "intClickSendReceived", intClickSendReceived)

790:    WriteSettingToRegistry("", "intForwardEmailToTechniciansOnNewTicket", intForwardEmailToTechniciansOnNewTicket)

800:    WriteSettingToRegistry("", "intTakeCallerInfoFromReplyTo", intTakeCallerInfoFromReplyTo)

        'Processed Email global folder settings
810:    WriteSettingToRegistry("", "intUseGlobalSettingForProcessedEmailWorkflow", intUseGlobalSettingForProcessedEmailWorkflow)

820:    If intUseGlobalSettingForProcessedEmailWorkflow Then

830:        WriteSettingToRegistry("", "intMoveProcessedEmailsTo", intMoveProcessedEmailsTo)

840:        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)

850:        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)

860:        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)
870:    End If

880:    WriteSettingToRegistry("", "intRateToTakeInStatistics", intRateToTakeInStatistics)

890:    WriteSettingToRegistry("", "strFixedRate", strFixedRate)

900:    WriteSettingToRegistry("", "intTakeRateAs", intTakeRateAs)

910:    WriteSettingToRegistry("", "strTakeRateAsCustom", strTakeRateAsCustom)
920:    WriteSettingToRegistry("", "intTakeTimeSpentAs", intTakeTimeSpentAs)

930:    WriteSettingToRegistry("", "KBListSiteURL", KBListSiteURL)
940:    WriteSettingToRegistry("", "KBListName", KBListName)
950:    WriteSettingToRegistry("", "KBListGUID", KBListGUID)
960:    WriteSettingToRegistry("", "MappingKB", KBMapping.ToStringText)

970:    WriteSettingToRegistry("", "FormLogoPath", FormLogoPath)

980:    WriteSettingToRegistry("", "intCallerContactDataFrom", CStr(intCallerContactDataFrom))

990:    WriteSettingToRegistry("", "intDayServiceStart", intDayServiceStart)
1000:   WriteSettingToRegistry("", "intDayServiceEnd", intDayServiceEnd)
1010:   WriteSettingToRegistry("", "intServiceHoursEnabled", intServiceHoursEnabled)
1020:   WriteSettingToRegistry("", "strServiceHourStart", strServiceHourStart)
1030:   WriteSettingToRegistry("", "strServiceHourEnd", strServiceHourEnd)
1040:   WriteSettingToRegistry("", "intSupervisorsOptionToUse", intSupervisorsOptionToUse)
1050:   WriteSettingToRegistry("", "strSLASupervisors", strSLASupervisors)

1060:   WriteSettingToRegistry("", "ConfiguredListsMail", objConfiguredListsMail.ToStringValues)
1070:   WriteSettingToRegistry("", "ProblemCategories", dicProblemCategories.ToStringText)
1080:   WriteSettingToRegistry("", "ProblemTypes", dicProblemTypes.ToStringText)
1090:   WriteSettingToRegistry("", "ProblemStatuses", dicProblemStatuses.ToStringText)
1100:   WriteSettingToRegistry("", "CustomFields", objCustomFields.ToStringText)
1110:   WriteSettingToRegistry("", "Technicians", dicTechnicians.ToStringText)
1120:   WriteSettingToRegistry("", "CustomLists", objCustomLists.ToStringValues)
1130:   WriteSettingToRegistry("", "SLAs", SLAs.ToStringText)
1140:   WriteSettingToRegistry("", "Companies", dicCompanies.ToStringText)
1150:   If objParentLists IsNot Nothing Then
1160:       WriteSettingToRegistry("", "ParentLists", objParentLists.ToStringValues)
1170:   End If

1180:   If objParentChildLists IsNot Nothing Then
1190:       WriteSettingToRegistry("", "ChildLists", objParentChildLists.ToStringText)
1200:   End If

1210:   WriteSettingToRegistry("", "intCallerContactDataFrom", CStr(intCallerContactDataFrom))
1220:   subSendMessage(CStr(555))

1230:   Exit Sub
' Reached on the first failed write; keys after it are not updated, and the shared handler gets
' Err, Erl and the method tag.
L0:
1240:   subGlobalErrorHandler(Err, Erl, "Global.SaveTeamSettingsToRegistry", "")

    End Sub

    ''' <summary>
    ''' Refreshes only the outgoing account switch and the common account name from the registry,
    ''' with the same fallbacks the full registry read uses.
    ''' </summary>
    Public Sub ReadOutgoingAccountsFromRegistry()
        ' A non-numeric stored switch sends control to the handler before strCommonAccount is
        ' read.
        On Error GoTo L0
460:    intAccountOutgoingMails = CInt(ReadSettingFromRegistry("", "intAccountOutgoingMails", "0"))
470:    strCommonAccount = ReadSettingFromRegistry("", "strCommonAccount", "")

1230:   Exit Sub
' On error strCommonAccount keeps its previous value.
L0:
1240:   subGlobalErrorHandler(Err, Erl, "Global.ReadOutgoingAccountsFromRegistry", "")

    End Sub


    ''' <summary>
    ''' Rebuilds the object from the registry cache alone, using a fallback string for every key
    ''' never written. Scalars go through CInt, so a stored value that is not a number jumps to the
    ''' handler and every later field keeps its earlier value. Collections are parsed before
    ''' LoadProblemTypeCollection, which needs both problem dictionaries. Reply templates are parsed
    ''' and then topped up by subLoadDefaultReplyTemplates; when none are stored they are built from
    ''' defaults, written back and read again so strReplyTemplates matches the stored text. Blank
    ''' tracking folders fall back to Outlook's default Inbox and Sent Items paths.
    ''' </summary>
    Public Sub ReadSettingsFromLocalCache()

10:     On Error GoTo L0
20:     'Read settings from registry
30:     intProblemDropDownAutoUpdateChoiceFields = CInt(ReadSettingFromRegistry("", "intProblemDropDownAutoUpdateChoiceFields", "0"))
40:     intCustomDropDownAutoUpdateChoiceFields = CInt(ReadSettingFromRegistry("", "intCustomDropDownAutoUpdateChoiceFields", "0"))

50:     objConfiguredListsMail = New cConfiguredLists
60:     Dim strListValues As String = ReadSettingFromRegistry("", "ConfiguredListsMail", "")

70:     objConfiguredListsMail.FromString(strListValues)

80:     EmailTrackingInboxes = Trim$(ReadSettingFromRegistry("", "EmailTrackingInboxes", ""))
90:     If EmailTrackingInboxes = "" Then
100:        EmailTrackingInboxes = GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox).FolderPath
110:    End If
120:    EmailTrackingSentItems = Trim$(ReadSettingFromRegistry("", "EmailTrackingSentItems", ""))
130:    If Trim(EmailTrackingSentItems) = "" Then
140:        EmailTrackingSentItems = GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderSentMail).FolderPath
150:    End If
160:    TrackIncomingReplies = CInt(ReadSettingFromRegistry("", "TrackIncomingReplies", "1"))
170:    TrackOutgoingReplies = CInt(ReadSettingFromRegistry("", "TrackOutgoingReplies", "1"))

180:    intUpgradeChoice = CInt(ReadSettingFromRegistry("", "intUpgradeChoice", "1"))
190:    strUpgradeFoderPath = ReadSettingFromRegistry("", "strUpgradeFoderPath", "")

200:    intUpgradeDisplayMessage = CInt(ReadSettingFromRegistry("", "intUpgradeDisplayMessage", "0"))

210:    intRetainAttachmentsInSharePoint = CInt(ReadSettingFromRegistry("", "intRetainAttachmentsInSharePoint", "1"))

220:    intRemoveAttachmentsFromOutlook = CInt(ReadSettingFromRegistry("", "intRemoveAttachmentsFromOutlook", "0"))

230:    intUploadOutlookItemAsMSG = CInt(ReadSettingFromRegistry("", "intUploadOutlookItemAsMSG", "0"))

240:    intRetainImagesInSharePoint = CInt(ReadSettingFromRegistry("", "intRetainImagesInSharePoint", "1"))

250:    intAllowUntag = CInt(ReadSettingFromRegistry("", "intAllowUntag", "-1"))

260:    intAllowRejectWorkflow = CInt(ReadSettingFromRegistry("", "intAllowRejectWorkflow", "0"))

270:    On Error Resume Next
280:    intAutoAssignTechsCompany = CInt(ReadSettingFromRegistry("", "intAutoAssignTechsCompany", "1"))

290:    intAutoAssignTechsProblem = CInt(ReadSettingFromRegistry("", "intAutoAssignTechsProblem", "1"))

300:    Err.Clear()
310:    On Error GoTo L0
320:    intAllowPreFillOnTicketFromMail = CInt(ReadSettingFromRegistry("", "intAllowPreFillOnTicketFromMail", "-1"))

330:    intAllowOwnProblemCategoryTypeValue = CInt(ReadSettingFromRegistry("", "intAllowOwnProblemCategoryTypeValue", "0"))

340:    intAllowOwnProblemStatusValue = CInt(ReadSettingFromRegistry("", "intAllowOwnProblemStatusValue", "0"))

350:    intSharePointDataTypeForTechnician = CInt(ReadSettingFromRegistry("", "intSharePointDataTypeForTechnician", "0"))

360:    intSharePointDataTypeForCaller = CInt(ReadSettingFromRegistry("", "intSharePointDataTypeForCaller", "0"))

370:    intOpenTicketInMode = CInt(ReadSettingFromRegistry("", "intOpenTicketInMode", "0"))

380:    strThreadColorFont = ReadSettingFromRegistry("", "strThreadColorFont", "#333333")
390:    strThreadColorBG = ReadSettingFromRegistry("", "strThreadColorBG", "#BBDDFF")

400:    intAllowHelpdeskActionOnMultipleTickets = CInt(ReadSettingFromRegistry("", "intAllowHelpdeskActionOnMultipleTickets", "0"))
410:    intMultipleTicketsPreFillingCount = CInt(ReadSettingFromRegistry("", "intMultipleTicketsPreFillingCount", "1"))

420:    intProcessFromCompaniesListOnly = CInt(ReadSettingFromRegistry("", "intProcessFromCompaniesListOnly", "0"))

430:    intEmbedSharePointURLToOutlook = CInt(ReadSettingFromRegistry("", "intEmbedSharePointURLToOutlook", "0"))

        ' Unlabelled read whose fallback of 1 matches the field's initializer.
        intAutoReopenTicket = CInt(ReadSettingFromRegistry("", "intAutoReopenTicket", "1"))

440:    intRemoveTickerURLFromOutgoingMail = CInt(ReadSettingFromRegistry("", "intRemoveTickerURLFromOutgoingMail", "0"))

450:    intAddTechnicianFieldToOutlookView = CInt(ReadSettingFromRegistry("", "intAddTechnicianFieldToOutlookView", "0"))

460:    intAccountOutgoingMails = CInt(ReadSettingFromRegistry("", "intAccountOutgoingMails", "0"))

470:    strCommonAccount = ReadSettingFromRegistry("", "strCommonAccount", "")

480:    intAddDueDateAppointmentToTechMailbox = CInt(ReadSettingFromRegistry("", "intAddDueDateAppointmentToTechMailbox", "0"))

490:    intHMTLBodyOptional = CInt(ReadSettingFromRegistry("", "intHMTLBodyOptional", "0"))

500:    intTechnicianCalendarDueDateEntryMode = CInt(ReadSettingFromRegistry("", "intTechnicianCalendarDueDateEntryMode", "0"))

510:    strStatusForResolvedTicket = ReadSettingFromRegistry("", "strStatusForResolvedTicket", "")
520:    strStatusForReopenedTicket = ReadSettingFromRegistry("", "strStatusForReopenedTicket", "")
530:    strStatusForRejectedTicket = ReadSettingFromRegistry("", "strStatusForRejectedTicket", "")
540:    strStatusOfTicketOnReplyReceived = ReadSettingFromRegistry("", "strStatusOfTicketOnReplyReceived", "")
550:    strStatusOfTicketOnReplySent = ReadSettingFromRegistry("", "strStatusOfTicketOnReplySent", "")

560:    intSharePointCalendarDueDateEntryMode = CInt(ReadSettingFromRegistry("", "intSharePointCalendarDueDateEntryMode", "0"))

570:    intMaintainDueDateSchedulesInSharePointCalendar = CInt(ReadSettingFromRegistry("", "intMaintainDueDateSchedulesInSharePointCalendar", "0"))

580:    DueDateSharePointCalendarListSiteURL = ReadSettingFromRegistry("", "DueDateSharePointCalendarListSiteURL", "")

590:    DueDateSharePointCalendarListName = ReadSettingFromRegistry("", "DueDateSharePointCalendarListName", "")

600:    DueDateSharePointCalendarListGUID = ReadSettingFromRegistry("", "DueDateSharePointCalendarListGUID", "")

610:    intAutoSaveCallersInSharePointContactsList = CInt(ReadSettingFromRegistry("", "intAutoSaveCallersInSharePointContactsList", "1"))
620:    intEnableSharePointContactsList = CInt(ReadSettingFromRegistry("", "intEnableSharePointContactsList", "0"))
630:    SharePointContactsListSiteURL = ReadSettingFromRegistry("", "SharePointContactsListSiteURL", "")
640:    SharePointContactsListName = ReadSettingFromRegistry("", "SharePointContactsListName", "")
650:    SharePoinContactsListGUID = ReadSettingFromRegistry("", "SharePoinContactsListGUID", "")
660:    intNotifyCallerWhenTicketIsRejected = CInt(ReadSettingFromRegistry("", "intNotifyCallerWhenTicketIsRejected", "1"))

670:    intNotifyCallerWhenTicketIsResolved = CInt(ReadSettingFromRegistry("", "intNotifyCallerWhenTicketIsResolved", "1"))

680:    intNotifyCallerNewTicket = CInt(ReadSettingFromRegistry("", "intNotifyCallerNewTicket", "1"))

690:    intNotifyTechnicianOnTicketReopening = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianOnTicketReopening", "1"))

700:    intNotifyTechnicianReplyReceived = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianReplyReceived", "0"))

710:    intNotifyTechnicianWhenAssigned = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianWhenAssigned", "1"))

720:    intNotifyTechniciansOnNewKB = CInt(ReadSettingFromRegistry("", "intNotifyTechniciansOnNewKB", "0"))

730:    intNotifyTechnicianOnTicketDueDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyTechnicianOnTicketDueDateLapsed", "1"))

740:    intNotifyTechniciansOnRespondDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyTechniciansOnRespondDateLapsed", "1"))

750:    intNotifyStakeHoldersOnDueDateLapsed = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnDueDateLapsed", "0"))

760:    strNotifyStakeHoldersOnDueDateLapsed = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnDueDateLapsed", "")

770:    intNotifyStakeHoldersOnRespondDateLapse = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnRespondDateLapse", "0"))

780:    strNotifyStakeHoldersOnRespondDateLapse = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnRespondDateLapse", "")

790:    intNotifyStakeHoldersOnTicketCompletion = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnTicketCompletion", "0"))

800:    strNotifyStakeHoldersOnTicketCompletion = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnTicketCompletion", "")

810:    intNotifyStakeHoldersOnNewTicket = CInt(ReadSettingFromRegistry("", "intNotifyStakeHoldersOnNewTicket", "0"))

820:    strNotifyStakeHoldersOnNewTicket = ReadSettingFromRegistry("", "strNotifyStakeHoldersOnNewTicket", "")

830:    intNotifySupervisorsOnTicketRejection = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketRejection", "0"))

840:    intNotifySupervisorsOnAssignment = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnAssignment", "0"))

850:    intNotifySupervisorsOnTicketReopening = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketReopening", "0"))

860:    intNotifySupervisorsOnReplyReceivedFromCaller = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnReplyReceivedFromCaller", "0"))

870:    intNotifySupervisorsOnSLABreachDueDate = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnSLABreachDueDate", "0"))

880:    intNotifySupervisorsOnSLABreachRespondDate = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnSLABreachRespondDate", "0"))

890:    intNotifySupervisorsOnTicketCompletion = CInt(ReadSettingFromRegistry("", "intNotifySupervisorsOnTicketCompletion", "0"))

900:    intDontNotifySelf = CInt(ReadSettingFromRegistry("", "intDontNotifySelf", "1"))

910:    intDueDateLapseCheck = CInt(ReadSettingFromRegistry("", "intDueDateLapseCheck", "1"))

920:    intDueDateCustomHours = CInt(ReadSettingFromRegistry("", "intDueDateCustomHours", "24"))

930:    intTakeCallerInfoFromReplyTo = CInt(ReadSettingFromRegistry("", "intTakeCallerInfoFromReplyTo", "1"))

        'Global folder settings
940:    intUseGlobalSettingForProcessedEmailWorkflow = CInt(ReadSettingFromRegistry("", "intUseGlobalSettingForProcessedEmailWorkflow", "0"))

950:    intDisableNotificationToCallerIfNoTechnicianAssigned = CInt(ReadSettingFromRegistry("", "intDisableNotificationToCallerIfNoTechnicianAssigned", "0"))

960:    intRespondDateLapseCheck = CInt(ReadSettingFromRegistry("", "intRespondDateLapseCheck", "1"))

970:    intRespondDateCustomHours = CInt(ReadSettingFromRegistry("", "intRespondDateCustomHours", "4"))

980:    intClickSendReceived = CInt(ReadSettingFromRegistry("", "intClickSendReceived", "1"))

990:    intForwardEmailToTechniciansOnNewTicket = CInt(ReadSettingFromRegistry("", "intForwardEmailToTechniciansOnNewTicket", "1"))

1000:   intCallerContactDataFrom = CInt(ReadSettingFromRegistry("", "intCallerContactDataFrom", "2"))

1010:   intRateToTakeInStatistics = CInt(ReadSettingFromRegistry("", "intRateToTakeInStatistics", "0"))

1020:   strFixedRate = ReadSettingFromRegistry("", "strFixedRate", "")

1030:   intTakeRateAs = CInt(ReadSettingFromRegistry("", "intTakeRateAs", "0"))

1040:   strTakeRateAsCustom = ReadSettingFromRegistry("", "strTakeRateAsCustom", "")

1050:   intTakeTimeSpentAs = CInt(ReadSettingFromRegistry("", "intTakeTimeSpentAs", "0"))

1060:   intContextMenuOnTop = ReadSettingFromRegistry("", "intContextMenuOnTop", "1")
        'Read from registry the number of unprocessed items at startup    
1070:   intPublishUnprocessedItemsAtStartup = CInt(ReadSettingFromRegistry("", "intPublishUnprocessedItemsAtStartup", "0"))

1080:   InspectorRibbonPlacement = CInt(ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0"))
1090:   ExplorerRibbonPlacement = CInt(ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0"))

1100:   intUseDedicatedRibbonTabExplorer = CInt(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0"))

1110:   intUseDedicatedRibbonTabInspector = CInt(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0"))

1120:   intShowDurationInReportIn = CInt(ReadSettingFromRegistry("", "intShowDurationInReportIn", "0"))

1130:   OpenPublishedItemInWebBrowser = CInt(ReadSettingFromRegistry("", "OpenPublishedItemInWebBrowser", "0"))

1140:   HideProgressBar = CInt(ReadSettingFromRegistry("", "intHideProgressBar", "0"))
        ' Paired with intHideProgressBar: both keys are written only by SaveSettingsToLocalCache,
        ' and an absent key gives 0.
        HidePopupMessage = CInt(ReadSettingFromRegistry("", "intHidePopupMessage", "0"))

1150:   intMoveProcessedEmailsTo = CInt(ReadSettingFromRegistry("", "intMoveProcessedEmailsTo", "0"))
1160:   strMoveProcessedEmailsToFolder = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolder", "")
1170:   strMoveProcessedEmailsToFolderEntryID = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolderEntryID", "")
1180:   strMoveProcessedEmailsToFolderStoreID = ReadSettingFromRegistry("", "strMoveProcessedEmailsToFolderStoreID", "")

1190:   strDefaultProblemStatus = ReadSettingFromRegistry("", "strDefaultProblemStatus", "")
1200:   strDefaultProblemCategory = ReadSettingFromRegistry("", "strDefaultProblemCategory", "")
1210:   strDefaultProblemType = ReadSettingFromRegistry("", "strDefaultProblemType", "")
1220:   strDefaultSPList = ReadSettingFromRegistry("", "strDefaultSPList", "")
1230:   intAssignSelf = CInt(ReadSettingFromRegistry("", "intAssignSelf", "0"))
1240:   intUseReplyTemplate = CInt(ReadSettingFromRegistry("", "intUseReplyTemplate", "-1"))
1250:   intEmbedTicketBodyInEmailReply = CInt(ReadSettingFromRegistry("", "intEmbedTicketBodyInEmailReply", "-1"))
1260:   intRetainImagesInEmailReply = CInt(ReadSettingFromRegistry("", "intRetainImagesInEmailReply", "-1"))
1270:   intRetainOtherAttachmentsInEmailReply = CInt(ReadSettingFromRegistry("", "intRetainOtherAttachmentsInEmailReply", "0"))
1280:   AppliedLanguage = ReadSettingFromRegistry("", "AppliedLanguage", "")
1290:   intDueDateSchedule = CInt(ReadSettingFromRegistry("", "intDueDateSchedule", "0"))
1300:   strDueDateAheadDays = ReadSettingFromRegistry("", "strDueDateAheadDays", "1")
1310:   intResponseDateSchedule = CInt(ReadSettingFromRegistry("", "intResponseDateSchedule", "0"))
1320:   strResponseDateAheadDays = ReadSettingFromRegistry("", "strResponseDateAheadDays", "1")
1330:   FormLogoPath = ReadSettingFromRegistry("", "FormLogoPath", "")

1340:   KBListSiteURL = ReadSettingFromRegistry("", "KBListSiteURL", "")
1350:   KBListName = ReadSettingFromRegistry("", "KBListName", "")
1360:   KBListGUID = ReadSettingFromRegistry("", "KBListGUID", "")

1370:   Dim strMappingKB As String = ""
1380:   KBMapping = New cMappings
1390:   strMappingKB = ReadSettingFromRegistry("", "MappingKB", "")
1400:   If strMappingKB <> "" Then
1410:       KBMapping.FromString(strMappingKB)
1420:   End If
1430:   SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
1440:   If SharePointSettingsSiteURL = "" Then
1450:       blnSettingListConnected = False
1460:   Else
1470:       blnSettingListConnected = True
1480:   End If

1490:   ProblemCategories = ReadSettingFromRegistry("", "ProblemCategories", "")
1500:   ProblemTypes = ReadSettingFromRegistry("", "ProblemTypes", "")
1510:   ProblemStatuses = ReadSettingFromRegistry("", "ProblemStatuses", "")
1520:   Technicians = ReadSettingFromRegistry("", "Technicians", "")
1530:   CustomFields = ReadSettingFromRegistry("", "CustomFields", "")

1540:   dicProblemCategories.FromString(ProblemCategories, False)
1550:   dicProblemTypes.FromString(ProblemTypes)
1560:   dicProblemStatuses.FromString(ProblemStatuses)
1570:   dicTechnicians.FromString(Technicians)
1580:   objCustomFields.FromString(CustomFields)
1590:   SLAs.FromString(ReadSettingFromRegistry("", "SLAs", ""))
1600:   dicCompanies.FromString(ReadSettingFromRegistry("", "Companies", ""))

        ' Reused first for CustomLists and then for ParentLists; each is parsed only when its text
        ' is not empty, otherwise the freshly created empty collection remains.
        Dim strCustomList As String

1610:   objCustomLists = New cCustomLists
1620:   strCustomList = ReadSettingFromRegistry("", "CustomLists", "")
1630:   If strCustomList <> "" Then
1640:       objCustomLists.FromString(strCustomList)
1650:   End If

1660:   objParentLists = New cParentLists
1670:   strCustomList = ReadSettingFromRegistry("", "ParentLists", "")
1680:   If strCustomList <> "" Then
1690:       objParentLists.FromString(strCustomList)
1700:   End If

1710:   ChildFields = ReadSettingFromRegistry("", "ChildLists", "")
1720:   objParentChildLists.FromString(ChildFields)

1730:   LoadProblemTypeCollection()


1740:   strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
1750:   ReplyTemplates = New cReplyTemplates
1760:   If strReplyTemplates <> "" Then
1770:       ReplyTemplates.FromString(strReplyTemplates)
1780:       subLoadDefaultReplyTemplates(ReplyTemplates)
1790:   Else
1800:       subLoadDefaultReplyTemplates(ReplyTemplates)
1810:       WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues())
1820:       strReplyTemplates = ReadSettingFromRegistry("", "ReplyTemplates", "")
1830:   End If

1840:   objMonitoredFolderSettingsList = New cMonitoredFolderDataList
1850:   Dim strMonitoredFolders As String = ""
1860:   strMonitoredFolders = ReadSettingFromRegistry("", "MonitoredFoldersList", "")
1870:   objMonitoredFolderSettingsList.FromString(strMonitoredFolders)

1880:   intDayServiceStart = fncNZ(ReadSettingFromRegistry("", "intDayServiceStart", "1"), VariantType.Integer)
1890:   intBusinessDayStart = intDayServiceStart + 1
1900:   intDayServiceEnd = fncNZ(ReadSettingFromRegistry("", "intDayServiceEnd", "6"), VariantType.Integer)
1910:   intBusinessDayEnd = intDayServiceEnd + 1
1920:   intServiceHoursEnabled = fncNZ(ReadSettingFromRegistry("", "intServiceHoursEnabled", "0"), VariantType.Integer)
1930:   strServiceHourStart = ReadSettingFromRegistry("", "strServiceHourStart", "")
1940:   strServiceHourEnd = ReadSettingFromRegistry("", "strServiceHourEnd", "")
1950:   dteServiceHourStart = CDate(fncNZ(strServiceHourStart, VariantType.Date))
1960:   dteServiceHourEnd = CDate(fncNZ(strServiceHourEnd, VariantType.Date))
1970:   intSupervisorsOptionToUse = ReadSettingFromRegistry("", "intSupervisorsOptionToUse", "1")
1980:   strSLASupervisors = ReadSettingFromRegistry("", "strSLASupervisors", "")

1990:   Exit Sub
' A failed read lands here, leaving fields already read with new values and the rest unchanged.
' Only the two auto-assign reads are exempt: they run under Resume Next, so a bad value skips that
' assignment, and Err.Clear plus the restored handler put normal error handling back before the
' next read.
L0:
2000:   subGlobalErrorHandler(Err, Erl, "cTeamSettings.ReadSettingsFromLocalCache", "")

    End Sub


    ''' <summary>
    ''' Writes the settings that live in the registry cache, such as ribbon placement, reply
    ''' defaults, default problem values, email tracking folders and the processed-email target. Of
    ''' these, only the processed-email fields also appear in the general settings block, and here
    ''' they are written whatever intUseGlobalSettingForProcessedEmailWorkflow holds. Under Resume
    ''' Next a failed write is skipped and the others still run, and Err.Clear leaves no pending
    ''' error for the caller.
    ''' </summary>
    Public Sub SaveSettingsToLocalCache()

10:     On Error Resume Next
20:     WriteSettingToRegistry("", "intPublishUnprocessedItemsAtStartup", CStr(intPublishUnprocessedItemsAtStartup))
30:     WriteSettingToRegistry("", "intHideProgressBar", CStr(HideProgressBar))
        ' Stored as text through CStr under intHidePopupMessage, which ReadSettingsFromLocalCache
        ' parses back with CInt.
        WriteSettingToRegistry("", "intHidePopupMessage", CStr(HidePopupMessage))
40:     WriteSettingToRegistry("", "OpenPublishedItemInWebBrowser", CStr(OpenPublishedItemInWebBrowser))
50:     WriteSettingToRegistry("", "intShowDurationInReportIn", CStr(intShowDurationInReportIn))
60:     WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", CStr(intUseDedicatedRibbonTabExplorer))
70:     WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", CStr(intUseDedicatedRibbonTabInspector))
80:     WriteSettingToRegistry("", "InspectorRibbonPlacement", CStr(InspectorRibbonPlacement))
90:     WriteSettingToRegistry("", "ExplorerRibbonPlacement", CStr(ExplorerRibbonPlacement))
100:    WriteSettingToRegistry("", "intContextMenuOnTop", intContextMenuOnTop)
110:    WriteSettingToRegistry("", "intDueDateSchedule", CStr(intDueDateSchedule))
120:    WriteSettingToRegistry("", "strDueDateAheadDays", strDueDateAheadDays)
130:    WriteSettingToRegistry("", "intResponseDateSchedule", CStr(intResponseDateSchedule))
140:    WriteSettingToRegistry("", "strResponseDateAheadDays", strResponseDateAheadDays)
150:    WriteSettingToRegistry("", "intUseReplyTemplate", CStr(intUseReplyTemplate))
160:    WriteSettingToRegistry("", "AppliedLanguage", AppliedLanguage)
170:    WriteSettingToRegistry("", "intEmbedTicketBodyInEmailReply", CStr(intEmbedTicketBodyInEmailReply))
180:    WriteSettingToRegistry("", "intRetainImagesInEmailReply", CStr(intRetainImagesInEmailReply))
190:    WriteSettingToRegistry("", "intRetainOtherAttachmentsInEmailReply", CStr(intRetainOtherAttachmentsInEmailReply))
200:    WriteSettingToRegistry("", "intMoveProcessedEmailsTo", CStr(intMoveProcessedEmailsTo))
210:    WriteSettingToRegistry("", "strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)
220:    WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)
230:    WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)
240:    WriteSettingToRegistry("", "intAssignSelf", CStr(intAssignSelf))
250:    WriteSettingToRegistry("", "strDefaultProblemStatus", strDefaultProblemStatus)
260:    WriteSettingToRegistry("", "strDefaultProblemCategory", strDefaultProblemCategory)
270:    WriteSettingToRegistry("", "strDefaultProblemType", strDefaultProblemType)
280:    WriteSettingToRegistry("", "strDefaultSPList", strDefaultSPList)
290:    WriteSettingToRegistry("", "EmailTrackingInboxes", EmailTrackingInboxes)
300:    WriteSettingToRegistry("", "EmailTrackingSentItems", EmailTrackingSentItems)
310:    WriteSettingToRegistry("", "TrackIncomingReplies", CStr(TrackIncomingReplies))
320:    WriteSettingToRegistry("", "TrackOutgoingReplies", CStr(TrackOutgoingReplies))

330:    Err.Clear()

340:    Exit Sub
350:    subGlobalErrorHandler(Err, Erl, "SaveSettingsToLocalCache", "")

    End Sub

    ''' <summary>
    ''' Writes only the reply templates, serialized by ToStringValues, to the ReplyTemplates key
    ''' that ReadSettingsFromLocalCache reads; any error, including one from a Nothing
    ''' ReplyTemplates, is swallowed and cleared.
    ''' </summary>
    Public Sub SaveReplyTemplatesToLocalCache()

10:     On Error Resume Next
20:     WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues())
30:     Err.Clear()
    End Sub

    ''' <summary>
    ''' Stores the monitored-folder list as text under MonitoredFoldersList. There is no handler, so
    ''' objMonitoredFolderSettingsList must already exist, as ReadSettingsFromLocalCache creates it,
    ''' and any failure reaches the caller.
    ''' </summary>
    Public Sub SaveMonitoredFolderListToRegistry()
        WriteSettingToRegistry("", "MonitoredFoldersList", objMonitoredFolderSettingsList.ToStringText())
    End Sub
    ''' <summary>
    ''' Takes the short date and short time patterns of the current culture, falls back to fixed
    ''' patterns when either is empty, and joins them with a space. For en-US this gives "M/d/yyyy"
    ''' and "h:mm tt", so strDateTimeFormat becomes "M/d/yyyy h:mm tt". ReadSettingsData calls it
    ''' first, so the formats follow the culture at each load.
    ''' </summary>
    Public Sub GetDateTimeFormat()
10:     On Error GoTo L0
20:     strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
30:     If strDateFormat = "" Then strDateFormat = "M/d/yyyy"

40:     strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
50:     If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"

60:     strDateTimeFormat = strDateFormat & " " & strTimeFormat
70:     Exit Sub
' On error the three format fields may be left partly updated.
L0:
80:     subGlobalErrorHandler(Err, Erl, "Global.GetDateTimeFormat", "")

    End Sub

    ''' <summary>
    ''' Sets the team-wide fields a new settings list starts with, using -1 for switches that start
    ''' on and 0 for those that start off. Only the listed fields change; statuses, collections and
    ''' most notification switches keep what they held. Setting intUpgradedToVersion6 to -1 means a
    ''' list saved afterwards will not trigger the one-time write-back in ReadSettingsData. The
    ''' service days get 1 and 6, but the business days are not recomputed here; they are derived
    ''' only when settings are loaded.
    ''' </summary>
    Public Sub InitializeSettingsListData()
10:     On Error GoTo L0
20:     intRetainAttachmentsInSharePoint = -1
30:     intRetainImagesInSharePoint = -1
40:     intEmbedSharePointURLToOutlook = -1
        ' Unlabelled assignment that turns automatic reopening on for a new list.
        intAutoReopenTicket = -1
50:     intSharePointDataTypeForTechnician = 0
60:     intSharePointDataTypeForCaller = 1
70:     intAllowRejectWorkflow = 0
80:     intAllowUntag = -1
90:     intAllowPreFillOnTicketFromMail = -1
100:    intAutoAssignTechsCompany = -1
110:    intAutoAssignTechsProblem = -1

120:    intUpgradedToVersion6 = -1
130:    intUpgradeChoice = -1
140:    strUpgradeFoderPath = ""
150:    intUpgradeDisplayMessage = -1


        '------TeamSettings--------
160:    intRemoveTickerURLFromOutgoingMail = -1
170:    intAddTechnicianFieldToOutlookView = 0

180:    intNotifyCallerNewTicket = -1
190:    intNotifyTechnicianWhenAssigned = -1
200:    intCallerContactDataFrom = CallerContact.BusinessTelephoneNumber

210:    intAddDueDateAppointmentToTechMailbox = -1
220:    intHMTLBodyOptional = 0

230:    intTechnicianCalendarDueDateEntryMode = 1

240:    intSharePointCalendarDueDateEntryMode = 1


250:    intForwardEmailToTechniciansOnNewTicket = -1
260:    intTakeCallerInfoFromReplyTo = -1
270:    intDayServiceStart = 1
280:    intDayServiceEnd = 6
290:    Exit Sub
' Reached only on error; fields assigned before the failure keep their new values.
L0:
300:    subGlobalErrorHandler(Err, Erl, "TeamSettings.Initialize", "")
        ' Ends the method after the handler has reported the error.
        Exit Sub
    End Sub

    ''' <summary>
    ''' Loads the team settings from the SharePoint settings item and returns subGetLicense's
    ''' result, or False when no item comes back or an error reaches the handler. The stored
    ''' connection is reused only while its ServerPath matches
    ''' objMySettings.SharePointSettingsSiteURL ignoring case; otherwise a new one is created. Field
    ''' strTPS0 is the name/value block copied into the scalars, strTPS1 holds the configured mail
    ''' lists, and strTPS2 to strTPS12 hold the collections in the order SaveGlobalSettings uses.
    ''' The KB values and the category lookup are built last because both read dictionaries parsed
    ''' just before.
    ''' </summary>
    Public Function ReadSettingsData() As Boolean
10:     Dim itmSettings As ListItem = Nothing
20:     Dim strSetting As String = ""
30:     Dim blnWindowsAuthentication As Boolean = False
40:     On Error GoTo L0
50:     GetDateTimeFormat()

60:     If objSettingsDataSharePoint Is Nothing Then
70:         objSettingsDataSharePoint = New cSharePointConnection

80:     Else
90:         If LCase(objMySettings.SharePointSettingsSiteURL) <> LCase(objSettingsDataSharePoint.ServerPath) Then
100:            objSettingsDataSharePoint = New cSharePointConnection
110:        End If
120:    End If
130:    itmSettings = objSettingsDataSharePoint.GetSettingsFromSP(blnWindowsAuthentication, dtSettingsListCreatedDate)

140:    If itmSettings IsNot Nothing Then
150:        objGeneralSettings = New cGeneralSettings

160:        strSetting = itmSettings.Item("strTPS0")
170:        If strSetting <> "" Then
180:            objGeneralSettings.FromString(strSetting)
190:            ReadAllGeneralSettingsFromDictionary()

            Else
1130:           strLicenseXML = subMarkItem(False)

200:        End If

210:        objConfiguredListsMail = New cConfiguredLists
220:        strSetting = itmSettings.Item("strTPS1")
230:        If strSetting <> "" Then
240:            objConfiguredListsMail.FromString(strSetting)

250:        End If

            'ProblemCategory
260:        strSetting = itmSettings.Item("strTPS2")

270:        dicProblemCategories.FromString(strSetting, False)

            'Problem Type
280:        strSetting = itmSettings.Item("strTPS3")

290:        dicProblemTypes.FromString(strSetting)

            'Problem Status
300:        strSetting = itmSettings.Item("strTPS4")

310:        dicProblemStatuses.FromString(strSetting)

320:        strSetting = itmSettings.Item("strTPS5")

330:        objCustomLists = New cCustomLists

340:        If strSetting <> "" Then
350:            objCustomLists.FromString(strSetting)

360:        End If

            'Notification Template
380:        strSetting = itmSettings.Item("strTPS6")
390:        MessageTemplates = New cMessageTemplates
400:        If strSetting <> "" Then
410:            MessageTemplates.FromString(strSetting)
420:        End If

370:        strNotificationTemplate1 = strSetting

            'Technician
430:        strSetting = itmSettings.Item("strTPS7")
440:        dicTechnicians = New cTechnicians
450:        If strSetting <> "" Then
460:            dicTechnicians.FromString(strSetting)

470:        End If

            'Custom Field
480:        strSetting = itmSettings.Item("strTPS8")
490:        objCustomFields = New cCustomFields
500:        If strSetting <> "" Then
510:            objCustomFields.FromString(strSetting)

520:        End If

530:        strSetting = itmSettings.Item("strTPS9")

540:        objParentLists = New cParentLists
550:        If strSetting <> "" Then
560:            objParentLists.FromString(strSetting)
570:        End If

580:        strSetting = itmSettings.Item("strTPS10")
590:        objParentChildLists = New cParentChildLists
600:        objParentChildLists.FromString(strSetting)

620:        SLAs = New cSLAs
            ' SLAs is created before this check, so an item without a strTPS11 field still leaves
            ' an empty collection rather than the previous one.
            If itmSettings.FieldValues.ContainsKey("strTPS11") Then
610:            strSetting = itmSettings.Item("strTPS11")
630:            SLAs.FromString(strSetting)
            End If

650:        dicCompanies = New cCompanies
            ' Companies follow the same rule with strTPS12; after them, the upgrade write-back
            ' runs only when the general settings returned 0 for intUpgradedToVersion6.
            If itmSettings.FieldValues.ContainsKey("strTPS12") Then
640:            strSetting = itmSettings.Item("strTPS12")
660:            dicCompanies.FromString(strSetting)

            End If
670:        ReadKBSettings()
680:        LoadProblemTypeCollection()
690:        If intUpgradedToVersion6 = 0 Then
700:            intUpgradedToVersion6 = -1
710:            SaveOtherSettingsToSharePointItem()
720:        End If
730:        Return subGetLicense()
740:    End If
750:    Exit Function
' Errors anywhere in the load, including in the upgrade write-back, end here and the function
' returns False.
L0:
760:    subGlobalErrorHandler(Err, Erl, "Global.ReadSettingsData", "")

    End Function


    ''' <summary>
    ''' Rebuilds problemCategoryTypes from scratch: each category name is trimmed and decoded, given
    ''' a new cSingleList of that name, filled from GetProblemTypesStringForACategory, and added
    ''' under that name. When two categories decode to the same name, the first one is kept. For
    ''' categories "Hardware" and "Software" the dictionary ends with two entries, each holding only
    ''' its own types. Finally objProblemTypesAllList is replaced with every type from
    ''' dicProblemTypes. It must run after both problem dictionaries are loaded, which both load
    ''' paths ensure.
    ''' </summary>
    Public Sub LoadProblemTypeCollection()

        ' Holds the trimmed, decoded category name that serves both as the list name and as the
        ' dictionary key.
        Dim strProblemCategory As String
        Dim ProblemType() As cSingleList
        Dim intCounter As Integer

50:     On Error GoTo L0
60:     If problemCategoryTypes Is Nothing Then problemCategoryTypes = New Dictionary(Of String, cSingleList)
70:     problemCategoryTypes.Clear()

80:     If dicProblemCategories.dicList.Count > 0 Then
90:         ReDim ProblemType(dicProblemCategories.dicList.Count - 1)
100:        For Each objCategory As cHourlyRate In dicProblemCategories.dicList.Values
110:            strProblemCategory = DecodeValue(Trim$(objCategory.Name))
120:            ProblemType(intCounter) = New cSingleList
130:            ProblemType(intCounter).ListName = strProblemCategory
140:            ProblemType(intCounter).FromString(GetProblemTypesStringForACategory(strProblemCategory))

150:            If problemCategoryTypes.ContainsKey(strProblemCategory) = False Then
160:                problemCategoryTypes.Add(strProblemCategory, ProblemType(intCounter))
170:            End If
180:        Next
190:    Else
200:        ReDim ProblemType(0)
210:    End If

220:    objProblemTypesAllList = dicProblemTypes.ToAllProblemTypes


230:    Exit Sub
' On error the lookup may hold only the categories processed before the failure.
L0:
240:    subGlobalErrorHandler(Err, Erl, "Global.LoadProblemTypeCollection", "")
    End Sub
    ''' <summary>
    ''' Joins, with ":", the names of every problem type whose ProblemCategory equals strCategory
    ''' ignoring case, keeping the order of dicProblemTypes. With types Printer/Jam, printer/Toner
    ''' and Network/DNS, asking for "Printer" returns "Jam:Toner". No match or an empty type
    ''' collection gives an empty string, and a Nothing dicProblemTypes returns an empty string at
    ''' once. The colon-joined result is what cSingleList.FromString receives in
    ''' LoadProblemTypeCollection.
    ''' </summary>
    Public Function GetProblemTypesStringForACategory(ByVal strCategory As String) As String
10:     Dim strProblemType As String = ""


30:     On Error GoTo L0
40:     If dicProblemTypes Is Nothing Then Return ""
        ' Entries that are Nothing inside the collection are skipped rather than compared.
        Dim objTypes As cProblemType
50:     If dicProblemTypes.dicList.Count > 0 Then
60:         For Each objTypes In dicProblemTypes.dicList.Values
70:             On Error GoTo L0
80:             If objTypes IsNot Nothing Then
90:                 If LCase(objTypes.ProblemCategory) = LCase(strCategory) Then
100:                    If strProblemType <> "" Then
110:                        strProblemType = strProblemType & ":" & objTypes.ProblemType
120:                    Else
130:                        strProblemType = objTypes.ProblemType
140:                    End If
150:                End If
160:            End If

170:        Next
180:    End If
190:    GetProblemTypesStringForACategory = strProblemType
200:    objTypes = Nothing

210:    Exit Function
' After the handler the function returns Nothing, because the result is assigned only once the
' loop has finished.
L0:
220:    subGlobalErrorHandler(Err, Erl, "Global.GetProblemTypesStringForACategory", "")
    End Function


    ''' <summary>
    ''' Copies the KB list site, name, GUID and field mapping out of the general settings block,
    ''' then builds ProblemCategoriesList and ProblemTypesList by splitting the "|"-joined text of
    ''' the problem dictionaries. ReadSettingsData calls it after strTPS0 to strTPS4 are parsed,
    ''' because it reads both objGeneralSettings and the problem dictionaries.
    ''' </summary>
    Private Sub ReadKBSettings()
10:     On Error GoTo L0
20:     With objGeneralSettings
30:         KBListSiteURL = .GetValue("KBListURL", vbString)
40:         KBListName = .GetValue("KBListName", vbString)
50:         KBListGUID = .GetValue("KBListGUID", vbString)
60:         Dim strMappingKB As String = .GetValue("MappingKB", vbString)
70:         KBMapping.FromString(strMappingKB)

            'Other Settings
80:         Dim strProblemCategories As String = Me.dicProblemCategories.ToString2("|")
90:         ProblemCategoriesList = New List(Of String)(Split(strProblemCategories, "|"))

100:        Dim strProblemTypes As String = Me.dicProblemTypes.ToString2("|")
110:        ProblemTypesList = New List(Of String)(Split(strProblemTypes, "|"))

120:    End With
        ' Keeps the handler below from running on success.
        Exit Sub
' On error the two problem name lists may still hold their earlier contents.
L0:
130:    subGlobalErrorHandler(Err, Erl, "Global.ReadKBSettings", "")
    End Sub


    ''' <summary>
    ''' Copies every team-wide value from the general settings block into its field, using the same
    ''' key names SaveAllGeneralSettingsFromDictionary writes. It also pushes the send/receive
    ''' switch into mOutlookCode, derives the business days as service day plus one, and parses the
    ''' service hour strings into the DateTime fields. The KB keys are left to ReadKBSettings. Last,
    ''' strLicenseXML is decrypted from the titLinfo value and falls back to subMarkItem(False) when
    ''' that is empty.
    ''' </summary>
    Private Sub ReadAllGeneralSettingsFromDictionary()
10:     On Error GoTo L0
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
140:        intAutoAssignTechsCompany = .GetValue("intAutoAssignTechsCompany", VariantType.Integer)
150:        intAutoAssignTechsProblem = .GetValue("intAutoAssignTechsProblem", VariantType.Integer)
180:        intAllowRejectWorkflow = .GetValue("intAllowRejectWorkflow", VariantType.Integer)
190:        intAllowUntag = .GetValue("intAllowUntag", VariantType.Integer)
200:        intAllowPreFillOnTicketFromMail = .GetValue("intAllowPreFillOnTicketFromMail", VariantType.Integer)
210:        intAllowOwnProblemCategoryTypeValue = .GetValue("intAllowOwnProblemCategoryTypeValue", VariantType.Integer)
220:        intAllowOwnProblemStatusValue = .GetValue("intAllowOwnProblemStatusValue", VariantType.Integer)
230:        intSharePointDataTypeForTechnician = .GetValue("intSharePointDataTypeForTechnician", VariantType.Integer)
240:        intSharePointDataTypeForCaller = .GetValue("intSharePointDataTypeForCaller", VariantType.Integer)
250:        intOpenTicketInMode = .GetValue("intOpenTicketInMode", VariantType.Integer)
260:        strThreadColorFont = .GetValue("strThreadColorFont", VariantType.String)
270:        strThreadColorBG = .GetValue("strThreadColorBG", VariantType.String)
            ' Unlabelled read whose key matches the one SaveAllGeneralSettingsFromDictionary
            ' writes.
            intAllowHelpdeskActionOnMultipleTickets = .GetValue("intAllowHelpdeskActionOnMultipleTickets", VariantType.Integer)
            ' Numeric count read with the same integer type as the switches.
            intMultipleTicketsPreFillingCount = .GetValue("intMultipleTicketsPreFillingCount", VariantType.Integer)
            ' Companies-only switch, also mirrored to the registry by SaveTeamSettingsToRegistry.
            intProcessFromCompaniesListOnly = .GetValue("intProcessFromCompaniesListOnly", VariantType.Integer)

280:        intEmbedSharePointURLToOutlook = .GetValue("intEmbedSharePointURLToOutlook", VariantType.Integer)

290:        intAutoReopenTicket = .GetValue("intAutoReopenTicket", VariantType.Integer)
300:        intRemoveTickerURLFromOutgoingMail = .GetValue("intRemoveTickerURLFromOutgoingMail", VariantType.Integer)
310:        intAddTechnicianFieldToOutlookView = .GetValue("intAddTechnicianFieldToOutlookView", VariantType.Integer)
320:        intAccountOutgoingMails = .GetValue("intAccountOutgoingMails", VariantType.Integer)
330:        strCommonAccount = .GetValue("strCommonAccount", VariantType.String)

340:        strStatusForResolvedTicket = .GetValue("strStatusForResolvedTicket", VariantType.String)
350:        strStatusForReopenedTicket = .GetValue("strStatusForReopenedTicket", VariantType.String)
360:        strStatusForRejectedTicket = .GetValue("strStatusForRejectedTicket", VariantType.String)
370:        strStatusOfTicketOnReplyReceived = .GetValue("strStatusOfTicketOnReplyReceived", VariantType.String)
380:        strStatusOfTicketOnReplySent = .GetValue("strStatusOfTicketOnReplySent", VariantType.String)

390:        intAddDueDateAppointmentToTechMailbox = .GetValue("intAddDueDateAppointmentToTechMailbox", VariantType.Integer)
400:        intHMTLBodyOptional = .GetValue("intHMTLBodyOptional", VariantType.Integer)

410:        intTechnicianCalendarDueDateEntryMode = .GetValue("intTechnicianCalendarDueDateEntryMode", VariantType.Integer)

420:        intMaintainDueDateSchedulesInSharePointCalendar = .GetValue("intMaintainDueDateSchedulesInSharePointCalendar", VariantType.Integer)
430:        DueDateSharePointCalendarListSiteURL = .GetValue("DueDateSharePointCalendarListSiteURL", VariantType.String)
440:        DueDateSharePointCalendarListName = .GetValue("DueDateSharePointCalendarListName", VariantType.String)
450:        DueDateSharePointCalendarListGUID = .GetValue("DueDateSharePointCalendarListGUID", VariantType.String)
460:        intSharePointCalendarDueDateEntryMode = .GetValue("intSharePointCalendarDueDateEntryMode", VariantType.Integer)
470:        intAutoSaveCallersInSharePointContactsList = .GetValue("intAutoSaveCallersInSharePointContactsList", VariantType.Integer)
480:        intEnableSharePointContactsList = .GetValue("intEnableSharePointContactsList", VariantType.Integer)

490:        SharePointContactsListSiteURL = .GetValue("SharePointContactsListSiteURL", VariantType.String)
500:        SharePointContactsListName = .GetValue("SharePointContactsListName", VariantType.String)
510:        SharePoinContactsListGUID = .GetValue("SharePoinContactsListGUID", VariantType.String)

520:        intNotifyCallerWhenTicketIsResolved = .GetValue("intNotifyCallerWhenTicketIsResolved", VariantType.Integer)
530:        intNotifyCallerWhenTicketIsRejected = .GetValue("intNotifyCallerWhenTicketIsRejected", VariantType.Integer)
540:        intNotifyCallerNewTicket = .GetValue("intNotifyCallerNewTicket", VariantType.Integer)
550:        intNotifyTechnicianOnTicketDueDateLapsed = .GetValue("intNotifyTechnicianOnTicketDueDateLapsed", VariantType.Integer)
560:        intNotifyTechnicianReplyReceived = .GetValue("intNotifyTechnicianReplyReceived", VariantType.Integer)
570:        intNotifyTechnicianWhenAssigned = .GetValue("intNotifyTechnicianWhenAssigned", VariantType.Integer)
580:        intNotifyTechnicianOnTicketReopening = .GetValue("intNotifyTechnicianOnTicketReopening", VariantType.Integer)
590:        intNotifyTechniciansOnNewKB = .GetValue("intNotifyTechniciansOnNewKB", VariantType.Integer)
600:        intNotifyTechniciansOnRespondDateLapsed = .GetValue("intNotifyTechniciansOnRespondDateLapsed", VariantType.Integer)

610:        intNotifySupervisorsOnTicketRejection = .GetValue("intNotifySupervisorsOnTicketRejection", VariantType.Integer)

620:        intNotifySupervisorsOnAssignment = .GetValue("intNotifySupervisorsOnAssignment", VariantType.Integer)

630:        intNotifySupervisorsOnTicketReopening = .GetValue("intNotifySupervisorsOnTicketReopening", VariantType.Integer)

640:        intNotifySupervisorsOnReplyReceivedFromCaller = .GetValue("intNotifySupervisorsOnReplyReceivedFromCaller", VariantType.Integer)

650:        intNotifySupervisorsOnSLABreachDueDate = .GetValue("intNotifySupervisorsOnSLABreachDueDate", VariantType.Integer)
660:        intNotifySupervisorsOnSLABreachRespondDate = .GetValue("intNotifySupervisorsOnSLABreachRespondDate", VariantType.Integer)

670:        intNotifySupervisorsOnTicketCompletion = .GetValue("intNotifySupervisorsOnTicketCompletion", VariantType.Integer)

680:        intNotifyStakeHoldersOnNewTicket = .GetValue("intNotifyStakeHoldersOnNewTicket", VariantType.Integer)
690:        strNotifyStakeHoldersOnNewTicket = .GetValue("strNotifyStakeHoldersOnNewTicket", VariantType.String)

700:        intNotifyStakeHoldersOnDueDateLapsed = .GetValue("intNotifyStakeHoldersOnDueDateLapsed", VariantType.Integer)
710:        strNotifyStakeHoldersOnDueDateLapsed = .GetValue("strNotifyStakeHoldersOnDueDateLapsed", VariantType.String)

720:        intNotifyStakeHoldersOnRespondDateLapse = .GetValue("intNotifyStakeHoldersOnRespondDateLapse", VariantType.Integer)
730:        strNotifyStakeHoldersOnRespondDateLapse = .GetValue("strNotifyStakeHoldersOnRespondDateLapse", VariantType.String)

740:        intNotifyStakeHoldersOnTicketCompletion = .GetValue("intNotifyStakeHoldersOnTicketCompletion", VariantType.Integer)
750:        strNotifyStakeHoldersOnTicketCompletion = .GetValue("strNotifyStakeHoldersOnTicketCompletion", VariantType.String)


760:        intCallerContactDataFrom = CInt(.GetValue("intCallerContactDataFrom", VariantType.Integer))

770:        intDisableNotificationToCallerIfNoTechnicianAssigned = .GetValue("intDisableNotificationToCallerIfNoTechnicianAssigned", VariantType.Integer)
            '----------- Respond By ---
780:        intRespondDateLapseCheck = .GetValue("intRespondDateLapseCheck", VariantType.Integer)
790:        intRespondDateCustomHours = .GetValue("intRespondDateCustomHours", VariantType.Integer)

800:        intTakeCallerInfoFromReplyTo = .GetValue("intTakeCallerInfoFromReplyTo", VariantType.Integer)

810:        intUseGlobalSettingForProcessedEmailWorkflow = .GetValue("intUseGlobalSettingForProcessedEmailWorkflow", VariantType.Integer)
820:        intMoveProcessedEmailsTo = .GetValue("intMoveProcessedEmailsTo", VariantType.Integer)
830:        strMoveProcessedEmailsToFolder = .GetValue("strMoveProcessedEmailsToFolder", VariantType.String)
840:        strMoveProcessedEmailsToFolderEntryID = .GetValue("strMoveProcessedEmailsToFolderEntryID", VariantType.String)
850:        strMoveProcessedEmailsToFolderStoreID = .GetValue("strMoveProcessedEmailsToFolderStoreID", VariantType.String)

860:        intClickSendReceived = .GetValue("intClickSendReceived", VariantType.Integer)
870:        mOutlookCode.intHackSendReceivedButton = intClickSendReceived

880:        intForwardEmailToTechniciansOnNewTicket = .GetValue("intForwardEmailToTechniciansOnNewTicket", VariantType.Integer)

890:        intDontNotifySelf = .GetValue("intDontNotifySelf", VariantType.Integer)

900:        intDueDateLapseCheck = .GetValue("intDueDateLapseCheck", VariantType.Integer)

910:        intDueDateCustomHours = .GetValue("intDueDateCustomHours", VariantType.Integer)

920:        intRateToTakeInStatistics = .GetValue("intRateToTakeInStatistics", VariantType.Integer)
930:        strFixedRate = .GetValue("strFixedRate", VariantType.String)
940:        intTakeRateAs = .GetValue("intTakeRateAs", VariantType.Integer)
950:        strTakeRateAsCustom = .GetValue("strTakeRateAsCustom", VariantType.String)
960:        intTakeTimeSpentAs = .GetValue("intTakeTimeSpentAs", VariantType.Integer)

970:        FormLogoPath = .GetValue("FormLogoPath", VariantType.String)

980:        intCallerContactDataFrom = .GetValue("intCallerContactDataFrom", VariantType.Integer)

990:        intDayServiceStart = .GetValue("intDayServiceStart", VariantType.Integer)
1000:       intDayServiceEnd = .GetValue("intDayServiceEnd", VariantType.Integer)
1010:       intBusinessDayStart = intDayServiceStart + 1
1020:       intBusinessDayEnd = intDayServiceEnd + 1
1030:       intServiceHoursEnabled = .GetValue("intServiceHoursEnabled", VariantType.Integer)
1040:       strServiceHourStart = .GetValue("strServiceHourStart", VariantType.String)
1050:       strServiceHourEnd = .GetValue("strServiceHourEnd", VariantType.String)
1060:       dteServiceHourStart = .GetValue("strServiceHourStart", VariantType.Date)
1070:       dteServiceHourEnd = .GetValue("strServiceHourEnd", VariantType.Date)
1080:       intSupervisorsOptionToUse = .GetValue("intSupervisorsOptionToUse", VariantType.Integer)
1090:       strSLASupervisors = .GetValue("strSLASupervisors", VariantType.String)

1100:   End With
1110:   strLicenseXML = fncDecrypt(objGeneralSettings.GetValue("titLinfo", VariantType.String))
1120:   If strLicenseXML = "" Then
1130:       strLicenseXML = subMarkItem(False)
1140:   End If
1150:   Exit Sub
' ReadSettingsData sets strLicenseXML from subMarkItem(False) itself when strTPS0 is empty, so
' strLicenseXML is assigned on both paths unless an error ends this method first.
L0:
1160:   subGlobalErrorHandler(Err, Erl, "Global.ReadAllGeneralSettingsFromDictionary", "")

    End Sub

    ''' <summary>
    ''' Puts the KB site, name, GUID and mapping into the general settings block, then writes the
    ''' whole block to strTPS0 and returns the result of that write. The whole block goes out, so
    ''' other values changed in objGeneralSettings since the last save are written too. No registry
    ''' mirror follows, unlike SaveOtherSettingsToSharePointItem.
    ''' </summary>
    Public Function SaveKBSettings() As Boolean

10:     On Error GoTo L0
20:     With objGeneralSettings

30:         .SetValue("KBListURL", KBListSiteURL)
40:         .SetValue("KBListName", KBListName)
50:         .SetValue("KBListGUID", KBListGUID)
60:         .SetValue("MappingKB", KBMapping.ToStringText())
70:     End With

100:    Return saveValueToSharePointField("strTPS0", objGeneralSettings.ToStringText())
' On error the function returns False and strTPS0 is left as it was before the failing step.
L0:
120:    subGlobalErrorHandler(Err, Erl, "Global.SaveKBSettings", "")

    End Function

    ''' <summary>
    ''' Copies the fields into objGeneralSettings under the same keys
    ''' ReadAllGeneralSettingsFromDictionary reads; nothing is persisted here. Keys it does not set,
    ''' such as the KB values and titLinfo, keep whatever the block held, so they survive the next
    ''' strTPS0 write as long as the block was loaded from SharePoint first.
    ''' </summary>
    Public Sub SaveAllGeneralSettingsFromDictionary()

10:     On Error GoTo L0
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
120:        .SetValue("intAllowHelpdeskActionOnMultipleTickets", intAllowHelpdeskActionOnMultipleTickets)
130:        .SetValue("intMultipleTicketsPreFillingCount", intMultipleTicketsPreFillingCount)
140:        .SetValue("intProcessFromCompaniesListOnly", intProcessFromCompaniesListOnly)
150:        .SetValue("intAutoReopenTicket", intAutoReopenTicket)

160:        .SetValue("intAllowUntag", intAllowUntag)
170:        .SetValue("intAllowRejectWorkflow", intAllowRejectWorkflow)
180:        .SetValue("intAutoAssignTechsCompany", intAutoAssignTechsCompany)
190:        .SetValue("intAutoAssignTechsProblem", intAutoAssignTechsProblem)

200:        .SetValue("intAllowPreFillOnTicketFromMail", intAllowPreFillOnTicketFromMail)
210:        .SetValue("intOpenTicketInMode", intOpenTicketInMode)
220:        .SetValue("intProblemDropDownAutoUpdateChoiceFields", intProblemDropDownAutoUpdateChoiceFields)
230:        .SetValue("intCustomDropDownAutoUpdateChoiceFields", intCustomDropDownAutoUpdateChoiceFields)
240:        .SetValue("strThreadColorFont", strThreadColorFont)
250:        .SetValue("strThreadColorBG", strThreadColorBG)
260:        .SetValue("intAllowOwnProblemCategoryTypeValue", intAllowOwnProblemCategoryTypeValue)
270:        .SetValue("intAllowOwnProblemStatusValue", intAllowOwnProblemStatusValue)

280:        .SetValue("intSharePointDataTypeForTechnician", intSharePointDataTypeForTechnician)
290:        .SetValue("intSharePointDataTypeForCaller", intSharePointDataTypeForCaller)

300:        .SetValue("intNotifyCallerWhenTicketIsResolved", intNotifyCallerWhenTicketIsResolved)
310:        .SetValue("intNotifyCallerWhenTicketIsRejected", intNotifyCallerWhenTicketIsRejected)
320:        .SetValue("intNotifyCallerNewTicket", intNotifyCallerNewTicket)
330:        .SetValue("intNotifyTechnicianOnTicketReopening", intNotifyTechnicianOnTicketReopening)
340:        .SetValue("intNotifyTechniciansOnRespondDateLapsed", intNotifyTechniciansOnRespondDateLapsed)
350:        .SetValue("intNotifyTechniciansOnNewKB", intNotifyTechniciansOnNewKB)
360:        .SetValue("intNotifyTechnicianReplyReceived", intNotifyTechnicianReplyReceived)
370:        .SetValue("intNotifyTechnicianWhenAssigned", intNotifyTechnicianWhenAssigned)

380:        .SetValue("intNotifyTechnicianOnTicketDueDateLapsed", intNotifyTechnicianOnTicketDueDateLapsed)
390:        .SetValue("intNotifySupervisorsOnTicketRejection", intNotifySupervisorsOnTicketRejection)

400:        .SetValue("intNotifySupervisorsOnAssignment", intNotifySupervisorsOnAssignment)
410:        .SetValue("intNotifySupervisorsOnTicketReopening", intNotifySupervisorsOnTicketReopening)
420:        .SetValue("intNotifySupervisorsOnReplyReceivedFromCaller", intNotifySupervisorsOnReplyReceivedFromCaller)
430:        .SetValue("intNotifySupervisorsOnSLABreachDueDate", intNotifySupervisorsOnSLABreachDueDate)
440:        .SetValue("intNotifySupervisorsOnSLABreachRespondDate", intNotifySupervisorsOnSLABreachRespondDate)

450:        .SetValue("intNotifySupervisorsOnTicketCompletion", intNotifySupervisorsOnTicketCompletion)

460:        .SetValue("intNotifyStakeHoldersOnNewTicket", intNotifyStakeHoldersOnNewTicket)
470:        .SetValue("strNotifyStakeHoldersOnNewTicket", strNotifyStakeHoldersOnNewTicket)

480:        .SetValue("intNotifyStakeHoldersOnDueDateLapsed", intNotifyStakeHoldersOnDueDateLapsed)
490:        .SetValue("strNotifyStakeHoldersOnDueDateLapsed", strNotifyStakeHoldersOnDueDateLapsed)

500:        .SetValue("intNotifyStakeHoldersOnRespondDateLapse", intNotifyStakeHoldersOnRespondDateLapse)
510:        .SetValue("strNotifyStakeHoldersOnRespondDateLapse", strNotifyStakeHoldersOnRespondDateLapse)

520:        .SetValue("intNotifyStakeHoldersOnTicketCompletion", intNotifyStakeHoldersOnTicketCompletion)
530:        .SetValue("strNotifyStakeHoldersOnTicketCompletion", strNotifyStakeHoldersOnTicketCompletion)

540:        .SetValue("intCallerContactDataFrom", CStr(intCallerContactDataFrom))

550:        .SetValue("intDisableNotificationToCallerIfNoTechnicianAssigned", intDisableNotificationToCallerIfNoTechnicianAssigned)
560:        .SetValue("intTakeCallerInfoFromReplyTo", intTakeCallerInfoFromReplyTo)

570:        .SetValue("intUseGlobalSettingForProcessedEmailWorkflow", intUseGlobalSettingForProcessedEmailWorkflow)

            '------------------------ Respond Date ------------------------
580:        .SetValue("intRespondDateLapseCheck", intRespondDateLapseCheck)
590:        .SetValue("intRespondDateCustomHours", intRespondDateCustomHours)

600:        .SetValue("intMoveProcessedEmailsTo", intMoveProcessedEmailsTo)
610:        .SetValue("strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)
620:        .SetValue("strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)
630:        .SetValue("strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)

640:        .SetValue("intClickSendReceived", intClickSendReceived)

650:        .SetValue("intForwardEmailToTechniciansOnNewTicket", intForwardEmailToTechniciansOnNewTicket)
660:        .SetValue("intDontNotifySelf", intDontNotifySelf)
670:        .SetValue("intDueDateLapseCheck", intDueDateLapseCheck)
680:        .SetValue("intDueDateCustomHours", intDueDateCustomHours)

690:        .SetValue("intRemoveTickerURLFromOutgoingMail", intRemoveTickerURLFromOutgoingMail)

700:        .SetValue("intAddTechnicianFieldToOutlookView", intAddTechnicianFieldToOutlookView)
710:        .SetValue("intAccountOutgoingMails", intAccountOutgoingMails)
720:        .SetValue("strCommonAccount", strCommonAccount)

730:        .SetValue("strStatusForResolvedTicket", strStatusForResolvedTicket)
740:        .SetValue("strStatusForReopenedTicket", strStatusForReopenedTicket)
750:        .SetValue("strStatusForRejectedTicket", strStatusForRejectedTicket)
760:        .SetValue("strStatusOfTicketOnReplyReceived", strStatusOfTicketOnReplyReceived)
770:        .SetValue("strStatusOfTicketOnReplySent", strStatusOfTicketOnReplySent)
780:        .SetValue("intAddDueDateAppointmentToTechMailbox", intAddDueDateAppointmentToTechMailbox)
790:        .SetValue("intHMTLBodyOptional", intHMTLBodyOptional)

800:        .SetValue("intSharePointCalendarDueDateEntryMode", intSharePointCalendarDueDateEntryMode)
810:        .SetValue("intTechnicianCalendarDueDateEntryMode", intTechnicianCalendarDueDateEntryMode)

820:        .SetValue("intMaintainDueDateSchedulesInSharePointCalendar", intMaintainDueDateSchedulesInSharePointCalendar)
830:        .SetValue("DueDateSharePointCalendarListSiteURL", DueDateSharePointCalendarListSiteURL)
840:        .SetValue("DueDateSharePointCalendarListName", DueDateSharePointCalendarListName)
850:        .SetValue("DueDateSharePointCalendarListGUID", DueDateSharePointCalendarListGUID)

860:        .SetValue("intAutoSaveCallersInSharePointContactsList", intAutoSaveCallersInSharePointContactsList)


870:        .SetValue("intEnableSharePointContactsList", intEnableSharePointContactsList)
880:        .SetValue("SharePointContactsListSiteURL", SharePointContactsListSiteURL)
890:        .SetValue("SharePointContactsListName", SharePointContactsListName)
900:        .SetValue("SharePoinContactsListGUID", SharePoinContactsListGUID)

910:        .SetValue("intRateToTakeInStatistics", intRateToTakeInStatistics)
920:        .SetValue("strFixedRate", strFixedRate)
930:        .SetValue("intTakeRateAs", intTakeRateAs)
940:        .SetValue("strTakeRateAsCustom", strTakeRateAsCustom)
950:        .SetValue("intTakeTimeSpentAs", intTakeTimeSpentAs)
960:        .SetValue("FormLogoPath", FormLogoPath)
970:        .SetValue("intCallerContactDataFrom", CStr(intCallerContactDataFrom))

980:        .SetValue("intDayServiceStart", intDayServiceStart)
990:        .SetValue("intDayServiceEnd", intDayServiceEnd)

1000:       .SetValue("intServiceHoursEnabled", intServiceHoursEnabled)
1010:       .SetValue("strServiceHourStart", strServiceHourStart)
1020:       .SetValue("strServiceHourEnd", strServiceHourEnd)
1030:       .SetValue("intSupervisorsOptionToUse", intSupervisorsOptionToUse)
1040:       .SetValue("strSLASupervisors", strSLASupervisors)
1050:   End With
        ' Keeps the handler below from running on success.
        Exit Sub
' On error the block holds the values copied before the failure.
L0:
1060:   subGlobalErrorHandler(Err, Erl, "Global.SaveAllGeneralSettingsFromDictionary", "")

    End Sub

    ''' <summary>
    ''' Refreshes objGeneralSettings from the fields, writes the block to strTPS0, then mirrors
    ''' everything to the registry. The return value is the result of the SharePoint write alone;
    ''' the registry mirror runs whatever that result was, and is skipped only when an error jumps
    ''' to the handler.
    ''' </summary>
    Public Function SaveOtherSettingsToSharePointItem() As Boolean
10:     On Error GoTo L0

20:     'save the same to SharePoint Item Field

30:     SaveAllGeneralSettingsFromDictionary()
50:     SaveOtherSettingsToSharePointItem = saveValueToSharePointField("strTPS0", objGeneralSettings.ToStringText())
60:     SaveTeamSettingsToRegistry()
70:     Exit Function
' On error the function returns False, and the registry mirror is skipped if the failure came
' before it.
L0:
80:     subGlobalErrorHandler(Err, Erl, "Global.SaveOtherSettingsToSharePointItem", "")

    End Function

    ''' <summary>
    ''' Runs SaveOtherSettingsToSharePointItem and drops its result, so callers cannot tell whether
    ''' the SharePoint write succeeded.
    ''' </summary>
    Public Sub SaveInitialSettings()
10:     On Error GoTo L0
20:     SaveOtherSettingsToSharePointItem()
30:     Exit Sub
' Reached only if the call itself raises an error back into this method.
L0:
40:     subGlobalErrorHandler(Err, Erl, "Global.SaveInitialSettings", "")

    End Sub

    ''' <summary>
    ''' Saves one collection to its SharePoint field and then mirrors all settings to the registry
    ''' through SaveConfiguredList. The index picks the field: 0 categories to strTPS2, 1 types to
    ''' strTPS3, 2 statuses to strTPS4, 3 custom lists to strTPS5, 4 message templates to strTPS6, 5
    ''' technicians to strTPS7, 6 custom fields to strTPS8, 7 parent lists to strTPS9, 8
    ''' parent-child lists to strTPS10, 9 SLAs to strTPS11 and 10 companies to strTPS12. Any other
    ''' value saves nothing.
    ''' </summary>
    Public Sub SaveGlobalSettings(ByVal intListType As Integer)

10:     On Error GoTo L0
20:     If intListType = 0 Then
30:         SaveConfiguredList("strTPS2", dicProblemCategories.ToStringText)
40:     ElseIf intListType = 1 Then
50:         SaveConfiguredList("strTPS3", dicProblemTypes.ToStringText)
60:     ElseIf intListType = 2 Then
70:         SaveConfiguredList("strTPS4", dicProblemStatuses.ToStringText)
80:     ElseIf intListType = 3 Then
90:         SaveConfiguredList("strTPS5", objCustomLists.ToStringValues)
100:    ElseIf intListType = 4 Then
110:        SaveConfiguredList("strTPS6", MessageTemplates.ToStringValues)
120:    ElseIf intListType = 5 Then
130:        SaveConfiguredList("strTPS7", dicTechnicians.ToStringText)
140:    ElseIf intListType = 6 Then
150:        SaveConfiguredList("strTPS8", objCustomFields.ToStringText)
160:    ElseIf intListType = 7 Then
170:        SaveConfiguredList("strTPS9", objParentLists.ToStringValues)
180:    ElseIf intListType = 8 Then
190:        SaveConfiguredList("strTPS10", objParentChildLists.ToStringText)
200:    ElseIf intListType = 9 Then
210:        SaveConfiguredList("strTPS11", SLAs.ToStringText)
        ElseIf intListType = 10 Then
            ' Companies go to strTPS12, the same field ReadSettingsData reads only when the item
            ' carries it.
            SaveConfiguredList("strTPS12", dicCompanies.ToStringText)
220:    End If
230:    Exit Sub
' On error nothing further is saved and no result is reported.
L0:
240:    subGlobalErrorHandler(Err, Erl, "Global.SaveAll", "")

    End Sub


    ''' <summary>
    ''' For each configured mail list, collects single-choice schema updates keyed by internal field
    ''' name and sends them in one batch per list. The flags pick which choice sets are refreshed;
    ''' ServiceLevel is added only when the list's field text contains "ServiceLevel", and
    ''' Importance gets the fixed High, Normal and Low choices once a choice update has been flagged
    ''' and the list's fields mention Importance. The shared objSelectedConfigureList is pointed at
    ''' the current list before its field names are looked up. Category and type changes are then
    ''' also pushed to the KB list when its site URL and name are set.
    ''' </summary>
    Public Sub UpdateChoiceListsToSharePoint(blnIncludeProblemCategory As Boolean, blnIncludeProblemType As Boolean, blnIncludeStatus As Boolean, blnIncludeSLA As Boolean)

10:     Dim blnChoiceUpdate As Boolean = False
20:     Dim varList As List(Of String) = Nothing
30:     Dim strSPField As String = ""
60:     On Error GoTo L0

80:     For Each objSingleConfigureList As cConfiguredList In objConfiguredListsMail.DicList.Values
90:         Dim dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)
100:        objSharePoint = Nothing
110:        objSelectedConfigureList = objSingleConfigureList
120:        If blnIncludeProblemCategory Then
130:            blnChoiceUpdate = True
140:            strSPField = GetSharePointFieldName("ProblemCategory")
150:            varList = dicProblemCategories.ToListofString
160:            Dim oSPFieldUpdate As New SPFieldUpdate
170:            With oSPFieldUpdate
180:                .InternalName = strSPField
190:                .DataType = FieldType.Choice
200:                .ChoiceList = varList
210:                .MultipleValues = False
220:                .FillInChoice = objTeamSettings.intAllowOwnProblemCategoryTypeValue
230:                .blnMultiSelect = False
240:            End With
                ' A field name already in the dictionary keeps its first update, so duplicate
                ' names produce a single schema change.
                If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
250:                dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
260:            End If
270:        End If

280:        If blnIncludeProblemType Then
290:            blnChoiceUpdate = True
300:            strSPField = GetSharePointFieldName("ProblemType")
310:            varList = dicProblemTypes.ToListOfString
320:            Dim oSPFieldUpdate As New SPFieldUpdate
330:            With oSPFieldUpdate
340:                .InternalName = strSPField
350:                .DataType = FieldType.Choice
360:                .ChoiceList = varList
370:                .MultipleValues = False
380:                .FillInChoice = objTeamSettings.intAllowOwnProblemCategoryTypeValue
390:                .blnMultiSelect = False
400:            End With
                ' Problem types reuse the category fill-in switch, so both fields allow or refuse
                ' free text together.
                If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
410:                dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
420:            End If
430:        End If
440:        If blnIncludeStatus Then
450:            blnChoiceUpdate = True
460:            strSPField = GetSharePointFieldName("ProblemStatus")
470:            varList = dicProblemStatuses.ToListOfString
480:            Dim oSPFieldUpdate As New SPFieldUpdate
490:            With oSPFieldUpdate
500:                .InternalName = strSPField
510:                .DataType = FieldType.Choice
520:                .ChoiceList = varList
530:                .MultipleValues = False
540:                .FillInChoice = objTeamSettings.intAllowOwnProblemStatusValue
550:                .blnMultiSelect = False
560:            End With
                ' Statuses take their fill-in flag from the status switch instead of the category
                ' one.
                If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
570:                dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
580:            End If
590:        End If

600:        If blnIncludeSLA Then
610:            If InStr(objSingleConfigureList.strFields, "ServiceLevel") > 0 Then
620:                blnChoiceUpdate = True
630:                strSPField = GetSharePointFieldName("ServiceLevel")
640:                varList = SLAs.ToListOfString
650:                Dim oSPFieldUpdate As New SPFieldUpdate
660:                With oSPFieldUpdate
670:                    .InternalName = strSPField
680:                    .DataType = FieldType.Choice
690:                    .ChoiceList = varList
700:                    .MultipleValues = False
710:                    .FillInChoice = 0
720:                    .blnMultiSelect = False
730:                End With
                    ' SLA choices never allow free text, since FillInChoice is 0.
                    If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
740:                    dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
750:                End If
760:            End If
770:        End If

780:        If blnChoiceUpdate Then
790:            If InStr(objSingleConfigureList.strFields, "Importance") > 0 Then
800:                strSPField = GetSharePointFieldName("Importance")
810:                varList = New List(Of String)
820:                varList.Add("High")
830:                varList.Add("Normal")
840:                varList.Add("Low")
850:                Dim oSPFieldUpdate As New SPFieldUpdate
860:                With oSPFieldUpdate
870:                    .InternalName = strSPField
880:                    .DataType = FieldType.Choice
890:                    .ChoiceList = varList
900:                    .MultipleValues = False
910:                    .FillInChoice = 0
920:                    .blnMultiSelect = False
930:                End With
                    ' Importance is added last, so if a mapped name collides with one added
                    ' earlier, the earlier update stays.
                    If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
940:                    dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
950:                End If
960:            End If
970:        End If

980:        If dicFieldsToUpdate.Count > 0 Then
990:            UpdateSharePointCaseFieldSchemaSPBatch(objSingleConfigureList, dicFieldsToUpdate)
1000:           dicFieldsToUpdate.Clear()
1010:           dicFieldsToUpdate = Nothing
1020:       End If
1030:   Next
1040:   varList = Nothing
1050:   objSharePoint = Nothing
        'KB List
1060:   If blnIncludeProblemCategory Or blnIncludeProblemType Then
1070:       If objTeamSettings.KBListSiteURL <> "" And objTeamSettings.KBListName <> "" Then
1080:           Dim dicFieldsToUpdateKB = New Dictionary(Of String, SPFieldUpdate)

1090:           If blnIncludeProblemCategory Then
1100:               strSPField = GetSharePointFieldNameKB("ProblemCategory")
1110:               varList = dicProblemCategories.ToListofString
1120:               Dim oSPFieldUpdate As New SPFieldUpdate
1130:               With oSPFieldUpdate
1140:                   .InternalName = strSPField
1150:                   .DataType = FieldType.Choice
1160:                   .ChoiceList = varList
1170:                   .MultipleValues = False
1180:                   .FillInChoice = False
1190:                   .blnMultiSelect = False
1200:               End With
                    ' KB field names come from GetSharePointFieldNameKB, and free text is never
                    ' allowed there.
                    If dicFieldsToUpdateKB.ContainsKey(strSPField) = False Then
1210:                   dicFieldsToUpdateKB.Add(strSPField, oSPFieldUpdate)
1220:               End If

1230:           End If
1240:           If blnIncludeProblemType Then
1250:               strSPField = GetSharePointFieldNameKB("ProblemType")
1260:               varList = dicProblemTypes.ToListOfString
1270:               Dim oSPFieldUpdate As New SPFieldUpdate
1280:               With oSPFieldUpdate
1290:                   .InternalName = strSPField
1300:                   .DataType = FieldType.Choice
1310:                   .ChoiceList = varList
1320:                   .MultipleValues = False
1330:                   .FillInChoice = False
1340:                   .blnMultiSelect = False
1350:               End With
                    ' Both KB updates travel in one batch to the KB list named by site URL, name
                    ' and GUID.
                    If dicFieldsToUpdateKB.ContainsKey(strSPField) = False Then
1360:                   dicFieldsToUpdateKB.Add(strSPField, oSPFieldUpdate)
1370:               End If

1380:           End If
1390:           If dicFieldsToUpdateKB.Count > 0 Then
1400:               UpdateSharePointCaseFieldSchemaSPBatch(objTeamSettings.KBListSiteURL, objTeamSettings.KBListName, objTeamSettings.KBListGUID, dicFieldsToUpdateKB)
1410:               dicFieldsToUpdateKB.Clear()
1420:               dicFieldsToUpdateKB = Nothing
1430:           End If
1440:       End If
1450:   End If
1460:   Exit Sub
' On error the lists not yet processed keep their old choices.
L0:
1470:   subGlobalErrorHandler(Err, Erl, "Global.UpdateChoiceListsToSharePoint", "")
    End Sub

    ''' <summary>
    ''' Opens a new connection to the list given by site URL, name and GUID, stores it in the shared
    ''' objSharePoint, and applies every field update in one batch. Returns what
    ''' UpdateFieldSchemaOfListBatch reports, or False when an error reaches the handler.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(siteURL As String, ListName As String, ListGUID As String, dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
10:     On Error GoTo L0
20:     Dim blnErrorFree As Boolean = True

40:     objSharePoint = New cSharePointConnection

50:     With objSharePoint
60:         .ServerPath = siteURL
70:         .ListName = ListName
80:         .ListGUID = ListGUID

90:     End With
120:    blnErrorFree = objSharePoint.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)

140:    Return blnErrorFree
' The tag passed to the handler names this overload so the two batch methods can be told apart in
' reports.
L0:
160:    subGlobalErrorHandler(Err, Erl, "Global.UpdateSharePointCaseFieldSchemaSPBatch(siteURL,ListName,ListGUID dicFieldsToUpdate)", "")

    End Function


    ''' <summary>
    ''' Same as the overload above, but takes the site URL, list name and GUID from a configured
    ''' list.
    ''' </summary>
    Public Function UpdateSharePointCaseFieldSchemaSPBatch(objConfigureList As cConfiguredList, dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate)) As Boolean
10:     On Error GoTo L0
20:     Dim blnErrorFree As Boolean = True

40:     objSharePoint = New cSharePointConnection
50:     With objSharePoint
60:         .ServerPath = objConfigureList.ListSiteURL
70:         .ListName = objConfigureList.ListName
80:         .ListGUID = objConfigureList.ListGUID
90:     End With
120:    blnErrorFree = objSharePoint.UpdateFieldSchemaOfListBatch(dicFieldsToUpdate)

140:    Return blnErrorFree
' On error the function returns False.
L0:
160:    subGlobalErrorHandler(Err, Erl, "Global.UpdateSharePointCaseFieldSchemaSPBatch(objConfigureList, dicFieldsToUpdate)", "")

    End Function

    ''' <summary>
    ''' Builds a single-choice update without free text and adds it under its field name unless that
    ''' name is already present, in which case the first update wins.
    ''' </summary>
    Private Sub AddChoicepUpdateItem(strSPField As String, varList As List(Of String), ByRef dicFieldsToUpdate As Dictionary(Of String, SPFieldUpdate))
        ' Errors go to the handler, and the dictionary keeps whatever it held before the call.
        On Error GoTo L0

150:    Dim oSPFieldUpdate As New SPFieldUpdate
160:    With oSPFieldUpdate
170:        .InternalName = strSPField
180:        .DataType = FieldType.Choice
190:        .ChoiceList = varList
200:        .MultipleValues = False
210:        .FillInChoice = False
220:        .blnMultiSelect = False
230:    End With

        ' Skipping existing names lets several list definitions share a field without conflicting
        ' updates.
        If dicFieldsToUpdate.ContainsKey(strSPField) = False Then
240:        dicFieldsToUpdate.Add(strSPField, oSPFieldUpdate)
250:    End If
120:    Exit Sub
' The failure is reported and the caller's loop continues with the next list.
L0:
130:    subGlobalErrorHandler(Err, Erl, "Global.AddChoicepUpdateItem", "")

    End Sub

    ''' <summary>
    ''' For each configured mail list, refreshes the choices of mapped custom fields and sends one
    ''' batch per list. With the flag False it uses the custom lists under "CL_" names; with True it
    ''' uses the parent lists under "CLP_" names and, for each parent with a ChildName found in
    ''' objParentChildLists, the child list under "CLC_" plus that child name. A field is updated
    ''' only when GetSharePointFieldName returns a name and that name appears in the list's mapping
    ''' text; a custom list "Region", for example, is looked up as "CL_Region".
    ''' </summary>
    Public Sub UpdateCustomFieldsChoiceListsToSharePoint(blnParentChildList As Boolean)

10:     On Error GoTo L0
20:     Dim varList As List(Of String) = Nothing
30:     Dim strSPField As String = ""

90:     If objConfiguredListsMail.DicList.Count > 0 Then
100:        For Each objSingleConfigureList As cConfiguredList In objConfiguredListsMail.DicList.Values
110:            Dim dicFieldsToUpdate = New Dictionary(Of String, SPFieldUpdate)
120:            objSelectedConfigureList = objSingleConfigureList
130:            If blnParentChildList = False Then
140:                If objCustomLists.DicList.Count > 0 Then
150:                    For Each objCustomList As cSingleList In objCustomLists.DicList.Values
160:                        strSPField = ""
170:                        varList = Nothing
180:                        varList = objCustomList.ToListOfString()
190:                        strSPField = GetSharePointFieldName("CL_" & objCustomList.ListName)
200:                        If strSPField <> "" And InStr(objSingleConfigureList.Mappings.ToStringText(), strSPField) > 0 Then
210:                            AddChoicepUpdateItem(strSPField, varList, dicFieldsToUpdate)
220:                        End If
230:                    Next
240:                End If
250:            Else
260:                If objParentLists.DicList.Count > 0 Then
270:                    For Each objCustomList As cSingleList In objParentLists.DicList.Values
280:                        strSPField = ""
290:                        varList = Nothing
300:                        varList = objCustomList.ToListOfString()
310:                        strSPField = GetSharePointFieldName("CLP_" & objCustomList.ListName)
320:                        If strSPField <> "" And InStr(objSingleConfigureList.Mappings.ToStringText(), strSPField) > 0 Then
330:                            AddChoicepUpdateItem(strSPField, varList, dicFieldsToUpdate)
340:                        End If
350:                    Next
370:                    For Each objCustomList As cSingleList In objParentLists.DicList.Values
380:                        If objCustomList.ChildName <> "" Then
390:                            If objParentChildLists.DicList.ContainsKey(objCustomList.ChildName) Then
400:                                Dim objParentChildList As cParentChildList = objParentChildLists.DicList(objCustomList.ChildName)
410:                                If objParentChildList IsNot Nothing Then
420:                                    strSPField = ""
430:                                    varList = Nothing
440:                                    varList = objParentChildList.ToListOfString()
450:                                    strSPField = GetSharePointFieldName("CLC_" & objCustomList.ChildName)
460:                                    If strSPField <> "" And InStr(objSingleConfigureList.Mappings.ToStringText(), strSPField) > 0 Then
470:                                        AddChoicepUpdateItem(strSPField, varList, dicFieldsToUpdate)
480:                                    End If
490:                                End If
500:                                objParentChildList = Nothing
510:                            End If
520:                        End If
530:                    Next
540:                End If
550:            End If
560:            If dicFieldsToUpdate.Count > 0 Then
570:                UpdateSharePointCaseFieldSchemaSPBatch(objSingleConfigureList, dicFieldsToUpdate)
580:            End If
590:        Next
600:    End If
610:    Exit Sub
' On error the lists not yet processed are not updated.
L0:
620:    subGlobalErrorHandler(Err, Erl, "Global.UpdateCustomFieldsChoiceListsToSharePoint", "")

    End Sub


    ''' <summary>
    ''' Writes one value to the named SharePoint field, mirrors all settings to the registry, and
    ''' returns the SharePoint result; the registry mirror runs even when that write reports
    ''' failure.
    ''' </summary>
    Public Function SaveConfiguredList(strFieldName As String, strFieldValue As String)
10:     On Error GoTo L0

40:     Dim blnSaveDone As Boolean = saveValueToSharePointField(strFieldName, strFieldValue)
        ' The result is assigned before the registry mirror, so an error during the mirror still
        ' returns the SharePoint outcome.
        SaveConfiguredList = blnSaveDone
50:     SaveTeamSettingsToRegistry()
60:     Exit Function
' Errors before the assignment leave the result as Nothing.
L0:
70:     subGlobalErrorHandler(Err, Erl, "Global.SaveConfiguredList", "")

    End Function

    ''' <summary>
    ''' Wraps a single field name and value into a one-entry dictionary keyed by the field name and
    ''' hands it to UpdateSettingsDataItem, returning its result.
    ''' </summary>
    Public Function saveValueToSharePointField(strFieldName As String, strFieldValue As String)
10:     On Error GoTo L0
20:     Dim dicItems As New Dictionary(Of String, cNameValuePair)


40:     Dim objValuePair As New cNameValuePair
50:     objValuePair.FieldName = strFieldName
60:     objValuePair.FieldValue = strFieldValue
70:     dicItems.Add(objValuePair.FieldName, objValuePair)
80:     saveValueToSharePointField = UpdateSettingsDataItem(dicItems)

90:     Exit Function
' On error the function returns Nothing.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Global.saveValueToSharePointField", "")

    End Function

    ''' <summary>
    ''' Opens a fresh connection to the TeamIssueTrackerSettings list at the site and GUID held in
    ''' objMySettings, replacing objSettingsDataSharePoint, which ReadSettingsData reuses while the
    ''' site URL stays the same. SettingsItemID copies the id from objMySettings, with 0 read as 1,
    ''' so an id of 7 stays 7. The result of UpdateSettingsDataSP is returned, or False on error.
    ''' </summary>
    Public Function UpdateSettingsDataItem(dicItems As Dictionary(Of String, cNameValuePair)) As Boolean
10:     On Error GoTo L0
20:     objSettingsDataSharePoint = New cSharePointConnection
30:     objSettingsDataSharePoint.ServerPath = objMySettings.SharePointSettingsSiteURL
40:     objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
50:     objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID
60:     SettingsItemID = objMySettings.SettingsItemID
70:     If SettingsItemID = 0 Then SettingsItemID = 1
80:     Return objSettingsDataSharePoint.UpdateSettingsDataSP(dicItems)
' On error the function returns False and the item keeps its stored values.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Global.UpdateProjectDataSource", "")

    End Function

    ''' <summary>
    ''' Normalizes the key through fncNZ and returns the matching configured mail list, or Nothing
    ''' when the key is absent.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey(strKey As String) As cConfiguredList
10:     On Error GoTo L0
20:     Dim objList As cConfiguredList = Nothing
30:     Dim strConfiguredListKey As String = CStr(fncNZ(strKey, VariantType.Char))
40:     objList = GetConfigureObjectFromDictionary(strConfiguredListKey, objConfiguredListsMail)
50:     Return objList
' On error the function returns Nothing.
L0:
70:     subGlobalErrorHandler(Err, Erl, "Global.GetCommonConfigureListFromKey", "")
    End Function
    ''' <summary>
    ''' Same lookup as GetCommonConfigureListFromKey, through a temporary that is cleared after the
    ''' result is assigned.
    ''' </summary>
    Public Function GetCommonConfigureListFromKey2(strKey As String) As cConfiguredList
10:     On Error GoTo L0
20:     Dim strConfiguredListKey As String = CStr(fncNZ(strKey, VariantType.Char))
30:     Dim objListTemp As cConfiguredList = Nothing
40:     objListTemp = GetConfigureObjectFromDictionary(strConfiguredListKey, objConfiguredListsMail)
50:     GetCommonConfigureListFromKey2 = objListTemp
60:     objListTemp = Nothing
70:     Exit Function
' On error the function returns Nothing.
L0:
80:     subGlobalErrorHandler(Err, Erl, "TeamSettings.GetCommonConfigureListFromKey2", "")

    End Function

    ''' <summary>
    ''' Looks a key up in the given collection after normalizing it with fncNZ. From the lookup
    ''' onward errors are ignored, so a failing lookup, for example with a Nothing collection,
    ''' returns Nothing instead of reaching the handler.
    ''' </summary>
    Private Function GetConfigureObjectFromDictionary(strKey As String, objLists As cConfiguredLists) As cConfiguredList
10:     On Error GoTo L1
20:     Dim strConfiguredListKey As String = ""
30:     strConfiguredListKey = CStr(fncNZ(strKey, VariantType.Char))
40:     On Error Resume Next
50:     Dim objList As cConfiguredList = Nothing
60:     If objLists.DicList.ContainsKey(strConfiguredListKey) Then
70:         objList = objLists.DicList(strConfiguredListKey)
80:     End If
90:     Return objList
100:    Exit Function
' Reached only when normalizing the key fails.
L1:
110:    subGlobalErrorHandler(Err, Erl, "Global.GetConfigureObjectFromDictionary", "")

    End Function

    ''' <summary>
    ''' Fills the reply template display names into five slots and the notification template display
    ''' names into twenty, then creates ReplyTemplates and MessageTemplates filled with their
    ''' defaults. Both display arrays are rebuilt each time an instance is created, so every
    ''' instance leaves the same labels in place. The defaults set here are what ReadSettingsData
    ''' and ReadSettingsFromLocalCache start from or replace.
    ''' </summary>
    Public Sub New()
10:     On Error GoTo L0
20:     REPLY_MESSAGETEMPLATE_DISPLAY = New String(4) {}
30:     REPLY_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT
40:     REPLY_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE
50:     REPLY_MESSAGETEMPLATE_DISPLAY(2) = LANG_TEMPLATE_REPLY_EMAIL_KB_URL
60:     REPLY_MESSAGETEMPLATE_DISPLAY(3) = LANG_TEMPLATE_REPLY_TO_CALLER
        ' Arrays are sized by upper bound, so New String(4) gives the five slots 0 to 4 and New
        ' String(19) gives twenty.
        REPLY_MESSAGETEMPLATE_DISPLAY(4) = LANG_TEMPLATE_REPLY_TO_TECHNICIAN
70:     ReplyTemplates = New cReplyTemplates
80:     subLoadDefaultReplyTemplates(ReplyTemplates)
90:     PRO_MESSAGETEMPLATE_DISPLAY = New String(19) {}
100:    PRO_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_NOTIFY_CALLER_ON_NEW_TICKET
110:    PRO_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_RESOLVED
120:    PRO_MESSAGETEMPLATE_DISPLAY(2) = LANG_TEMPLATE_NOTIFY_CALLER_ON_TICKET_REJECTION
130:    PRO_MESSAGETEMPLATE_DISPLAY(3) = LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_ASSIGNMENT
140:    PRO_MESSAGETEMPLATE_DISPLAY(4) = LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REPLY_RECEIVED
150:    PRO_MESSAGETEMPLATE_DISPLAY(5) = LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_DUE_DATE_LAPSED
160:    PRO_MESSAGETEMPLATE_DISPLAY(6) = LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_RESPONSE_DATE_LAPSED
170:    PRO_MESSAGETEMPLATE_DISPLAY(7) = LANG_TEMPLATE_NOTIFY_TECHNICIAN_ON_REOPENING
180:    PRO_MESSAGETEMPLATE_DISPLAY(8) = LANG_TEMPLATE_NOTIFY_ALL_TECHNICIANS_ON_NEW_KB_PUBLICATION
190:    PRO_MESSAGETEMPLATE_DISPLAY(9) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REOPENING
200:    PRO_MESSAGETEMPLATE_DISPLAY(10) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_RESPONSE_TIME
210:    PRO_MESSAGETEMPLATE_DISPLAY(11) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_SLA_BREACH_DUE_TIME
220:    PRO_MESSAGETEMPLATE_DISPLAY(12) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_REPLY_RECEIVED
230:    PRO_MESSAGETEMPLATE_DISPLAY(13) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_ASSIGNMENT
240:    PRO_MESSAGETEMPLATE_DISPLAY(14) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_RESOLVED
250:    PRO_MESSAGETEMPLATE_DISPLAY(15) = LANG_TEMPLATE_NOTIFY_SUPERVISORS_ON_TICKET_REJECTION
260:    PRO_MESSAGETEMPLATE_DISPLAY(16) = LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_NEW_TICKET
270:    PRO_MESSAGETEMPLATE_DISPLAY(17) = LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_TICKET_COMPLETION
280:    PRO_MESSAGETEMPLATE_DISPLAY(18) = LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_DUE_DATE_LAPSED
290:    PRO_MESSAGETEMPLATE_DISPLAY(19) = LANG_TEMPLATE_NOTIFY_STAKEHOLDERS_ON_RESPONSE_DATE_LAPSED
300:    MessageTemplates = New cMessageTemplates
310:    subLoadDefaultTemplates(MessageTemplates)

320:    Exit Sub
' On error the templates and labels may be only partly set.
L0:
330:    subGlobalErrorHandler(Err, Erl, "Global.New", "")


    End Sub



    ''' <summary>
    ''' Removes the configured mail list with this key, saves the remaining lists to strTPS1 with a
    ''' registry mirror, and returns True. An unknown key changes nothing, saves nothing and returns
    ''' False.
    ''' </summary>
    Public Function RemoveCommonlyConfiguredListFromSharePoint(strKey As String) As Boolean
10:     On Error GoTo L0
20:     Dim blnDeleted As Boolean = False
30:     If objConfiguredListsMail.DicList.ContainsKey(strKey) Then
40:         objConfiguredListsMail.DicList.Remove(strKey)
50:         SaveConfiguredList("strTPS1", objConfiguredListsMail.ToStringValues)
60:         blnDeleted = True
70:     End If
80:     Return blnDeleted
' On error the function returns False, even if the list was already removed from memory.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Global.RemoveCommonlyConfiguredListFromSharePoint", "")

    End Function
    ''' <summary>
    ''' Returns the color of the named status from objTeamSettings.dicProblemStatuses, converted by
    ''' ColorTranslator.FromHtml, so "#FF0000" gives red. An empty name, an unknown status, or a
    ''' status without a color gives SystemColors.Window.
    ''' </summary>
    Public Function GetStatusColorFromName(StatusName As String) As System.Drawing.Color
10:     On Error GoTo L0
20:     Dim objColor As System.Drawing.Color = SystemColors.Window
30:     If StatusName <> "" Then
40:         If objTeamSettings.dicProblemStatuses.dicList.ContainsKey(StatusName) Then
                ' Holds the matched status while its color text is checked for being empty.
                Dim objselectedStatus As cStatus
60:             objselectedStatus = objTeamSettings.dicProblemStatuses.dicList(StatusName)
70:             If Not objselectedStatus Is Nothing Then
80:                 If objselectedStatus.Color <> "" Then
90:                     objColor = System.Drawing.ColorTranslator.FromHtml(objselectedStatus.Color)
100:                End If
110:            End If


120:        End If
130:    End If
140:    Return objColor
' After the handler the function returns the default Color value, not SystemColors.Window.
L0:
160:    subGlobalErrorHandler(Err, Erl, "Global.GetStatusColorFromName", "")

    End Function
End Class
