' Loads, caches and seeds the team's issue-tracker settings. ReadSettingsData pulls one SharePoint
' list item whose strTPS fields each hold a serialized collection, rebuilds the category-to-types
' lookup, then writes a registry copy and returns the licence check result.
' InitializeSettingsListData instead fills the same module-level collections with built-in
' defaults. The Save* methods write per-user options, reply templates and folder lists to the
' registry, and ReadTemplatesFromReg loads notification texts back from it. Most methods route
' errors to subGlobalErrorHandler; the registry savers skip failed writes instead.
Imports System.Globalization
Imports AMTWebEditNET
Imports Microsoft.SharePoint.Client
Imports Microsoft.SharePoint.Client.Utilities
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Linq
Imports FarPoint.Win.Spread.CellType
Imports System.Security
Imports FarPoint.Win.Spread
Imports System.Data.SqlClient
Imports System.Web.Services.Description

Partial Public Class cTeamSettings
    ''' <summary>
    ''' Reads one notification text from the registry and stores it in MessageTemplates under the
    ''' same name, so the registry value name doubles as the lookup key. If Add rejects the name,
    ''' for example because it is already present, the error goes to the handler and nothing is
    ''' stored for that name.
    ''' </summary>
    Private Sub AddTemplateToDicList(notificationName As String)
        On Error GoTo ErrHandler
        Dim strVal As String = ""

        ' The last argument is the fallback, so a name never written to the registry still gets an
        ' entry, just with an empty value.
        strVal = ReadSettingFromRegistry("", notificationName, "")

        Dim oBodyTemplate As New cMessageTemplate
        With oBodyTemplate
            .NotificationName = notificationName
            .NotificationValue = strVal
        End With

        MessageTemplates.dicList.Add(notificationName, oBodyTemplate)
        oBodyTemplate = Nothing
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cTeamSettings.AddTemplateToDicList", "")
    End Sub

    ''' <summary>
    ''' Rebuilds MessageTemplates entirely from the registry, one AddTemplateToDicList call per
    ''' notification name.
    ''' </summary>
    Private Sub ReadTemplatesFromReg()
        On Error GoTo ErrHandler

        ' A fresh collection is needed before the adds; reusing the old one would make every name
        ' a repeat key on a second call.
        MessageTemplates = New cMessageTemplates
        '''''''''''''''''''''''''''''''''''''''''''''''' Reading Templates from Registry''''''''''''''''''''''''''''''''''''''''''''''
        AddTemplateToDicList("NotifyCallerOnNewTicket")
        AddTemplateToDicList("NotifyCallerWhenTicketIsResolved")
        AddTemplateToDicList("NotifyCallerWhenTicketIsRejected")
        AddTemplateToDicList("NotifyTechnicianOnTicketAssignment")
        AddTemplateToDicList("NotifyTechnicianOnTicketReopening")
        AddTemplateToDicList("NotifyTechnicianOnReplyReceived")
        AddTemplateToDicList("NotifyTechnicianOnDueDateLapsed")
        AddTemplateToDicList("NotifyTechnicianOnRespondDateLapsed")
        AddTemplateToDicList("NotifyAllTechniciansOnNewKBPublication")
        AddTemplateToDicList("NotifySupervisorsOnTicketAssignment")
        AddTemplateToDicList("NotifySupervisorsOnTicketCompletion")
        AddTemplateToDicList("NotifySupervisorsWhenTicketIsRejected")
        AddTemplateToDicList("NotifySupervisorsOnSLABreachRespondTime")

        AddTemplateToDicList("NotifySupervisorsOnSLABreachDueTime")

        AddTemplateToDicList("NotifySupervisorsOnTicketReopening")

        AddTemplateToDicList("NotifySupervisorsOnReplyReceived")
        AddTemplateToDicList("NotifyStakeHoldersOnNewTicket")
        AddTemplateToDicList("NotifyStakeHoldersOnDueDateLapsed")
        AddTemplateToDicList("NotifyStakeHoldersOnRespondDateLapsed")
        AddTemplateToDicList("NotifyStakeHoldersOnTicketCompletion")


        ' Subject lines are stored as separate registry values from the bodies above, so each
        ' notification contributes two entries to the same collection.
        AddTemplateToDicList("NotifyCallerOnNewTicketSubject")
        AddTemplateToDicList("NotifyCallerWhenTicketIsResolvedSubject")
        AddTemplateToDicList("NotifyCallerWhenTicketIsRejectedSubject")
        AddTemplateToDicList("NotifyTechnicianOnTicketAssignmentSubject")
        AddTemplateToDicList("NotifyTechnicianOnTicketReopeningSubject")
        AddTemplateToDicList("NotifyTechnicianOnReplyReceivedSubject")
        AddTemplateToDicList("NotifyTechnicianOnDueDateLapsedSubject")
        AddTemplateToDicList("NotifyTechnicianOnRespondDateLapsedSubject")
        AddTemplateToDicList("NotifyAllTechniciansOnNewKBPublicationSubject")
        AddTemplateToDicList("NotifySupervisorsOnTicketAssignmentSubject")
        AddTemplateToDicList("NotifySupervisorsOnTicketCompletionSubject")
        AddTemplateToDicList("NotifySupervisorsWhenTicketIsRejectedSubject")
        AddTemplateToDicList("NotifySupervisorsOnSLABreachRespondTimeDefault")

        AddTemplateToDicList("NotifySupervisorsOnSLABreachDueTimeSubject")

        AddTemplateToDicList("NotifySupervisorsOnTicketReopeningSubject")

        AddTemplateToDicList("NotifySupervisorsOnReplyReceivedSubject")
        AddTemplateToDicList("NotifyStakeHoldersOnNewTicketSubject")
        AddTemplateToDicList("NotifyStakeHoldersOnDueDateLapsedSubject")
        AddTemplateToDicList("NotifyStakeHoldersOnRespondDateLapsedSubject")
        AddTemplateToDicList("NotifyStakeHoldersOnTicketCompletionSubject")

        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err, Erl, "cTeamSettings.ReadTemplatesFromReg", "")
    End Sub

    ''' <summary>
    ''' Writes the user's local options to the registry. Resume Next means a failed write skips only
    ''' that value and the remaining values are still saved.
    ''' </summary>
    Public Sub SaveSettingsToLocalCache()
        On Error Resume Next
        WriteSettingToRegistry("", "intPublishUnprocessedItemsAtStartup", intPublishUnprocessedItemsAtStartup)
        WriteSettingToRegistry("", "intHideProgressBar", HideProgressBar)
        WriteSettingToRegistry("", "intHidePopupMessage", HidePopupMessage)
        WriteSettingToRegistry("", "OpenPublishedItemInWebBrowser", OpenPublishedItemInWebBrowser)
        WriteSettingToRegistry("", "intShowDurationInReportIn", intShowDurationInReportIn)
        WriteSettingToRegistry("", "intContextMenuOnTop", intContextMenuOnTop)
        WriteSettingToRegistry("", "intDueDateSchedule", intDueDateSchedule)
        WriteSettingToRegistry("", "strDueDateAheadDays", strDueDateAheadDays)
        WriteSettingToRegistry("", "intRefreshDashboard", intRefreshDashboard)
        WriteSettingToRegistry("", "intRefreshDashboardTimeFormat", intRefreshDashboardTimeFormat)
        WriteSettingToRegistry("", "intRefreshDashboardDuration", intRefreshDashboardDuration)
        WriteSettingToRegistry("", "intResponseDateSchedule", intResponseDateSchedule)
        WriteSettingToRegistry("", "strResponseDateAheadDays", strResponseDateAheadDays)
        WriteSettingToRegistry("", "intUseReplyTemplate", intUseReplyTemplate)
        WriteSettingToRegistry("", "AppliedLanguage", AppliedLanguage)
        WriteSettingToRegistry("", "intEmbedTicketBodyInEmailReply", intEmbedTicketBodyInEmailReply)
        WriteSettingToRegistry("", "intRetainImagesInEmailReply", intRetainImagesInEmailReply)
        WriteSettingToRegistry("", "intRetainOtherAttachmentsInEmailReply", intRetainOtherAttachmentsInEmailReply)
        WriteSettingToRegistry("", "intMoveProcessedEmailsTo", intMoveProcessedEmailsTo)
        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolder", strMoveProcessedEmailsToFolder)
        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderEntryID", strMoveProcessedEmailsToFolderEntryID)
        WriteSettingToRegistry("", "strMoveProcessedEmailsToFolderStoreID", strMoveProcessedEmailsToFolderStoreID)
        WriteSettingToRegistry("", "intAssignSelf", intAssignSelf)
        WriteSettingToRegistry("", "strDefaultProblemCategory", strDefaultProblemCategory)
        WriteSettingToRegistry("", "strDefaultProblemType", strDefaultProblemType)
        WriteSettingToRegistry("", "strDefaultSPList", strDefaultSPList)
        WriteSettingToRegistry("", "EmailTrackingInboxes", EmailTrackingInboxes)
        WriteSettingToRegistry("", "EmailTrackingSentItems", EmailTrackingSentItems)
        WriteSettingToRegistry("", "TrackIncomingReplies", TrackIncomingReplies)
        WriteSettingToRegistry("", "TrackOutgoingReplies", TrackOutgoingReplies)

        ' Clears any error left by a skipped write, so the caller does not see a stale Err after a
        ' successful return.
        Err.Clear()
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SaveSettingsToLocalCache", "")
    End Sub
    ''' <summary>
    ''' Saves only the mail-tracking inbox and sent-items lists, and unlike SaveSettingsToLocalCache
    ''' it writes 1 for both reply-tracking flags whatever the current property values are.
    ''' </summary>
    Public Sub SaveInboxesTrackingSettingsToLocalCache()
        On Error Resume Next
        WriteSettingToRegistry("", "EmailTrackingInboxes", EmailTrackingInboxes)
        WriteSettingToRegistry("", "EmailTrackingSentItems", EmailTrackingSentItems)
        WriteSettingToRegistry("", "TrackIncomingReplies", 1)
        WriteSettingToRegistry("", "TrackOutgoingReplies", 1)

        Err.Clear()
        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "SaveInboxesTrackingSettingsToLocalCache", "")
    End Sub

    ''' <summary>
    ''' ReplyTemplates is flattened by ToStringValues into a single registry value; a failure is
    ''' swallowed and cleared.
    ''' </summary>
    Public Sub SaveReplyTemplatesToLocalCache()
        On Error Resume Next
        WriteSettingToRegistry("", "ReplyTemplates", ReplyTemplates.ToStringValues)
        Err.Clear()
    End Sub


    ''' <summary>
    ''' No error handling here, so a failed write or a Nothing objMonitoredFolderSettingsList
    ''' surfaces to the caller.
    ''' </summary>
    Public Sub SaveMonitoredFolderListToRegistry()
        WriteSettingToRegistry("", "AutoEmailFolders", objMonitoredFolderSettingsList.ToStringText)
    End Sub
    ''' <summary>
    ''' Builds the date, time and combined display formats from the current culture's short
    ''' patterns, falling back to fixed patterns when a pattern is empty.
    ''' </summary>
    Public Sub GetDateTimeFormat()
        On Error GoTo ErrHandler
        strDateFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        If strDateFormat = "" Then strDateFormat = "M/d/yyyy"
        strTimeFormat = CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        If strTimeFormat = "" Then strTimeFormat = "h:mm:ss tt"
        ' For example, en-US gives M/d/yyyy and h:mm tt, so strDateTimeFormat becomes "M/d/yyyy
        ' h:mm tt".
        strDateTimeFormat = strDateFormat + " " + strTimeFormat

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Global.GetDateTimeFormat", "")
    End Sub
    ''' <summary>
    ''' Seeds every team-level setting and collection with defaults, then saves them into a new
    ''' general-settings object. Most flags use -1, the value VB stores for True, and 0 for off.
    ''' </summary>
    Public Sub InitializeSettingsListData()
        On Error GoTo ErrHandler
        intRetainAttachmentsInSharePoint = -1
        intRetainImagesInSharePoint = -1
        intEmbedSharePointURLToOutlook = -1
        intAutoReopenTicket = -1
        intSharePointDataTypeForTechnician = 0
        intSharePointDataTypeForCaller = 1
        intAllowRejectWorkflow = 0
        intAllowUntag = -1
        intAllowPreFillOnTicketFromMail = -1
        intAssumeCCRecipientsAsAssociatedUsers = -1
        intAutoAssignTechsCompany = -1
        intAutoAssignTechsProblem = -1
        intUpgradedToVersion6 = -1
        intUpgradeChoice = -1
        strUpgradeFoderPath = ""
        intUpgradeDisplayMessage = -1
        intRemoveTickerURLFromOutgoingMail = -1
        intAddTechnicianFieldToOutlookView = 0
        intNotifyCallerNewTicket = -1
        intNotifyTechnicianWhenAssigned = -1
        intCallerContactDataFrom = CallerContact.BusinessTelephoneNumber
        intAddDueDateAppointmentToTechMailbox = -1
        intHMTLBodyOptional = 0
        intTechnicianCalendarDueDateEntryMode = 1
        intSharePointCalendarDueDateEntryMode = 1
        intForwardEmailToTechniciansOnNewTicket = -1
        intTakeCallerInfoFromReplyTo = -1
        ' Service days and hours are kept as a numeric day range and as time strings.
        intDayServiceStart = 1
        intDayServiceEnd = 5
        strServiceHourStart = "9:00:00 AM"
        strServiceHourEnd = "5:00:00 PM"

        ' Statuses are keyed by their full text, so each name must be unique and must match
        ' exactly the strings assigned to the status roles below.
        dicProblemStatuses = New cStatuses
        Dim sts As cStatus

        sts = New cStatus
        sts.Status = "1 - New"
        sts.Color = "#FFFF80"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "2 - Assigned"
        sts.Color = "#8080FF"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "3 - Reply Sent"
        sts.Color = "Teal"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "4 - Response Received"
        sts.Color = "#FF8040"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "5 - Response Required"
        sts.Color = "#FF8080"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "6 - Overdue"
        sts.Color = "Red"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "7 - Awaiting Response"
        sts.Color = "#8000FF"
        dicProblemStatuses.dicList.Add(sts.Status, sts)
        sts = New cStatus
        sts.Status = "8 - SLA Breach"
        sts.Color = "Red"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "9 - Resolved"
        sts.Color = "#00FF80"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "10 - Rejected"
        sts.Color = "#FF8000"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "11 - Cancelled"
        sts.Color = "#400040"
        dicProblemStatuses.dicList.Add(sts.Status, sts)

        sts = New cStatus
        sts.Status = "12 - Reopened"
        sts.Color = "#FF80C0"
        dicProblemStatuses.dicList.Add(sts.Status, sts)
        ' ProblemStatuses keeps the serialized text of the collection just built.
        ProblemStatuses = dicProblemStatuses.ToStringText

        ' Each role points at a status by its exact text from above; "7 - Awaiting Response" and
        ' "11 - Cancelled" are not bound to any role here.
        strStatusForNewCase = "1 - New"
        strStatusForNewlyAssignedCase = "2 - Assigned"
        strStatusOfTicketOnReplySent = "3 - Reply Sent"
        strStatusOfTicketOnReplyReceived = "4 - Response Received"
        strStatusOfTicketOnResponseTimeLapse = "5 - Response Required"
        strStatusOfTicketOnDueTimeLapse = "6 - Overdue"
        strStatusOfTicketOnSLABreach = "8 - SLA Breach"
        strStatusForResolvedTicket = "9 - Resolved"
        strStatusForReopenedTicket = "12 - Reopened"
        strStatusForRejectedTicket = "10 - Rejected"
        ' SLAs are keyed by name; response and due times are stored as text such as "3-hrs" or
        ' "2-days".
        SLAs = New cSLAs
        Dim sla As cSLA
        sla = New cSLA
        sla.SLAName = "VIP SLA"
        sla.Priority = "High"
        sla.ResponseTime = "3-hrs"
        sla.DueTime = "6-hrs"
        SLAs.dicList.Add(sla.SLAName, sla)

        sla = New cSLA
        sla.SLAName = "High SLA"
        sla.Priority = "High"
        sla.ResponseTime = "6-hrs"
        sla.DueTime = "9-hrs"
        SLAs.dicList.Add(sla.SLAName, sla)

        sla = New cSLA
        sla.SLAName = "Medium SLA"
        sla.Priority = "Normal"
        sla.ResponseTime = "12-hrs"
        sla.DueTime = "1-day"
        SLAs.dicList.Add(sla.SLAName, sla)

        sla = New cSLA
        sla.SLAName = "Normal SLA"
        sla.Priority = "Normal"
        sla.ResponseTime = "1-day"
        sla.DueTime = "2-days"

        SLAs.dicList.Add(sla.SLAName, sla)

        ' Problem categories are stored as hourly-rate entries; their names become the keys of the
        ' category lookup built in LoadProblemTypeCollection.
        dicProblemCategories = New cHourlyRates
        Dim oHourlyRates As cHourlyRate
        oHourlyRates = New cHourlyRate
        oHourlyRates.Name = "Hardware"
        oHourlyRates.Rate = 2
        dicProblemCategories.dicList.Add(oHourlyRates.Name, oHourlyRates)

        oHourlyRates = New cHourlyRate
        oHourlyRates.Name = "Software"
        oHourlyRates.Rate = 2
        dicProblemCategories.dicList.Add(oHourlyRates.Name, oHourlyRates)

        oHourlyRates = New cHourlyRate

        oHourlyRates.Name = "Services"
        oHourlyRates.Rate = 2

        dicProblemCategories.dicList.Add(oHourlyRates.Name, oHourlyRates)

        dicProblemTypes = New cProblemTypes
        Dim oProblemType As cProblemType
        oProblemType = New cProblemType
        oProblemType.ProblemType = "Excel"
        oProblemType.ProblemCategory = "Software"
        oProblemType.Rate = 1
        ' The key joins type and category with no separator, so "Excel" under "Software" becomes
        ' "ExcelSoftware", and the same type name can appear under several categories.
        dicProblemTypes.dicList.Add(oProblemType.ProblemType & oProblemType.ProblemCategory, oProblemType)

        oProblemType = New cProblemType
        oProblemType.ProblemType = "Outlook"
        oProblemType.ProblemCategory = "Software"
        oProblemType.Rate = 1
        dicProblemTypes.dicList.Add(oProblemType.ProblemType & oProblemType.ProblemCategory, oProblemType)

        oProblemType = New cProblemType

        oProblemType.ProblemType = "Routers"
        oProblemType.ProblemCategory = "Hardware"
        oProblemType.Rate = 1
        dicProblemTypes.dicList.Add(oProblemType.ProblemType & oProblemType.ProblemCategory, oProblemType)

        oProblemType = New cProblemType
        oProblemType.ProblemType = "Printers"
        oProblemType.ProblemCategory = "Hardware"
        oProblemType.Rate = 1
        dicProblemTypes.dicList.Add(oProblemType.ProblemType & oProblemType.ProblemCategory, oProblemType)
        oProblemType = New cProblemType
        oProblemType.ProblemType = "Casual Leave"
        oProblemType.ProblemCategory = "Services"
        oProblemType.Rate = 1
        dicProblemTypes.dicList.Add(oProblemType.ProblemType & oProblemType.ProblemCategory, oProblemType)


        ' The defaults above are saved into a new general-settings object instead of one left over
        ' from an earlier load.
        objGeneralSettings = New cGeneralSettings
        SaveAllGeneralSettingsFromDictionary()
        Exit Sub

ErrHandler:
        subGlobalErrorHandler(Err, Erl, "TeamSettings.Initialize", "")

    End Sub
    ''' <summary>
    ''' Loads all team settings from the SharePoint settings item and returns the licence check
    ''' result. It returns False when no settings URL is configured, when no item comes back, or
    ''' when the handler returns after an error.
    ''' </summary>
    Public Function ReadSettingsData(Optional blnSkipLicensingCheck As Boolean = False) As Boolean
        On Error GoTo ErrHandler

        ' Exiting here leaves the Boolean result at its default False.
        If objMySettings.SharePointSettingsSiteURL = "" Then Exit Function
        Dim objSPListItem As ListItem = Nothing
        Dim strSettings As String = ""
        Dim blnSPSettingsFound As Boolean = False
        Dim blnValid As Boolean = False

        Call GetDateTimeFormat()
        ' The existing connection is reused unless the configured site URL differs from its
        ' ServerPath, compared case-insensitively.
        If objSettingsDataSharePoint Is Nothing Then
            objSettingsDataSharePoint = New cSharePointConnection _
                (objMySettings.SharePointSettingsSiteURL, "TeamIssueTrackerSettings", objMySettings.SettingsListGUID)

        Else
            If LCase(objMySettings.SharePointSettingsSiteURL) _
         <> LCase(objSettingsDataSharePoint.ServerPath) Then
                objSettingsDataSharePoint = New cSharePointConnection _
               (objMySettings.SharePointSettingsSiteURL, "TeamIssueTrackerSettings", objMySettings.SettingsListGUID)
            End If
        End If
        ' List name and GUID are set again on every call, so a changed SettingsListGUID takes
        ' effect even when the connection is reused.
        objSettingsDataSharePoint.ListName = "TeamIssueTrackerSettings"
        objSettingsDataSharePoint.ListGUID = objMySettings.SettingsListGUID

        Call EnsureTeamSettingsList(objSettingsDataSharePoint)
        ' The found flag and the list creation date are passed along with the request; only the
        ' returned item decides whether loading continues.
        objSPListItem = objSettingsDataSharePoint.GetSettingsFromSP(blnSPSettingsFound, dtSettingsListCreatedDate)
        If objSPListItem Is Nothing Then Exit Function
        objGeneralSettings = New cGeneralSettings
        ' strTPS0 holds the general settings. When it is empty, the module-level values are not
        ' refreshed from the dictionary, and only strLicenseXML is set from subMarkItem.
        strSettings = objSPListItem("strTPS0")
        If strSettings <> "" Then

            objGeneralSettings.FromString(strSettings)
            Call ReadAllGeneralSettingsFromDictionary()
        Else
            strLicenseXML = subMarkItem(False)
        End If


        objConfiguredListsMail = New cConfiguredLists
        strSettings = objSPListItem("strTPS1")
        If strSettings <> "" Then
            objConfiguredListsMail.FromString(strSettings)
        End If


        ' Categories, types and statuses are parsed into the existing objects without recreating
        ' them or checking for empty text, so they must already exist, for example from
        ' InitializeSettingsListData.
        strSettings = objSPListItem("strTPS2")
        dicProblemCategories.FromString(strSettings, False)


        strSettings = objSPListItem("strTPS3")
        dicProblemTypes.FromString(strSettings)

        strSettings = objSPListItem("strTPS4")
        dicProblemStatuses.FromString(strSettings)

        strSettings = objSPListItem("strTPS5")
        objCustomLists = New cCustomLists
        If strSettings <> "" Then
            objCustomLists.FromString(strSettings)
        End If

        strSettings = objSPListItem("strTPS6")
        MessageTemplates = New cMessageTemplates
        If strSettings <> "" Then
            MessageTemplates.FromString(strSettings)
        End If

        ' Keeps the raw strTPS6 text even when it is empty.
        strNotificationTemplate1 = strSettings


        strSettings = objSPListItem("strTPS7")
        dicTechnicians = New cTechnicians
        If strSettings <> "" Then
            dicTechnicians.FromString(strSettings)
        End If


        strSettings = objSPListItem("strTPS8")
        objCustomFields = New cCustomFields
        If strSettings <> "" Then
            objCustomFields.FromString(strSettings)
        End If
        SLAs = New cSLAs
        ' strTPS11 and strTPS12 are read only if the item has those fields. Because SLAs and
        ' companies are recreated first, an item without them leaves both collections empty rather
        ' than holding defaults.
        If objSPListItem.FieldValues.ContainsKey("strTPS11") Then
            strSettings = objSPListItem("strTPS11")
            SLAs.FromString(strSettings)
        End If
        dicCompanies = New cCompanies
        If objSPListItem.FieldValues.ContainsKey("strTPS12") Then
            strSettings = objSPListItem("strTPS12")
            dicCompanies.FromString(strSettings)
        End If
        ' The category-to-types lookup is rebuilt only after categories and types have been parsed
        ' above; called earlier it would reflect stale data.
        Call ReadKBSettings()
        Call LoadProblemTypeCollection()
        ' A zero flag marks settings not yet saved in the newer format. Setting it to -1 before
        ' the save means the write-back happens once, and later reads skip it.
        If intUpgradedToVersion6 = 0 Then
            intUpgradedToVersion6 = -1
            Call SaveOtherSettingsToSharePointItem()
        End If
        ' The local registry copy is written before the licence check, so it is refreshed even
        ' when the check returns False.
        SaveTeamSettingsToRegistry()
        blnValid = subGetLicense(blnSkipLicensingCheck)

        Return blnValid

        Exit Function
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Global.ReadSettingsData", "")
    End Function

    ''' <summary>
    ''' Rebuilds problemCategoryTypes, mapping each decoded, trimmed category name to a list of its
    ''' problem types.
    ''' </summary>
    Public Sub LoadProblemTypeCollection()
        On Error GoTo ErrHandler
        If problemCategoryTypes Is Nothing Then
            problemCategoryTypes = New Dictionary(Of String, cSingleList)

        End If

        ' Clearing first makes the lookup match the current categories; removed categories would
        ' otherwise linger.
        problemCategoryTypes.Clear()
        Dim strProblemCategoryName As String
        Dim sList() As cSingleList
        If dicProblemCategories.dicList.Count > 0 Then
            ReDim sList(dicProblemCategories.dicList.Count - 1)
            Dim intIndex As Integer
            For Each oHourlyRate As cHourlyRate In dicProblemCategories.dicList.Values
                strProblemCategoryName = DecodeValue(Trim(oHourlyRate.Name))
                sList(intIndex) = New cSingleList
                sList(intIndex).ListName = strProblemCategoryName
                sList(intIndex).FromString(GetProblemTypesStringForACategory(strProblemCategoryName))
                ' If two categories decode to the same name, only the first one's list is kept.
                If problemCategoryTypes.ContainsKey(strProblemCategoryName) = False Then
                    problemCategoryTypes.Add(strProblemCategoryName, sList(intIndex))
                End If

            Next
        Else
            ReDim sList(0)
        End If


        ' The flat list of all problem types is rebuilt from dicProblemTypes whether or not any
        ' categories exist.
        objProblemTypesAllList = dicProblemTypes.ToAllProblemTypes

        Exit Sub
ErrHandler:
        subGlobalErrorHandler(Err, Erl, "Global.LoadProblemTypeCollection", "")
    End Sub
End Class
