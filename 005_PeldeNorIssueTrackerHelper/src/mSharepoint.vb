' Holds one team's helpdesk configuration as public fields with default values, plus a few helpers
' that read or change that configuration. Most switches are Integer flags defaulting to 0 or 1,
' and the status names, colours and list locations are strings. The constructor fills the shared
' template display-name arrays and loads the default reply and notification templates.
' RemoveCommonlyConfiguredListFromSharePoint edits objConfiguredListsMail and writes its
' serialized form back, while GetStatusColorFromName looks statuses up through the global
' mVariables.objTeamSettings instance rather than Me. Every method sends errors to
' subGlobalErrorHandler with the numeric label reported by Erl.
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.EventReceivers
Imports Microsoft.SharePoint.Client.Utilities
Imports System.Globalization
Imports System.Security.Cryptography.X509Certificates
Imports System.Web
Imports System.Net.Mime.MediaTypeNames
Imports System.Net.Mail

Partial Public Class cTeamSettings

    ''' <summary>
    ''' Upgrade bookkeeping flags, all starting at 0, so a fresh instance starts out not upgraded,
    ''' with no choice made and no message shown.
    ''' </summary>
    Public intUpgradedToVersion6 As Integer = 0
    Public intUpgradeChoice As Integer = 0
    Public intUpgradeDisplayMessage As Integer = 0

    ''' <summary>
    ''' Attachment and image retention default to on (1), while removing attachments from Outlook
    ''' and uploading the item as MSG default to off (0).
    ''' </summary>
    Public intRetainAttachmentsInSharePoint As Integer = 1
    Public intRemoveAttachmentsFromOutlook As Integer = 0
    Public intUploadOutlookItemAsMSG As Integer = 0
    Public intRetainImagesInSharePoint As Integer = 1

    Public intAllowRejectWorkflow As Integer = 1
    Public intAllowUntag As Integer = 1
    Public intAllowPreFillOnTicketFromMail As Integer = 1
    Public intAllowOwnProblemCategoryTypeValue As Integer = 0
    Public intAllowOwnProblemStatusValue As Integer = 0
    Public intSharePointDataTypeForTechnician As Integer = 0
    Public intSharePointDataTypeForCaller As Integer = 1


    Public intOpenTicketInMode As Integer = 0
    ''' <summary>
    ''' Starts at -1 rather than the 0/1 used by the neighbouring flags.
    ''' </summary>
    Public intAssumeCCRecipientsAsAssociatedUsers As Integer = -1
    Public intNotifyCallerAlertsToAssociatedUsers As Integer = 0
    Public intNotifyTechnicianAlertsToAssociatedUsers As Integer = 0
    Public intProblemDropDownAutoUpdateChoiceFields As Integer = 0
    Public intCustomDropDownAutoUpdateChoiceFields As Integer = 0

    ''' <summary>
    ''' Thread colours are HTML hex strings, the same "#RRGGBB" form that ColorTranslator.FromHtml
    ''' parses for status colours below.
    ''' </summary>
    Public strThreadColorOriginalMessage As String = "#FF7777"      'HTML RGB ORIGINAL
    Public strThreadColorReplySend As String = "#96CCFE"            'HTML RGB REPLY SEND
    Public strThreadColorReplyReceived As String = "#FFCEB7"        'HTML RGB REPLY RECEIVED
    Public strThreadColorAutoMessage As String = "#CEE7FF"          'HTML RGB AUTO MESSAGE
    Public strThreadColorCommentAdded As String = "#F2DFFF"          'HTML RGB COMMENT ADDED
    Public strThreadColorResolved As String = "#E8F5E7"
    Public strThreadColorReopened As String = "#FF8000"
    Public strThreadColorRejected As String = "#8080FF"

    Public intAutoAssignTechsCompany As Integer = 1                 ' Deprecated for V6
    Public intAutoAssignTechsProblem As Integer = 1                 ' Deprecated for V6
    Public intDisableComment As Integer = 0
    Public intDisableSLA As Integer = 0
    Public intDisableDueDate As Integer = 0
    Public intDisableResponseDate As Integer = 0
    Public intDisableCaller As Integer = 0
    Public intDisableTechnicians As Integer = 0
    Public intDisableCategory As Integer = 0
    Public intDisableType As Integer = 0
    Public intDisableDelete As Integer = 0
    Public intDisableRate As Integer = 0
    Public intDisableCustomFields As Integer = 0
    Public intDisableAssociatedUsers As Integer = 0
    Public intPromptToCustomizeAlertOnTicketClosure As Integer = 0
    Public intPromptToCustomizeAlertOnTicketRejection As Integer = 0
    Public intAllowHelpdeskActionOnMultipleTickets As Integer = 0
    Public intMultipleTicketsPreFillingCount As Integer = 1
    Public intProcessFromCompaniesListOnly As Integer = 0
    Public intEmbedSharePointURLToOutlook As Integer = 1
    Public intAutoReopenTicket As Integer = 1
    Public intRemoveTickerURLFromOutgoingMail As Integer = 1
    Public intAddTechnicianFieldToOutlookView As Integer = 0
    Public intAccountOutgoingMails As Integer = 0
    ''' <summary>
    ''' Empty until configured; it sits beside intAccountOutgoingMails, which defaults to 0.
    ''' </summary>
    Public strCommonAccount As String = ""
    Public intAddDueDateAppointmentToTechMailbox As Integer = 1
    Public intHMTLBodyOptional As Integer = 0

    ' V9 CONSTANTS-----------
    Public intTechnicianCalendarDueDateEntryMode As Integer = 1
    ''' <summary>
    ''' Each status-name setting defaults to an empty string, so no status name is set for these
    ''' events until configured.
    ''' </summary>
    Public strStatusForResolvedTicket As String = ""
    Public strStatusForReopenedTicket As String = ""
    Public strStatusForRejectedTicket As String = ""
    Public strStatusOfTicketOnReplyReceived As String = ""
    Public strStatusOfTicketOnReplySent As String = ""
    Public strStatusForNewCase As String = ""
    Public strStatusForNewlyAssignedCase As String = ""
    Public strStatusOfTicketOnResponseTimeLapse As String = ""
    Public strStatusOfTicketOnDueTimeLapse As String = ""
    Public strStatusOfTicketOnSLABreach As String = ""
    '-----END

    ' V10 VARIABLES -- Consolidated Calendar List
    Public intSharePointCalendarDueDateEntryMode As Integer = 1
    Public intMaintainDueDateSchedulesInSharePointCalendar As Integer = 0
    ''' <summary>
    ''' The calendar list is described by three strings (site URL, list name, GUID), all empty until
    ''' intMaintainDueDateSchedulesInSharePointCalendar and these values are configured.
    ''' </summary>
    Public DueDateSharePointCalendarListSiteURL As String = ""
    Public DueDateSharePointCalendarListName As String = ""
    Public DueDateSharePointCalendarListGUID As String = ""
    Public intEnableSharePointContactsList As Integer = 0
    ''' <summary>
    ''' The contacts list uses the same site URL, name and GUID triple as the calendar list, also
    ''' empty by default.
    ''' </summary>
    Public SharePointContactsListSiteURL As String = ""
    Public SharePointContactsListName As String = ""
    Public SharePoinContactsListGUID As String = ""
    Public intAutoSaveCallersInSharePointContactsList As Integer = 0
    '--------------------------------

    Public intNotifyTechnicianReplyReceived As Integer = 0
    Public intNotifyTechnicianWhenAssigned As Integer = 1
    Public intNotifyTechnicianOnTicketDueDateLapsed As Integer = 1
    Public intNotifyTechnicianOnTicketReopening As Integer = 1
    Public intNotifyTechniciansOnNewKB As Integer = 0       'Broadcast notifications
    Public intNotifyCallerNewTicket As Integer = 1
    Public intNotifyCallerWhenTicketIsResolved As Integer = 1
    Public intNotifyCallerWhenTicketIsRejected As Integer = 1
    Public intNotifySupervisorsOnTicketRejection As Integer = 0
    Public intNotifySupervisorsOnAssignment As Integer = 0
    Public intNotifySupervisorsOnTicketReopening As Integer = 0
    Public intNotifySupervisorsOnReplyReceivedFromCaller As Integer = 0
    Public intNotifySupervisorsOnSLABreachDueDate As Integer = 0

    'FOR OTHER TECHNICIANS LAPSE THAN ONE THAT WAS ASSIGNED
    Public intNotifyTechniciansOnRespondDateLapsed As Integer = 0
    Public intNotifySupervisorsOnSLABreachRespondDate As Integer = 0

    Public intNotifySupervisorsOnTicketCompletion As Integer = 0

    'ADDED V7-------------------
    Public intNotifyStakeHoldersOnDueDateLapsed As Integer = 0
    ''' <summary>
    ''' Each stakeholder notification has an Integer switch paired with a String setting; both start
    ''' as 0 and empty.
    ''' </summary>
    Public strNotifyStakeHoldersOnDueDateLapsed As String = ""
    Public intNotifyStakeHoldersOnNewTicket As Integer = 0
    Public strNotifyStakeHoldersOnNewTicket As String = ""
    Public intNotifyStakeHoldersOnRespondDateLapse As Integer = 0
    Public strNotifyStakeHoldersOnRespondDateLapse As String = ""
    Public intNotifyStakeHoldersOnTicketCompletion As Integer = 0
    Public strNotifyStakeHoldersOnTicketCompletion As String = ""
    '-------------
    Public intDisableNotificationToCallerIfNoTechnicianAssigned As Integer = 0
    Public intDontNotifySelf As Integer = 1
    Public intDueDateLapseCheck As Integer = 1
    Public intDueDateCustomHours As Integer = 24
    Public intClickSendReceived As Integer = 1
    Public intForwardEmailToTechniciansOnNewTicket As Integer = 1
    Public intTakeCallerInfoFromReplyTo As Integer = 1
    Public intUseGlobalSettingForProcessedEmailWorkflow As Integer = 0
    Public intMoveProcessedEmailsTo As Integer = 0
    ''' <summary>
    ''' The target folder is kept as a display string plus the Outlook store ID and entry ID, all
    ''' empty until a folder is chosen.
    ''' </summary>
    Public strMoveProcessedEmailsToFolder As String = ""
    Public strMoveProcessedEmailsToFolderStoreID As String = ""
    Public strMoveProcessedEmailsToFolderEntryID As String = ""

    Public intRespondDateLapseCheck As Integer = 1
    Public intRespondDateCustomHours As Integer = 4
    Public intRateToTakeInStatistics As Integer = 0
    Public strFixedRate As String = ""
    Public intTakeRateAs As Integer = 0                 'V5.7
    Public strTakeRateAsCustom As String = ""           'V5.7
    Public intTakeTimeSpentAs As Integer = 0            'V5.8

    ''' <summary>
    ''' Stays 0 until a settings item ID is assigned.
    ''' </summary>
    Public SettingsItemID As Integer = 0
    Public dicProblemCategories As New cHourlyRates     'This is Hourly Rates
    Public dicProblemTypes As New cProblemTypes
    Public dicProblemStatuses As New cStatuses
    ''' <summary>
    ''' Keyed by a string, with each key mapping to its own cSingleList.
    ''' </summary>
    Public problemCategoryTypes As New Dictionary(Of String, cSingleList)                 'V5.4
    Public dicTechnicians As New cTechnicians
    Public objCustomFields As New cCustomFields     'Version 2.1
    Public objCustomLists As New cCustomLists     'Version 2.1
    Public objConfiguredListsMail As New cConfiguredLists
    Public SLAs As New cSLAs
    Public dicCompanies As New cCompanies                     'V5.2
    ''' <summary>
    ''' Defaults to the business telephone member of mCommonCodes.CallerContact.
    ''' </summary>
    Public intCallerContactDataFrom As mCommonCodes.CallerContact = mCommonCodes.CallerContact.BusinessTelephoneNumber
    Public objGeneralSettings As New cGeneralSettings                       'V8
    Public objProblemTypesAllList As New cSingleList

    Public MessageTemplates As New cMessageTemplates
    Public KBMapping As New cMappings                                       'V5.9
    Public intPublishUnprocessedItemsAtStartup As Integer = 0 '(V6.22)
    Public SharePointSettingsSiteURL As String = ""
    Public blnSettingListConnected As Boolean = False
    ''' <summary>
    ''' Unlike the other collections this field has no initializer; the constructor creates it and
    ''' loads the default reply templates into it.
    ''' </summary>
    Public ReplyTemplates As cReplyTemplates
    Public intRefreshDashboard As Integer = 0
    Public intRefreshDashboardTimeFormat As Integer = 0
    ''' <summary>
    ''' Defaults to 30; intRefreshDashboard defaults to 0 and intRefreshDashboardTimeFormat to 0.
    ''' </summary>
    Public intRefreshDashboardDuration As Integer = 30

    ''' <summary>
    ''' Labels are plain numbers, so Erl reports the last label passed, for example 60 if the
    ''' unlabelled assignment to index 4 fails. MessageTemplates is re-created at 300 even though
    ''' the field initializer already made one. ReDim replaces the shared arrays, giving 5 slots
    ''' (0..4) and 20 slots (0..19), so each new instance rewrites them for every reader.
    ''' </summary>
    Sub New()
10:     On Error GoTo L0

300:    MessageTemplates = New cMessageTemplates

20:     ReDim REPLY_MESSAGETEMPLATE_DISPLAY(4)
30:     REPLY_MESSAGETEMPLATE_DISPLAY(0) = LANG_TEMPLATE_REPLY_EMAIL_KB_ATTACHMENT
40:     REPLY_MESSAGETEMPLATE_DISPLAY(1) = LANG_TEMPLATE_REPLY_EMAIL_KB_INLINE
50:     REPLY_MESSAGETEMPLATE_DISPLAY(2) = LANG_TEMPLATE_REPLY_EMAIL_KB_URL
60:     REPLY_MESSAGETEMPLATE_DISPLAY(3) = LANG_TEMPLATE_REPLY_TO_CALLER
        ' This line has no label, so an error here is reported with Erl = 60.
        REPLY_MESSAGETEMPLATE_DISPLAY(4) = LANG_TEMPLATE_REPLY_TO_TECHNICIAN

70:     ReplyTemplates = New cReplyTemplates
80:     subLoadDefaultReplyTemplates(ReplyTemplates)

90:     ReDim PRO_MESSAGETEMPLATE_DISPLAY(19)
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

310:    subLoadDefaultTemplates(MessageTemplates)

320:    Exit Sub
' Reached only on error; the sub then ends, so later steps are skipped. For example, a failure at
' 80 leaves PRO_MESSAGETEMPLATE_DISPLAY unresized and MessageTemplates without its defaults.
L0:
330:    subGlobalErrorHandler(Err, Erl, "Global.New", "")
    End Sub

    ''' <summary>
    ''' Returns True only when strKey exists, is removed and the remaining list is saved under
    ''' "strTPS1" via ToStringValues. An unknown key returns False with nothing saved, and an error
    ''' also leaves the default False.
    ''' </summary>
    Public Function RemoveCommonlyConfiguredListFromSharePoint(strKey As String) As Boolean
10:     On Error GoTo L0

20:     Dim blnResult As Boolean = False

30:     If objConfiguredListsMail.DicList.ContainsKey(strKey) Then
40:         objConfiguredListsMail.DicList.Remove(strKey)
50:         Call SaveConfiguredList("strTPS1", objConfiguredListsMail.ToStringValues)
60:         blnResult = True
70:     End If

80:     RemoveCommonlyConfiguredListFromSharePoint = blnResult

        ' Without this exit the success path would fall into the error handler.
        Exit Function
' The function value has not been assigned by this point, so callers receive False after the
' handler runs.
L0:
100:    subGlobalErrorHandler(Err, Erl, "Global.RemoveCommonlyConfiguredListFromSharePoint", "")
    End Function

    ''' <summary>
    ''' Falls back to SystemColors.Window when the name is empty, not in the status dictionary, maps
    ''' to Nothing, or has an empty Color. Otherwise the colour comes from ColorTranslator.FromHtml,
    ''' for example "#FF7777" gives R=255, G=119, B=119.
    ''' </summary>
    Public Function GetStatusColorFromName(StatusName As String) As Color
10:     On Error GoTo L0

20:     Dim ProblemStatusColorCode As Color = SystemColors.Window
30:     If StatusName <> ("") Then
40:         If mVariables.objTeamSettings.dicProblemStatuses.dicList.ContainsKey(StatusName) Then
#Region "GET THE COLOR CODE WITH HELP OF problemName AND SET THIS TO LIST COLOR"

50:             '============ GET THE COLOR CODE WITH HELP OF problemName AND SET THIS TO LIST COLOR ============
60:             Dim ProblemStatus As cStatus = mVariables.objTeamSettings.dicProblemStatuses.dicList(StatusName)

70:             If ProblemStatus IsNot Nothing Then
80:                 If ProblemStatus.Color <> ("") Then
90:                     ProblemStatusColorCode = ColorTranslator.FromHtml(ProblemStatus.Color)
100:                End If
110:            End If

#End Region
120:        End If
130:    End If
140:    GetStatusColorFromName = ProblemStatusColorCode
        ' Keeps the normal return from running the handler.
        Exit Function
' An unparsable colour string lands here before the assignment at 140, so the caller gets the
' default Color value instead of Window.
L0:
160:    subGlobalErrorHandler(Err, Erl, "Global.GetStatusColorFromName", "")
    End Function

''' <summary>
''' Members start at 1, so 0 matches none of them.
''' </summary>
Public Enum CHOICE_UPDATE
    ProblemCategory = 1
    ProblemType = 2
    ProblemStatus = 3
End Enum

End Class

''' <summary>
''' Plain data holder for one technician: Rate is a Double, SPId is kept as a string, and
''' Supervisors is one string field rather than a collection.
''' </summary>
Public Class cTechnician
    Public Name As String
    Public Email As String
    Public Rate As Double
    Public Mobile As String
    Public Supervisors As String
    Public SPLoginName As String
    Public SPId As String
End Class
