' Holds the setting keys, message-template keys and default subjects used by the timesheet code,
' plus helpers that work on Outlook task and appointment items. The rate and cost helpers read an
' item's project and activity fields, fall back to the configured defaults, and look rates up in
' objMySettings or objGlobalSettings; GetTotalCost builds on GetDefaultRate. TagReportIDToItem
' writes the reported tags and any missing default values into an item's user properties and body,
' separate helpers copy, move or mark the item, and EmptyReportedTagsFromItem clears the tags
' again. SynchNonCustomizableSettingsFromDBToLocal copies general settings from objGlobalSettings
' into objMySettings and refreshes the member's project/activity list, which the rate and default
' lookups later read. Members with an error handler pass errors to subGlobalErrorHandler and then
' return their type's default value.
Imports Microsoft.Office.Interop
Imports PeldeNor.Core.SP

''' <summary>
''' The helpers below share state held in objGlobalSettings, objMySettings and strCurrentUserName,
''' so their results depend on that state being loaded before they are called.
''' </summary>
Public Module mDataStructure
    Public Const NEW_CUSTOM_LIST = "New List..."
    ''' <summary>
    ''' Separator placed between names in list strings; GetTasksForAProject joins activity names
    ''' with it, e.g. "Design:Build".
    ''' </summary>
    Public Const ROW_SEPARATOR = ":"
    Public Const COLUMN_SEPARATOR = ";"
    Public Const COLUMN_SEPARATOR_SUB = "||"
    Public Const LINE_BREAK As String = "[SEP]"
    ''' <summary>
    ''' Name of the subfolder that MoveReportedItemToSubfolder finds or creates under an item's
    ''' folder; every comparison against it ignores case.
    ''' </summary>
    Public Const TTO_REPORTED_FOLDER As String = "Reported Items"
    ''' <summary>
    ''' Names of the item user properties that hold billable hours, project and activity;
    ''' GetDefaultRate, GetTotalCost and CheckAndAssignDefaultValue read them through
    ''' GetFieldValueFromItem.
    ''' </summary>
    Public Const TTO_HOURS As String = "BillableHours"
    Public Const TTO_PROJECT As String = "ProjectValue"
    Public Const TTO_ACTIVITY As String = "ActivityValue"
    ''' <summary>
    ''' Tag property names that TagReportIDToItem writes on a reported item and
    ''' EmptyReportedTagsFromItem blanks again; REPORTED_DATE_DISPLAY is also the caption
    ''' GetFormattedCaption returns for REPORTED_DATE.
    ''' </summary>
    Public Const REPORTED_ID As String = "ReportedID"
    Public Const REPORTED As String = "Reported"
    Public Const REPORTED_BY As String = "ReportedBy"
    Public Const REPORTED_DATE As String = "ReportedDate"
    Public Const REPORTED_DATE_DISPLAY = "Reported Date"
    Public Const REPORTED_ID_HIDDEN As String = "ReportedIDHidden"
    ''' <summary>
    ''' The tpo-prefixed names from here on are keys into objGlobalSettings.GeneralSettings;
    ''' SynchNonCustomizableSettingsFromDBToLocal copies many of them into objMySettings, and the
    ''' rest are read directly where they are needed.
    ''' </summary>
    Public Const CONST_PROJECT_TITLE As String = "tpoProjectTitle"
    Public Const CONST_ACTIVITY_TITLE As String = "tpoActivityTitle"
    Public Const CONST_SP_APP_SITE_URL As String = "tpoSPAppSiteURL"
    Public Const CONST_SP_APP_LIST_NAME As String = "tpoSPAppListName"
    Public Const CONST_SP_APP_LIST_GUID As String = "tpoSPAppListGUID"
    Public Const CONST_SP_TASK_SITE_URL As String = "tpoSPTaskSiteURL"
    Public Const CONST_SP_TASK_LIST_NAME As String = "tpoSPTaskListName"
    Public Const CONST_SP_TASK_LIST_GUID As String = "tpoSPTaskListGUID"
    Public Const CONST_MAPPING_APPOINTMENT_FIELDS As String = "tpoMappingAppointmentFields"
    Public Const CONST_MAPPING_TASK_FIELDS As String = "tpoMappingTaskFields"
    Public Const CONST_MANDATORY_PROJECT As String = "tpoMandatoryProject"
    Public Const CONST_MANDATORY_ACTIVITY As String = "tpoMandatoryTask"
    Public Const CONST_ALLOW_MEMBER_TO_CHOOSE_PROJECT_ACTIVITY As String = "tpoProjectTaskCustomizable"
    Public Const CONST_ALLOW_MEMBER_TO_AUTO_COMPLETE As String = "tpoProjectActivityAutoComplete"
    Public Const CONST_ENABLE_ACCESS_CONTROL As String = "tpoEnableAccessControl"
    Public Const CONST_ACCESS_CONTROL_ALLOW_TASK_ITEM As String = "tpoAllowTaskItem"
    Public Const CONST_ACCESS_CONTROL_ADD_PROJECT As String = "tpoAllowMemberAddProject"
    Public Const CONST_ACCESS_CONTROL_ADD_TASK As String = "tpoAllowMemberAddTask"
    Public Const CONST_ACCESS_CONTROL_VIEW_ALL_OLAP As String = "tpoAllowMemberViewAllOLAP"
    Public Const CONST_ACCESS_CONTROL_VIEW_ALL_SUMMARY_REPORTS As String = "tpoAllowMemberViewAllSummaryReports"
    Public Const CONST_CUSTOMFIELDS_TITLE As String = "tpoCustomFieldsTitle"
    Public Const CONST_ALLOW_EDIT_OF_EMAIL_TO_REPORT As String = "tpoAllowEditOfEmailToReport"
    Public Const CONST_ALLOW_SELECTION_OF_MEMBERS_TO_REPORT As String = "tpoAllowSelectionOfMembersToReport"
    ''' <summary>
    ''' Read as an integer by GetDefaultRate: 0 takes the project rate, 1 the activity rate and 2
    ''' the current member's rate; any other value leaves the rate at 0.
    ''' </summary>
    Public Const CONST_USE_RATE_FROM As String = "tpoUseRateFrom"
    ''' <summary>
    ''' Nonzero makes task items use TotalWork and zero makes them use ActualWork, both in
    ''' GetTotalCost and in IsMinimumWorkTimeValid.
    ''' </summary>
    Public Const CONST_WORK_FIELD_TO_USE_FOR_TASK As String = "tpoWorkFieldToUseForTaskItem"
    ''' <summary>
    ''' GetTotalCost divides the work minutes by 60 when this mode is 0, and otherwise by 60 times
    ''' CONST_RATE_INTERVAL_CUSTOM_VALUE.
    ''' </summary>
    Public Const CONST_RATE_INTERVAL_MODE As String = "tpoRateIntervalMode"
    Public Const CONST_RATE_INTERVAL_CUSTOM_VALUE As String = "tpoRateIntervalCustomValue"
    Public Const CONST_ALLOW_MEMBER_TO_CHANGE_RATE As String = "tpoAllowMemberToChangeRate"
    Public Const CONST_SHOW_DURATION_IN As String = "tpoShowDurationIn"
    Public Const CONST_UPDATE_ITEM_START_DATE_WITH_PROJECT_START_DATE As String = "tpoUpdateItemStartDateWithProjectStartDate"
    Public Const CONST_UPDATE_APPOINTMENT_END_DATE_WITH As String = "tpoUpdateAppointmentEndDateWith"
    Public Const CONST_APPOINTMENT_WHICH_END_DATE As String = "tpoAppointmentWhichEndDate"
    Public Const CONST_UPDATE_TASK_END_DATE_WITH As String = "tpoUpdateTaskEndDateWith"
    Public Const CONST_TASK_WHICH_DUE_DATE As String = "tpoTaskWhichDueDate"
    Public Const CONST_COST_DURATION_OR_BILLABLE As String = "tpoCostDurationOrBillable"
    Public Const CONST_HIDE_BILLABLE_HOURS_IN_FORM As String = "tpoHideBillableHoursFieldInForm"
    Public Const CONST_ACCESS_CONTROL_ALLOW_UPDATE_REPORTED_DATA As String = "tpoAllowUpdatedToReportedData"
    Public Const CONST_ACCESS_CONTROL_ALLOW_WITHDRAW_OF_REPORT As String = "tpoAllowWithdrawalOfReport"
    Public Const CONST_REPORT_APPOINTMENT_FROM_DEFAULT_FOLDER As String = "tpoReportAppointmentFromDefaultFolderOnly"
    Public Const CONST_REPORT_TASK_FROM_DEFAULT_FOLDER As String = "tpoReportTaskFromDefaultFolderOnly"
    Public Const CONST_COPY_TASK_TO_REPOSITORY As String = "tpoCopyReportedTaskToRepository"
    Public Const CONST_TASK_REPOSITORY_FOLDER As String = "tpoTaskRepositoryFolder"
    Public Const CONST_COPY_APPOINTMENT_TO_REPOSITORY As String = "tpoCopyReportedAppointmentToRepository"
    Public Const CONST_APPOINTMENT_REPOSITORY_FOLDER As String = "tpoAppointmentRepositoryFolder"
    Public Const CONST_INCLUDE_ATTACHMENTS As String = "tpoIncludeAttachmentsToReport"
    Public Const CONST_UPLOAD_MSG_FILE As String = "tpoUploadOutlookMSGToReport"
    Public Const CONST_FIELDS_TO_USE_FOR_RECURRING_MASTER As String = "tpoFieldsToUseForRecurringItemMasterMode"
    ''' <summary>
    ''' Consulted by IsExpiredProject and IsExpiredTask; when the stored value is zero, those checks
    ''' return False without looking at any dates.
    ''' </summary>
    Public Const CONS_PREVENT_POSTING_WITH_EXPIRED_PROJECTS As String = "tpoPreventPostingWithExpiredProjects"
    Public Const CONS_PREVENT_POSTING_WITH_EXPIRED_TASKS As String = "tpoPreventPostingWithExpiredTasks"
    ''' <summary>
    ''' Works together with CONST_MINIMUM_WORK_TIME_REQUIRED in IsMinimumWorkTimeValid; a minimum of
    ''' 0 turns the check off even when this flag is on.
    ''' </summary>
    Public Const CONST_PREVENT_WORK_TIME_LESS_THAN As String = "tpoPreventWorkTimeLessThan"
    Public Const CONST_MINIMUM_WORK_TIME_REQUIRED As String = "tpoMinimumWorkTimeRequired"
    Public Const CONST_UPGRADE_CHOICE As String = "tpoUpgradeChoice"""
    Public Const CONST_UPGRADE_PATH As String = "tpoUpgradeFoderPath"
    Public Const CONST_DISPLAY_MESSAGE_TO_MEMBER_ON_NEW_VERSION_AVAILIABILITY As String = "tpoDisplayMessageToMemberOnNewVersionAvailiability"
    Public Const CONST_AUTO_CHECK_FOR_NEW_VERSION_AT_STARTUP As String = ""

    'End of Settings
    Public Const TTS_LOGO_PATH As String = "tpoLogoPath"
    'Messge Template
    Public Const TTO_NotificationCount = 16
    Public TTO_MESSAGETEMPLATE_DISPLAY() As String
    ''' <summary>
    ''' Message template keys; subLoadDefaultTemplates fills each blank body key from an embedded
    ''' text resource and each matching _SUBJECT key from the corresponding _DEFAULT constant below.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS = "tpoNotifyManagerWhenMemberReports"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS = "tpoNotifyCoordinatorWhenMemberReports"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES = "tpoNotifyManagerWhenMemberUpdates"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES = "tpoNotifyCoordinatorWhenMemberUpdates"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED = "tpoNotifyMembersWhenNewProjectsAdded"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED = "tpoNotifyMembersWhenNewTasksAdded"
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT = "tpoNotifyManagerWhenAssignedProject"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY = "tpoNotifyCoordintorWhenAssignedTask"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED = "tpoNotifyManagerWhenReportIsWithdrawn"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED = "tpoNotifyCoordinatorWhenReportIsWithdrawn"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT = "tpoNotifyMembersToReportOnProject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY = "tpoNotifyMembersToReportOnTask"
    Public Const NOTIFY_MEMBER_TO_REPORT = "tpoNotifyMemberToReport"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT = "tpoNotifyManagerWhenMemberReportsSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT = "tpoNotifyCoordinatorWhenMemberReportsSubject"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT = "tpoNotifyManagerWhenMemberUpdatesSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT = "tpoNotifyCoordinatorWhenMemberUpdatesSubject"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT = "tpoNotifyMembersWhenNewProjectsAddedSubject"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT = "tpoNotifyMembersWhenNewTasksAddedSubject"
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT = "tpoNotifyManagerWhenAssignedProjectSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT = "tpoNotifyCoordintorWhenAssignedTaskSubject"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT = "tpoNotifyManagerWhenReportDeletedSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT = "tpoNotifyCoordinatorWhenReportDeletedSubject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT = "tpoNotifyMembersToReportOnProjectSubject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT = "tpoNotifyMembersToReportOnTaskSubject"
    Public Const NOTIFY_MEMBER_TO_REPORT_SUBJECT = "tpoNotifyMemberToReportSubject"
    ''' <summary>
    ''' Key of the print template, which has no subject; GetValidPrintTemplate falls back to the
    ''' embedded resource when the stored value is shorter than 8 characters.
    ''' </summary>
    Public Const PRINT_TEMPLATE = "tpoPrintTemplate"

    'Message Template Subject Default
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT = "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT = "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT = "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT = "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT_DEFAULT = "Notification: New Projects Available"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT_DEFAULT = "Notification: New Activities Available"
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT_DEFAULT = "Notification: Project 'PRO_PROJECT' Assignment"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT_DEFAULT = "Notification: Activity 'PRO_ACTIVITY' Assignment"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT = "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT = "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT_DEFAULT = "Notification: Report all Timesheet items on project 'PRO_PROJECT'"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT_DEFAULT = "Notification: Report all Timesheet items on activity 'PRO_ACTIVITY'"
    Public Const NOTIFY_MEMBER_TO_REPORT_SUBJECT_DEFAULT = "Notification: Report all Timesheet items"
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT_DEFAULT = "Notification: Your Timesheet (#PRO_REPORTED_ID) is approved!"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT_DEFAULT = "Notification: Your Timesheet (#PRO_REPORTED_ID) is declined!"

    'user info from login
    Public Const CONST_LINFO As String = "tpoLinfo"
    'Setting
    Public Const CONST_AUDIT_ENABLE_PROJECT_ACTIVITY_EDIT As String = "tpoAuditEnableProjectActivityEdit"
    Public Const CONST_AUDIT_ENABLE_COST_EDIT As String = "tpoAuditEnableCostEdit"
    Public Const CONST_AUDIT_DISPLAY_APPROVED_EMAIL As String = "tpoAuditDisplayApprovedEmail"
    Public Const CONST_AUDIT_DISPLAY_DECLINED_EMAIL As String = "tpoAuditDisplayDeclinedEmail"
    Public Const CONST_AUDIT_REMOVE_DECLINED_DATA_FROMDB As String = "tpoAuditRemoveDeclinedDataFromDB"
    'MESSAGE TEMPLATE
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED As String = "tpoNotifyMemberWhenApproved"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE As String = "tpoNotifyMemberWhenDecline"
    Public Const CONST_AUDIT_ENABLE_EDITING_CUSTOM_FIELDS As String = "tpoAuditEnableEditingCustomFields"
    Public Const CONST_AUDIT_ENABLE_EDITING_BILLABLE_HOURS As String = "tpoAuditEnableEditingBillableHours"

    'Message Template Subject
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT As String = "tpoNotifyMemberWhenApprovedSubject"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT As String = "tpoNotifyMemberWhenDeclineSubject"

    ''' <summary>
    ''' Returns the configured default project only when EnableDefaultValueForProjectTask is
    ''' nonzero. Otherwise the result is an unassigned String (Nothing), which the callers'
    ''' comparisons with "" treat as empty.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
        'ver 7.0.0 + 7.0.12
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
            GetDefaultProjectValue = objMySettings.DefaultValueForProject
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultProjectValue", "")
    End Function

    ''' <summary>
    ''' Uses the same switch as GetDefaultProjectValue but returns DefaultValueForActivity, so the
    ''' project and activity defaults are turned on and off together.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
        'ver 7.0.0 + 7.0.12
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
            GetDefaultActivityValue = objMySettings.DefaultValueForActivity
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultActivityValue", "")
    End Function

    ''' <summary>
    ''' Works out an item's rate from the source that CONST_USE_RATE_FROM selects. Project and
    ''' activity are taken from the item's own fields, and the configured defaults are used when
    ''' those fields are blank. If no lookup matches, or an error is logged, the result is 0, which
    ''' makes GetTotalCost return 0.
    ''' </summary>
    Public Function GetDefaultRate(ouiItem As Object) As Double
        'Added in ver 5.3 -> Item Rate
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        Dim strProject As String
        Dim strActivity As String
        Dim objTasksPerProject As cTasksPerProject
        Select Case objGlobalSettings.GeneralSettings.GetValue(CONST_USE_RATE_FROM, vbInteger)
            Case 0
                ' Mode 0 takes the rate from the project entry in the member's own list,
                ' objMySettings.MyProjectsTasks, not from the global project list.
                strProject = GetFieldValueFromItem(ouiItem, TTO_PROJECT, vbString, False)
                If strProject = "" Then
                    strProject = GetDefaultProjectValue()
                End If
                If strProject <> "" Then
                    If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
                        objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProject)
                        GetDefaultRate = objTasksPerProject.Project.Rate
                        objTasksPerProject = Nothing
                    End If
                End If
            ' In mode 1, a project found in the member's list means the rate must come from that
            ' project's activity, and a missing activity there gives 0 without trying the global
            ' list. The global task list is consulted only when the project itself is absent.
            Case 1
                Dim objTaskPerClient As cTasksClient
                strProject = GetFieldValueFromItem(ouiItem, TTO_PROJECT, vbString, False)
                If strProject = "" Then
                    strProject = GetDefaultProjectValue()
                End If
                strActivity = GetFieldValueFromItem(ouiItem, TTO_ACTIVITY, vbString, False)
                If strActivity = "" Then
                    strActivity = GetDefaultActivityValue()
                End If


                If strActivity <> "" Then
                    'ver 6.2 Change to use Project tasks if any 
                    If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
                        objTasksPerProject = objMySettings.MyProjectsTasks.dicList.Item(strProject)
                        If objTasksPerProject.dicList.ContainsKey(strActivity) Then
                            objTaskPerClient = objTasksPerProject.dicList.Item(strActivity)
                            GetDefaultRate = objTaskPerClient.Rate
                            objTaskPerClient = Nothing
                        End If
                    Else
                        ' The fallback key is the activity name on its own, e.g. "Testing", with
                        ' no project name in front of it.
                        If objGlobalSettings.Tasks.dicList.ContainsKey(strActivity) Then
                            Dim objTaskX As cTask = objGlobalSettings.Tasks.dicList.Item(strActivity)
                            GetDefaultRate = objTaskX.Rate
                        End If
                    End If

                End If
            ' Mode 2 ignores the item entirely and uses the rate of the member whose name is
            ' strCurrentUserName.
            Case 2
                Dim strMember As String
                strMember = strCurrentUserName
                If strMember <> "" Then
                    If objGlobalSettings.Members.dicList.ContainsKey(strMember) Then
                        Dim objMemberX As cMember = objGlobalSettings.Members.dicList.Item(strMember)
                        GetDefaultRate = objMemberX.Rate
                        objMemberX = Nothing
                    End If
                End If
        End Select

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultRate", "")
    End Function

    ''' <summary>
    ''' Computes an item's cost as work minutes divided by the rate interval, multiplied by
    ''' GetDefaultRate. Example: rate 50, a 90-minute appointment and interval mode 0 give 90 / 60 *
    ''' 50 = 75; in another mode with a custom value of 8 the divisor is 480, giving 9.375. Items
    ''' that are neither tasks nor appointments keep a count of 0 and cost 0.
    ''' </summary>
    Public Function GetTotalCost(ouiItem As Object) As Double
        'Added in ver 5.3 -> Item Total Cost
        'Update for microsoft minimum work time less than in ver 6.2
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        Dim dblRate As Double = GetDefaultRate(ouiItem)
        Dim strMessageClass As String
        Dim dblItemCount As Double
        Dim dblMultiplier As Double
        Dim lngDefaultTotalConvertFactor As Long

        'ver 7.0.0 + 7.0.12
        On Error Resume Next
        ' MessageClass is read with errors ignored, so an object without that property ends up
        ' with an empty class rather than reaching the handler; the same pattern appears in the
        ' other item helpers.
        strMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()
        On Error GoTo Err_Handler

        ' The billable hours field is read as a Long; a nonzero value replaces the item's own work
        ' or duration unless CostBillableOrDuration is set.
        Dim lngTempCount As Long = GetFieldValueFromItem(ouiItem, TTO_HOURS, vbLong, False)

        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            ' When CostBillableOrDuration is set, the item's work field drives the cost and the
            ' billable field is ignored; otherwise a nonzero billable value is used, with the work
            ' field as the fallback.
            If objMySettings.CostBillableOrDuration Then
                If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
                    dblItemCount = ouiItem.TotalWork
                Else
                    dblItemCount = ouiItem.ActualWork
                End If
            Else
                If lngTempCount <> 0 Then
                    dblItemCount = lngTempCount
                Else
                    If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
                        dblItemCount = ouiItem.TotalWork
                    Else
                        dblItemCount = ouiItem.ActualWork
                    End If
                End If
            End If
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            If objMySettings.CostBillableOrDuration Then
                dblItemCount = ouiItem.Duration
            Else
                If lngTempCount <> 0 Then
                    dblItemCount = lngTempCount
                Else
                    dblItemCount = ouiItem.Duration
                End If
            End If
        End If

        ' Mode 0 means the rate is per hour, giving a divisor of 60. Any other mode multiplies 60
        ' by the custom value, e.g. a value of 8 gives a divisor of 480.
        If objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_MODE, vbInteger) = 0 Then
            lngDefaultTotalConvertFactor = 60
        Else
            Dim lngRateIntervalCustomValue As Long = objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_CUSTOM_VALUE, vbInteger)
            lngDefaultTotalConvertFactor = 60 * lngRateIntervalCustomValue
        End If
        ' A rate of 0 from GetDefaultRate makes the cost 0 whatever the amount of work.
        GetTotalCost = (dblItemCount / lngDefaultTotalConvertFactor) * dblRate


        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetTotalCost", "")
    End Function

    'Copy in DB
    Public Function IsEmptyDate(ByVal dtDate As Date) As Boolean
        ' An item date counts as empty when its year is 4501, 1899 or 1; IsExpiredProject and
        ' IsExpiredTask skip the expiry test for such dates.
        If Year(dtDate) = 4501 Or Year(dtDate) = 1899 Or Year(dtDate) = 1 Then
            IsEmptyDate = True
        End If
    End Function
    'Copy in DB
    Public Function IsExpiredProject(ByVal strProject As String) As Boolean
        'Added in ver 5.0 to check for expired item
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objProject As cProject
        ' Returns True only when the posting-prevention setting is on, the project is in the
        ' global list, its finish date is not empty and that date falls before today. Example: a
        ' finish date of yesterday gives a DateDiff of 1 and True; a finish date of today gives 0
        ' and False.
        IsExpiredProject = False
        If fNZ(strProject, VariantType.Char, False) = "" Then Exit Function

        If objGlobalSettings.GeneralSettings.GetValue(CONS_PREVENT_POSTING_WITH_EXPIRED_PROJECTS, vbInteger) <> 0 Then
            ' Errors are ignored from here on, so a failed lookup leaves the result False instead
            ' of reaching the handler; Err.Clear then leaves the caller a clean Err object.
            On Error Resume Next
            If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
                objProject = objGlobalSettings.Projects.dicList.Item(strProject)
                If Not IsEmptyDate(objProject.FinishDate) Then
                    If DateDiff(DateInterval.Day, objProject.FinishDate, Now) > 0 Then
                        IsExpiredProject = True
                    End If
                End If
            End If
            Err.Clear()
        End If

        objProject = Nothing

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.IsExpiredProject", "")
    End Function
    'Copy in DB
    Public Function IsExpiredTask(ByVal strProject As String, ByVal strTask As String) As Boolean
        'Added in ver 5.0 to check for expired item
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objTask As cTask

        ' Follows the same rules as IsExpiredProject but tests the task's DueDate. The key is the
        ' project and task names joined with no separator, e.g. "Website" and "Design" give
        ' "WebsiteDesign"; an empty project name is not rejected here and the key becomes the task
        ' name alone.
        IsExpiredTask = False
        If objGlobalSettings.GeneralSettings.GetValue(CONS_PREVENT_POSTING_WITH_EXPIRED_TASKS, vbInteger) <> 0 Then
            On Error Resume Next
            If objGlobalSettings.Tasks.dicList.ContainsKey(strProject & strTask) Then
                objTask = objGlobalSettings.Tasks.dicList.Item(strProject & strTask)
                If Not IsEmptyDate(objTask.DueDate) Then
                    If DateDiff(DateInterval.Day, objTask.DueDate, Now) > 0 Then
                        IsExpiredTask = True
                    End If
                End If
            End If
            Err.Clear()
        End If
        objTask = Nothing


        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.IsExpiredTask", "")
    End Function
    'check if a minimum work time (in minutes) is required for reporting a Task to database
    'check min for different entry. Task vs Appointment
    Public Function IsMinimumWorkTimeValid(objData As Object) As Boolean
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        'Update for microsoft minimum work time less than in ver 6.2

        Dim lngMinWorkTime As Long
        Dim lngWorkTime As Long
        ' Task data (cTaskData) is measured by TotalWork or ActualWork, depending on
        ' CONST_WORK_FIELD_TO_USE_FOR_TASK; any other object is read through Duration. If that
        ' read fails, the handler runs before the result is set to True, so the function returns
        ' False.
        If TypeOf objData Is cTaskData Then
            If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
                lngWorkTime = objData.TotalWork
            Else
                lngWorkTime = objData.ActualWork
            End If

        Else
            lngWorkTime = objData.Duration
        End If


        ' The result is valid unless the check is on and a nonzero minimum is set; e.g. a
        ' 15-minute minimum rejects a 10-minute appointment and accepts one of exactly 15 minutes.
        IsMinimumWorkTimeValid = True
        If objGlobalSettings.GeneralSettings.GetValue(CONST_PREVENT_WORK_TIME_LESS_THAN, vbInteger) <> 0 Then
            lngMinWorkTime = objGlobalSettings.GeneralSettings.GetValue(CONST_MINIMUM_WORK_TIME_REQUIRED, vbLong)
            If lngMinWorkTime <> 0 Then
                If lngWorkTime < lngMinWorkTime Then IsMinimumWorkTimeValid = False
            End If
        End If
        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.IsMinimumWorkTimeValid", "")
    End Function

    ''' <summary>
    ''' Adds one million to the report ID to form the hidden tag: "42" becomes 1000042, and a
    ''' non-numeric ID becomes 1000000. A logged error gives 0.
    ''' </summary>
    Private Function GetHiddenReportedID(ByVal strReportID As String) As Long
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim lngReportID As Long
        If IsNumeric(strReportID) Then lngReportID = CLng(strReportID) Else lngReportID = 0
        GetHiddenReportedID = 1000000 + lngReportID

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetHiddenReportedID", "")
    End Function

    ''' <summary>
    ''' Marks an item as reported and saves it. A new record gets the ID, hidden ID, reported date,
    ''' reporter, reported flag and display date; an update refreshes only the date and reporter, so
    ''' the original ID is kept. Blank project, activity and custom fields then receive their
    ''' defaults, and the report URL may be placed at the top of the body.
    ''' </summary>
    Public Sub TagReportIDToItem(ByRef ouiItem As Object, ByVal objFields As Object, ByVal strReportID As String, ByVal blnNewRecord As Boolean, Optional strReportURL As String = "", Optional strOrphanedURL As String = "")
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        Dim objCustomField As cCustomField
        Dim objCustomList As cCustomList

        Dim strRemoveOrphanURL As String
        Dim objOutlookUP As Outlook.UserProperties

        ' objFields arrives typed as Object; each write casts it to a UserProperties variable,
        ' passes that variable to subSetUserDefinedFieldValue and assigns it back to objFields
        ' afterwards.
        If blnNewRecord Then
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_ID, strReportID, vbString, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_ID_HIDDEN, GetHiddenReportedID(strReportID), vbString, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_DATE, CDate(Now), vbDate, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_BY, strCurrentUserName, vbString, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED, True, vbBoolean, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_DATE_DISPLAY, FormatDateTime(Now, DateFormat.LongDate), vbString, False, False)
            objFields = objOutlookUP
        Else
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_DATE, CDate(Now), vbDate, False, False)
            objFields = objOutlookUP
            objOutlookUP = objFields
            subSetUserDefinedFieldValue(objOutlookUP, REPORTED_BY, strCurrentUserName, vbString, False, False)
            objFields = objOutlookUP
        End If

        ' Defaults go into blank fields before the item is saved, so the stored item carries the
        ' values that were only implied as defaults.
        CheckAndAssignDefaultValue(ouiItem, objFields, TTO_PROJECT)
        CheckAndAssignDefaultValue(ouiItem, objFields, TTO_ACTIVITY)
        ' Each configured custom field and custom list name is checked the same way;
        ' CheckAndAssignDefaultValue writes only when the item's value is blank and a default
        ' exists.
        For Each objCustomField In objMySettings.objCustomFields.dicList.Values
            CheckAndAssignDefaultValue(ouiItem, objFields, objCustomField.Name)
        Next
        For Each objCustomList In objMySettings.objCustomLists.DicList.Values
            CheckAndAssignDefaultValue(ouiItem, objFields, objCustomList.Name)
        Next

        ' The current body is read first, and a stale URL line passed in strOrphanedURL (the URL
        ' plus CRLF) is cut out of it before the new URL goes on top, so the old link is not left
        ' beneath the new one.
        strRemoveOrphanURL = GetSafeBodyFromOutlookItem(ouiItem, True)
        If strOrphanedURL <> "" Then
            strRemoveOrphanURL = Replace(strRemoveOrphanURL, strOrphanedURL & ChrW(13) & ChrW(10), "")
        End If

        ' The body is rewritten only when a URL is given and EmbedURLToItem is on; the result is
        ' the URL, CRLF, CRLF, then the previous body text.
        If strReportURL <> "" Then
            If objMySettings.EmbedURLToItem Then
                On Error Resume Next
                ouiItem.Body = strReportURL & ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10) & strRemoveOrphanURL
            End If
        End If

        ' Save failures are swallowed and cleared, so the caller gets no sign that the item was
        ' not saved.
        On Error Resume Next
        ouiItem.Save()
        Err.Clear()


        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.TagReportIDToItem", "")
    End Sub

    ''' <summary>
    ''' Writes a default into one item field when the field's trimmed value is blank. Project and
    ''' activity use the shared defaults; custom lists and custom fields use
    ''' DefaultValuesCustomFields, and only when EnableDefaultValueForCustomFields is on. A name
    ''' found both as a custom list and as a custom field is treated as a list.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValue(ByRef ouiItem As Object, ByRef objFields As Object, ByVal strFieldName As String)
        'Added in ver 5.3 -> needed in case user used the default value. actual field in item is blank. -> default values does not get reported to database
        Dim strValue As String = ""
        Dim objValue As Object = Nothing
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        strValue = Trim(CStr(GetFieldValueFromItem(ouiItem, strFieldName, vbString, False)))
        If strValue = "" Then
            Select Case strFieldName
                Case TTO_PROJECT
                    objValue = GetDefaultProjectValue()
                Case TTO_ACTIVITY
                    objValue = GetDefaultActivityValue()
                Case Else
                    'ver 6.2
                    If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
                        ' List defaults are read as strings, while field defaults are read in
                        ' whatever type GetCustomFieldDataType returns for that name.
                        If objMySettings.EnableDefaultValueForCustomFields Then
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, vbString)
                            End If
                        End If
                    ElseIf objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
                        If objMySettings.EnableDefaultValueForCustomFields Then
                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))

                            End If
                        End If
                    End If
            End Select
            ' When no default applies, objValue stays Nothing and the field is left alone; a
            ' disabled project or activity default is an unassigned String, which also arrives
            ' here as Nothing.
            If Not objValue Is Nothing Then
                Dim objOutlookUP As Outlook.UserProperties
                objOutlookUP = objFields
                subSetUserDefinedFieldValue(objOutlookUP, strFieldName, objValue, GetCustomFieldDataType(strFieldName), False, False)
                objFields = objOutlookUP
            End If
        End If

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValue", "")
    End Sub

    ''' <summary>
    ''' Sets Complete on a reported task, but only when MarkCompleteForReportedTasks is on and the
    ''' task is not already complete; other item types are left alone, and save errors are ignored.
    ''' </summary>
    Public Sub MarkCompleteToReportedTaskItem(ByRef ouiTaskItem As Object)
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        Dim strMessageClass As String = ""

        On Error Resume Next
        strMessageClass = UCase(ouiTaskItem.MessageClass)
        Err.Clear()

        On Error GoTo Err_Handler

        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            If ouiTaskItem.Complete = False Then
                If objMySettings.MarkCompleteForReportedTasks Then
                    ouiTaskItem.Complete = True
                    On Error Resume Next
                    ouiTaskItem.Save()
                    Err.Clear()
                End If
            End If
        End If

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.MarkCompleteToReportedTaskItem", "")
    End Sub
    'copy in DB
    Public Function SameOutlookFolder(ByVal ItemFolder As Outlook.MAPIFolder, ByVal DestFolder As Outlook.MAPIFolder) As Boolean
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        SameOutlookFolder = False
        ' Folders are compared by EntryID; if either property read fails, the handler runs and the
        ' result stays False.
        If ItemFolder.EntryID = DestFolder.EntryID Then
            SameOutlookFolder = True
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.SameOutlookFolder", "")
    End Function
    'Copy in BD
    Public Sub CopyItemToPublicFolder(ByRef ouiItem As Object)
        'Fix in ver 5.1 -> Cannot copy Appointment to Items with attachment
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        'Change in ver 5.3 -> fix when same folder
        Dim RepositoryFolder As String
        Dim objDestinationFolder As Outlook.MAPIFolder
        Dim objCopy As Object
        Dim blnAppointmentAsNote As Boolean = False
        'Changes in ver 6.0.2
        Dim blnAddToRepository As Boolean = True
        'End
        Dim strMessageClass As String = ""

        On Error Resume Next
        strMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()

        On Error GoTo Err_Handler

        ' Tasks and appointments each use their own enable flag and repository path;
        ' funcFolderFromPath resolves the path, and a Nothing result skips the copy.
        If InStr(strMessageClass, "IPM.TASK") > 0 Then
            If objMySettings.CopyReportedTaskToRepository Then
                RepositoryFolder = objMySettings.TaskRepositoryFolder
                If RepositoryFolder <> "" Then
                    objDestinationFolder = funcFolderFromPath(RepositoryFolder, True)
                    If Not objDestinationFolder Is Nothing Then
                        'ver 5.3
                        If Not SameOutlookFolder(ouiItem.Parent, objDestinationFolder) Then
                            ' Copy makes a duplicate in the item's current folder and Move then
                            ' relocates it; if Move fails, the duplicate is deleted so it does not
                            ' stay next to the original.
                            objCopy = ouiItem.Copy()
                            On Error Resume Next
                            objCopy.Move(objDestinationFolder)
                            If Err.Number <> 0 Then
                                On Error Resume Next    'ver 5.1
                                objCopy.Delete()
                            End If
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            ' For the IPM.OLE.CLASS variant the same-folder check is skipped, so such an item is
            ' copied whenever the repository folder resolves.
            If InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
                blnAppointmentAsNote = True
            End If
            If objMySettings.CopyReportedAppointmentToRepository Then
                RepositoryFolder = objMySettings.AppointmentRepositoryFolder
                If RepositoryFolder <> "" Then
                    objDestinationFolder = funcFolderFromPath(RepositoryFolder, True)
                    If Not objDestinationFolder Is Nothing Then
                        If Not blnAppointmentAsNote Then
                            'ver 5.3
                            If SameOutlookFolder(ouiItem.Parent, objDestinationFolder) Then blnAddToRepository = False
                        End If
                        'end
                        If blnAddToRepository Then
                            'ver 6.1.1 -> Email is removed from Appointments Repository 
                            'If the email is not in use delete the email and try to add to repository again 
                            objCopy = ouiItem.Copy()
                            On Error Resume Next
                            objCopy.Move(objDestinationFolder)
                            If Err.Number <> 0 Then
                                On Error Resume Next    'ver 5.1
                                objCopy.Delete()
                            End If
                            Err.Clear()
                        End If
                    End If
                End If
            End If
        End If

' Reached both on the normal path and through Resume Quit after a logged error, so the references
' are released either way.
Quit:
        objDestinationFolder = Nothing
        objCopy = Nothing


        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.CopyItemToPublicFolder", "")
        Resume Quit
    End Sub
    'copy in DB
    Public Sub MoveReportedItemToSubfolder(ByRef oufFolder As Object, ByRef ouiItem As Object)
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        'Fix in ver 4.0
        'Added In ver 3.4
        Dim objFolder As Object = Nothing
        Dim blnAppointmentAsNote As Boolean = False
        Dim strMessageClass As String = ""
        On Error Resume Next
        strMessageClass = UCase(ouiItem.MessageClass)
        Err.Clear()
        On Error GoTo Err_Handler
        If InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            blnAppointmentAsNote = True
        End If

        ' Nothing happens when the item's folder is itself named Reported Items (case ignored), so
        ' filing an already filed item does not create a nested subfolder.
        If UCase(oufFolder.Name) <> UCase(TTO_REPORTED_FOLDER) Then
            Dim blnFound As Boolean = False
            ' Only direct subfolders are searched, by case-insensitive name.
            For Each objFolder In oufFolder.Folders
                If UCase(objFolder.Name) = UCase(TTO_REPORTED_FOLDER) Then
                    blnFound = True
                    Exit For
                End If
            Next
            ' After a For Each that finds no match, objFolder still points to the last subfolder
            ' visited, so it must be reset before deciding whether to create the folder.
            If Not blnFound Then objFolder = Nothing
            If objFolder Is Nothing Then
                'Add Reported Items Folder
                objFolder = oufFolder.Folders.Add(TTO_REPORTED_FOLDER)
            End If
            ' Ordinary items are moved and so leave the source folder. The IPM.OLE.CLASS variant
            ' is copied and the copy moved, so the original stays in place; failures in that
            ' branch are ignored.
            If Not objFolder Is Nothing Then
                If Not blnAppointmentAsNote Then
                    ouiItem.Move(objFolder)
                Else
                    'Changes in ver 5.1
                    'Fix in ver 6.0.3 -> They mean the same thing use the same code
                    Dim objNewFolder As Object = ouiItem.Copy()
                    On Error Resume Next
                    If Not objNewFolder Is Nothing Then
                        objNewFolder.move(objFolder)
                    End If
                    Err.Clear()
                End If
            End If
        End If

        objFolder = Nothing
        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.MoveReportedItemToSubfolder", "")
    End Sub

    ''' <summary>
    ''' Undoes the reported state of an item: clears Complete, blanks billable hours and every tag
    ''' written by TagReportIDToItem, removes the given orphaned URL from the body, and saves.
    ''' </summary>
    Public Sub EmptyReportedTagsFromItem(ByRef ouiItem As Object, Optional strOrphanedURL As String = "")
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        'Fix in ver 5.0
        'IF reported, and sharepoint URL is not exists -> meaning orphaned sharepoint_URL, remove it from the description

        'Changes in ver 6.0.4
        Dim objOutlookUP As Outlook.UserProperties = Nothing
        ' Clearing Complete is attempted with errors ignored, because appointment items have no
        ' Complete property, so one routine serves both item types.
        On Error Resume Next
        ouiItem.Complete = False
        Err.Clear()
        On Error Resume Next
        ' If the item exposes no UserProperties, the routine stops without saving.
        objOutlookUP = ouiItem.UserProperties
        If Err.Number Then Exit Sub
        Err.Clear()
        ' Errors stay in ignore mode from here to the end, so failures in the field writes, the
        ' body edit or Save are skipped silently and never reach the handler.
        On Error Resume Next
        'Fix in ver 6.0.3 -> To avoid user created field with same name cause error
        'Fix invalid field -> cannot find field -> to make default null
        subSetUserDefinedFieldValue(objOutlookUP, TTO_HOURS, "", vbString, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED_ID, "", vbString, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED_ID_HIDDEN, "", vbString, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED_DATE, "", vbDate, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED_BY, "", vbString, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED, False, vbBoolean, False, True)
        subSetUserDefinedFieldValue(objOutlookUP, REPORTED_DATE_DISPLAY, "", vbString, False, True)

        If strOrphanedURL <> "" Then
            Dim strBody As String
            strBody = GetSafeBodyFromOutlookItem(ouiItem, True)
            ' The URL is removed from the longest form to the shortest: URL with a blank line, URL
            ' with one line break, then the bare URL. Removing the single-break form first would
            ' leave the second CRLF behind as an empty line at the top.
            strBody = Replace(strBody, strOrphanedURL & ChrW(13) & ChrW(10) & ChrW(13) & ChrW(10), "")
            strBody = Replace(strBody, strOrphanedURL & ChrW(13) & ChrW(10), "")
            ouiItem.Body = Replace(strBody, strOrphanedURL, "")
        End If

        ouiItem.Save()

        Exit Sub
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.EmptyReportedTagsFromItem", "")
    End Sub

    ''' <summary>
    ''' Builds a ROW_SEPARATOR-joined list of activity names for a project. Project names match
    ''' regardless of case, and activities with a blank project belong to every project. Example: A
    ''' on "Web", B with no project and C on "App" give "A:B" for "web". The order follows the
    ''' dictionary's enumeration, and no match returns "".
    ''' </summary>
    Public Function GetTasksForAProject(ByVal strProject As String, ByVal Tasks As cTasks) As String
        ''Change to retrieve all project tasks v6.2
        Dim objTask As cTask
        GetTasksForAProject = ""
        On Error GoTo Err_Handler


        If Tasks.dicList.Count > 0 Then
            For Each objTask In Tasks.dicList.Values
                On Error GoTo Err_Handler
                If Not objTask Is Nothing Then
                    If LCase(objTask.Project) = LCase(strProject) Or Trim(objTask.Project) = "" Then
                        If GetTasksForAProject <> "" Then
                            GetTasksForAProject = GetTasksForAProject & ROW_SEPARATOR & objTask.TaskName
                        Else
                            GetTasksForAProject = objTask.TaskName
                        End If
                    End If
                End If
            Next
        End If
        objTask = Nothing


        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetTasksForAProject", "")
    End Function


    ''' <summary>
    ''' Fills each listed template that is blank, bodies and subjects alike, and leaves customised
    ''' text untouched, so repeated calls are harmless. Bodies come from embedded text resources
    ''' through ExtractResourceTextContent, and subjects come from the _DEFAULT constants. Several
    ''' resource names use TASK where the key says ACTIVITY, e.g.
    ''' NOTIFY_COORDINATOR_WHEN_ASSIGNED_TASK.TXT.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objMessageTemplates As cMessageTemplates
        objMessageTemplates = MessageTemplates


        'Fix in ver 4.0 -> Nothing is not the same as ""
        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT, NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT, NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT, NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT, NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT_DEFAULT)


        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED, ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT, NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED, ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_TASKS_ARE_ADDED.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT, NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT, NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_ASSIGNED_TASK.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT, NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT, NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_REPORT_DELETED.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT, NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT, ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT, NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY, ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_A_TASK.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT, NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBER_TO_REPORT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBER_TO_REPORT, ExtractResourceTextContent("NOTIFY_MEMBER_TO_REPORT.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_MEMBER_TO_REPORT_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_MEMBER_TO_REPORT_SUBJECT, NOTIFY_MEMBER_TO_REPORT_SUBJECT_DEFAULT)

        If Trim(objMessageTemplates.GetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED)) = "" Then objMessageTemplates.SetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED, ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_APPROVED.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT, NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT_DEFAULT)
        If Trim(objMessageTemplates.GetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE)) = "" Then objMessageTemplates.SetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE, ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_DECLINE.TXT"))
        If Trim(objMessageTemplates.GetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT)) = "" Then objMessageTemplates.SetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT, NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT_DEFAULT)

        ' The print template has no subject counterpart.
        If Trim(objMessageTemplates.GetValue(PRINT_TEMPLATE)) = "" Then objMessageTemplates.SetValue(PRINT_TEMPLATE, ExtractResourceTextContent("PRINT_TEMPLATE.TXT"))

        objMessageTemplates = Nothing

Quit:
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.LoadDefaultTemplates", "")
    End Sub

    ''' <summary>
    ''' Returns the global project stored under that key, or Nothing when the key is absent or an
    ''' error is logged.
    ''' </summary>
    Public Function GetProjectObjectFromName(ByVal strProject As String) As cProject
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objProject As cProject = Nothing

        If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
            objProject = objGlobalSettings.Projects.dicList.Item(strProject)
            Return objProject
        End If

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetProjectObjectFromName", "")
    End Function

    ''' <summary>
    ''' Looks up a task by project and task names joined with no separator, the same key
    ''' IsExpiredTask and UpdateTaskInfo use; e.g. "Web" and "Design" give "WebDesign". Returns
    ''' Nothing when the key is absent.
    ''' </summary>
    Public Function GetTaskObjectFromName(ByVal strProject As String, ByVal strTask As String) As cTask
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objTask As cTask = Nothing
        Dim strKey As String

        strKey = strProject & strTask

        If objGlobalSettings.Tasks.dicList.ContainsKey(strKey) Then
            objTask = objGlobalSettings.Tasks.dicList.Item(strKey)
            Return objTask
        End If

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetTaskObjectFromName", "")
    End Function


    ''' <summary>
    ''' Turns known Outlook property names into spaced captions and returns any other name
    ''' unchanged; REPORTED_DATE maps to REPORTED_DATE_DISPLAY.
    ''' </summary>
    Public Function GetFormattedCaption(ByVal strFieldName As String) As String
        'Get Correct Outlook Config Settings
        'this will be used for Default Fields only
        Select Case strFieldName
            Case "PercentComplete"
                GetFormattedCaption = "Percent Complete"
            Case "HTMLBody"
                GetFormattedCaption = "HTML Body"
            Case "ActualWork"
                GetFormattedCaption = "Actual Work"
            Case "BillingInformation"
                GetFormattedCaption = "Billing Information"
            Case "ContactNames"
                GetFormattedCaption = "Contact Names"
            Case "CreationTime"
                GetFormattedCaption = "Creation Time"
            Case "DateCompleted"
                GetFormattedCaption = "Date Completed"
            Case "DelegationState"
                GetFormattedCaption = "Delegation State"
            Case "DueDate"
                GetFormattedCaption = "Due Date"
            Case "IsRecurring"
                GetFormattedCaption = "Is Recurring"
            Case "LastModificationTime"
                GetFormattedCaption = "Last Modification Time"
            Case "NoAging"
                GetFormattedCaption = "No Aging"
            Case "StartDate"
                GetFormattedCaption = "Start Date"
            Case "TeamTask"
                GetFormattedCaption = "Team Task"
            Case "Total Work"
                GetFormattedCaption = "Total Work"
            Case REPORTED_BY
                GetFormattedCaption = "Reported By"
            Case REPORTED_DATE
                GetFormattedCaption = REPORTED_DATE_DISPLAY
            Case "AllDayEvent"
                GetFormattedCaption = "All Day Event"
            Case "EndDate"
                GetFormattedCaption = "End Date"
            Case "RecurrenceState"
                GetFormattedCaption = "Recurrence State"
            Case "MeetingStatus"
                GetFormattedCaption = "Meeting Status"
            Case "ResponseStatus"
                GetFormattedCaption = "Response Status"
            Case "OptionalAttendees"
                GetFormattedCaption = "Optional Attendees"
            Case Else
                GetFormattedCaption = strFieldName
        End Select
    End Function

    ''' <summary>
    ''' Works out the caption shown for a field. Project and activity use the configured titles and
    ''' fall back to "Project" and "Activity" when those are blank or whitespace. Other names are
    ''' cleaned with StripCustomFieldsTag and matched against custom fields, then custom lists,
    ''' taken from objMySettings, or from objGlobalSettings when fromSharePoint is True; unmatched
    ''' names go through GetFormattedCaption.
    ''' </summary>
    Public Function GetOutlookFieldCaption(ByVal strFieldName As String, Optional ByVal fromSharePoint As Boolean = False) As String
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        'ver 7.1.100 -> Sharepoint

        Dim strFieldCaption As String = ""
        Select Case strFieldName
            Case TTO_PROJECT
                If objMySettings.ProjectTitle <> "" Then
                    strFieldCaption = objMySettings.ProjectTitle
                End If
                If Trim(strFieldCaption) = "" Then
                    strFieldCaption = "Project"
                End If
            Case TTO_ACTIVITY
                If objMySettings.ActivityTitle <> "" Then
                    strFieldCaption = objMySettings.ActivityTitle
                End If
                If Trim(strFieldCaption) = "" Then
                    strFieldCaption = "Activity"
                End If
            Case "TotalCost"
                strFieldCaption = "Total Cost"
            Case TTO_HOURS
                strFieldCaption = "Billable Hours"
            Case Else
                Dim strFieldClean As String = ""
                '*Custom Field Checker and Extractor
                strFieldClean = StripCustomFieldsTag(strFieldName)
                If Not fromSharePoint Then
                    'If Getting Field Caption from Outlook (Default)
                    If objMySettings.objCustomFields.dicList.ContainsKey(strFieldClean) Then
                        Dim objCusField As cCustomField = objMySettings.objCustomFields.dicList.Item(strFieldClean)
                        ' Custom fields of type "Note" give an empty caption, so callers receive
                        ' "" rather than the field name.
                        If objCusField.Type <> "Note" Then
                            strFieldCaption = strFieldClean
                        Else
                            strFieldCaption = "" '*Returns Note as Empty String - Version 6.2
                        End If
                    ElseIf objMySettings.objCustomLists.DicList.ContainsKey(strFieldClean) Then
                        strFieldCaption = strFieldClean
                    Else
                        ' The fallback formats the original name rather than the cleaned one, so
                        ' any part that StripCustomFieldsTag would remove stays in the caption.
                        strFieldCaption = GetFormattedCaption(strFieldName)
                    End If
                Else
                    'If Getting Field Caption from SharePoint
                    If objGlobalSettings.objCustomFields.dicList.ContainsKey(strFieldClean) Then
                        Dim objCusField As cCustomField = objGlobalSettings.objCustomFields.dicList.Item(strFieldClean)
                        If objCusField.Type <> "Note" Then
                            strFieldCaption = strFieldClean
                        Else
                            strFieldCaption = "" '*Returns Note as Empty String - Version 6.2
                        End If
                    ElseIf objGlobalSettings.objCustomLists.DicList.ContainsKey(strFieldClean) Then
                        strFieldCaption = strFieldClean
                    Else
                        strFieldCaption = GetFormattedCaption(strFieldName)
                    End If
                End If

        End Select

        GetOutlookFieldCaption = strFieldCaption

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetOutlookFieldCaption", "")
    End Function
    'Added in ver 5.0 support Exchange account account
    Public Sub AddCurrentUserToGlobalMembersList()
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objMember As cMember
        ' Adds the signed-in user to the global member list with rate 0, admin access and the
        ' current email, then saves only the Members section. Nothing happens when the name is
        ' blank, the global settings are missing, or the member already exists.
        If strCurrentUserName <> "" Then
            If Not objGlobalSettings Is Nothing Then
                If Not objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
                    If Not objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) Then
                        objMember = New cMember
                        With objMember
                            'ver 6.0.4 fix auto-trim in VB for control used as parameters
                            .Name = Trim(strCurrentUserName)
                            .Rate = 0
                            'ver 6.1.1 offline mode certain auto created member should be admin
                            .AdminAccess = True
                            'ver 5.3 -> Admin Access
                            .Email = Trim(strCurrentUserEmail)
                        End With
                        ' The dictionary key is the trimmed name taken from .Name.
                        objGlobalSettings.Members.dicList.Add(objMember.Name, objMember)
                        objGlobalSettings.SaveGlobalSettings(eAdminSections.Members)
                    End If
                End If
            End If
        End If

Quit:
        objMember = Nothing
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.AddCurrentUserToGlobalMembersList", "")
    End Sub

    ''' <summary>
    ''' Maps raw text to a member name: an exact key returns that member's Name; otherwise an email
    ''' lookup is tried, then GetMatchingMemberFullName. Returns "" when nothing matches or the
    ''' global settings are missing.
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(ByVal strRawName As String) As String
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim objMember As cMember
        GetMatchingMemberNameFromRawName = ""

        If strRawName <> "" Then
            If Not objGlobalSettings Is Nothing Then
                If Not objGlobalSettings.Members.dicList.ContainsKey(strRawName) Then
                    'Added in ver 5.0 -> gets the proper name if email address
                    GetMatchingMemberNameFromRawName = objGlobalSettings.Members.GetMemberFullNameFromEmail(strRawName)
                    If GetMatchingMemberNameFromRawName = "" Then
                        GetMatchingMemberNameFromRawName = objGlobalSettings.Members.GetMatchingMemberFullName(strRawName)
                    End If
                Else
                    'ver 5.0 Fix for cannot exist in collection
                    On Error Resume Next
                    objMember = objGlobalSettings.Members.dicList.Item(strRawName)
                    Err.Clear()
                    If Not objMember Is Nothing Then
                        GetMatchingMemberNameFromRawName = objMember.Name
                    End If
                End If
            End If
        End If

        Exit Function

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "GetMatchingMemberNameFromRawName", "")
    End Function

    ''' <summary>
    ''' Removes every hyphen, e.g. "AB-12-C" becomes "AB12C"; strCode has no declared type, so any
    ''' value that Replace accepts can be passed in.
    ''' </summary>
    Public Function RemoveHypenFromCode(ByVal strCode) As String
        'Version 7.0.0 -> Hypen -> subId
        RemoveHypenFromCode = Replace(strCode, "-", "")
    End Function

    ''' <summary>
    ''' Copies the non-customisable general settings from objGlobalSettings into objMySettings,
    ''' optionally refreshes the member's project/activity list, and saves when blnSave is True.
    ''' Returns True only when saving was requested and SaveSettings finished; with blnSave False
    ''' the result is False even though the values were copied.
    ''' </summary>
    Public Function SynchNonCustomizableSettingsFromDBToLocal(ByVal blnSave As Boolean, Optional ByVal blnIncludeListSync As Boolean = True) As Boolean
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code


        If Not objGlobalSettings Is Nothing Then
            With objMySettings
                ' Site, list and title values are read as strings, while switches and modes are
                ' read as integers before objMySettings stores them.
                .AppointmentSiteURL = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_APP_SITE_URL, vbString)
                .AppointmentListName = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_APP_LIST_NAME, vbString)
                .AppointmentListGUID = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_APP_LIST_GUID, vbString)
                .TaskSiteURL = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_TASK_SITE_URL, vbString)
                .TaskListName = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_TASK_LIST_NAME, vbString)
                .TaskListGUID = objGlobalSettings.GeneralSettings.GetValue(CONST_SP_TASK_LIST_GUID, vbString)
                .UpdateStartDateWithProjectStartDate = objGlobalSettings.GeneralSettings.GetValue(CONST_UPDATE_ITEM_START_DATE_WITH_PROJECT_START_DATE, vbInteger)
                .UpdateAppointmentEndDateWith = objGlobalSettings.GeneralSettings.GetValue(CONST_UPDATE_APPOINTMENT_END_DATE_WITH, vbInteger)
                .UpdateTaskDueDateWith = objGlobalSettings.GeneralSettings.GetValue(CONST_UPDATE_TASK_END_DATE_WITH, vbInteger)
                .AppointmentEndDateFrom = objGlobalSettings.GeneralSettings.GetValue(CONST_APPOINTMENT_WHICH_END_DATE, vbInteger)
                .TaskDueDateFrom = objGlobalSettings.GeneralSettings.GetValue(CONST_TASK_WHICH_DUE_DATE, vbInteger)
                .WhichWorkFieldToUseForTaskItem = objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger)
                .CostBillableOrDuration = objGlobalSettings.GeneralSettings.GetValue(CONST_COST_DURATION_OR_BILLABLE, vbInteger)
                .HideBillableHoursInForm = objGlobalSettings.GeneralSettings.GetValue(CONST_HIDE_BILLABLE_HOURS_IN_FORM, vbInteger)
                .intShowDurationIn = objGlobalSettings.GeneralSettings.GetValue(CONST_SHOW_DURATION_IN, vbInteger)
                .UseDefaultCalendarFolderOnly = objGlobalSettings.GeneralSettings.GetValue(CONST_REPORT_APPOINTMENT_FROM_DEFAULT_FOLDER, vbInteger)
                .UseDefaultTaskFolderOnly = objGlobalSettings.GeneralSettings.GetValue(CONST_REPORT_TASK_FROM_DEFAULT_FOLDER, vbInteger)
                .AllowUpdateToReportedData = objGlobalSettings.GeneralSettings.GetValue(CONST_ACCESS_CONTROL_ALLOW_UPDATE_REPORTED_DATA, vbInteger)
                .AllowWithdrawalOfReportedData = objGlobalSettings.GeneralSettings.GetValue(CONST_ACCESS_CONTROL_ALLOW_WITHDRAW_OF_REPORT, vbInteger)
                .AllowTaskItems = objGlobalSettings.GeneralSettings.GetValue(CONST_ACCESS_CONTROL_ALLOW_TASK_ITEM, vbInteger)
                .ProjectTitle = objGlobalSettings.GeneralSettings.GetValue(CONST_PROJECT_TITLE, vbString)
                .ActivityTitle = objGlobalSettings.GeneralSettings.GetValue(CONST_ACTIVITY_TITLE, vbString)
                .strLogoPath = objGlobalSettings.GeneralSettings.GetValue(TTS_LOGO_PATH, vbString)
                .CustomFieldsTitle = objGlobalSettings.GeneralSettings.GetValue(CONST_CUSTOMFIELDS_TITLE, vbString)
                ' A blank custom-fields title is replaced with "Additional Fields".
                If .CustomFieldsTitle = "" Then .CustomFieldsTitle = "Additional Fields"
                .ProjectMandatory = objGlobalSettings.GeneralSettings.GetValue(CONST_MANDATORY_PROJECT, vbInteger)
                .TaskMandatory = objGlobalSettings.GeneralSettings.GetValue(CONST_MANDATORY_ACTIVITY, vbInteger)
                .ProjectTaskCustomizable = objGlobalSettings.GeneralSettings.GetValue(CONST_ALLOW_MEMBER_TO_CHOOSE_PROJECT_ACTIVITY, vbInteger)
                .AllowAutoComplete = objGlobalSettings.GeneralSettings.GetValue(CONST_ALLOW_MEMBER_TO_AUTO_COMPLETE, vbInteger)
                .AppointmentRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue(CONST_APPOINTMENT_REPOSITORY_FOLDER, vbString)
                .CopyReportedAppointmentToRepository = objGlobalSettings.GeneralSettings.GetValue(CONST_COPY_APPOINTMENT_TO_REPOSITORY, vbInteger)
                .CopyReportedTaskToRepository = objGlobalSettings.GeneralSettings.GetValue(CONST_COPY_TASK_TO_REPOSITORY, vbInteger)
                .TaskRepositoryFolder = objGlobalSettings.GeneralSettings.GetValue(CONST_TASK_REPOSITORY_FOLDER, vbString)
                ' Custom lists, custom fields, mappings and members are assigned as whole objects
                ' from the global settings instead of being read key by key.
                .objCustomLists = objGlobalSettings.objCustomLists
                .objCustomFields = objGlobalSettings.objCustomFields
                .MappingAppointments = objGlobalSettings.MappingAppointments
                .MappingTasks = objGlobalSettings.MappingTasks
                .Members = objGlobalSettings.Members
                .AllowMemberViewAllSummaryReports = objGlobalSettings.GeneralSettings.GetValue(CONST_ACCESS_CONTROL_VIEW_ALL_SUMMARY_REPORTS, vbInteger)
                .AllowAdminAccess = objGlobalSettings.GeneralSettings.GetValue(CONST_ENABLE_ACCESS_CONTROL, vbInteger)

                'ver 5.0
                If blnIncludeListSync Then
                    ' When members may not choose their own projects, the list is rebuilt from the
                    ' global project text export; otherwise the member's chosen list is kept and
                    ' only refreshed and pruned by UpdateMyProjectTasksList.
                    If .ProjectTaskCustomizable = 0 Then
                        'changed below code to be over-write, since user may sync without the local settings file
                        objMySettings.MyProjectsTasks.FromString(objGlobalSettings.Projects.ToTextClient())
                    Else
                        'add in ver 5.0 in case type/format in maintenance sheet changes and also sync expired items status
                        UpdateMyProjectTasksList(objMySettings.MyProjectsTasks)
                    End If
                End If

            End With
            If blnSave Then
                objMySettings.SaveSettings()
                SynchNonCustomizableSettingsFromDBToLocal = True
            End If
        End If

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Main.SynchNonCustomizableSettingsFromDBToLocal", "")
    End Function

    ''' <summary>
    ''' Refreshes and prunes the member's project/activity list in passes: refresh project details
    ''' and drop projects with no activities, refresh each activity's due date and rate, then drop
    ''' projects no longer in the global list. Keys to remove are gathered in a Collection and
    ''' removed after each loop, so the dictionary is not changed while it is being enumerated.
    ''' </summary>
    Public Sub UpdateMyProjectTasksList(ByRef MyProjectsTasks As cTasksPerProjectList)
        'change in ver 5.3-> if item exist but no longer valid delete item
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        'include Project In My project list ,
        'exclude project From my task list
        Dim objTemp As cTasksPerProjectList
        Dim objProject As cTasksPerProject
        Dim objTask As cTasksClient
        Dim objItemsRemove As Collection = New Collection
        Dim CollectionStr As String

        'Remove Blank List first
        'Add to remove list
        For Each objProject In MyProjectsTasks.dicList.Values
            ' Each project is refreshed before the empty check, so an empty project is updated and
            ' then removed.
            UpdateProjectInfo(objProject)
            If objProject.dicList.Count = 0 Then
                ' Removal uses Project.ListName, so each entry's dictionary key has to equal that
                ' name.
                objItemsRemove.Add(objProject.Project.ListName)
            End If
        Next
        'Remove from my list
        If objItemsRemove.Count > 0 Then
            For Each CollectionStr In objItemsRemove
                MyProjectsTasks.dicList.Remove(CollectionStr)
            Next
        End If
        objItemsRemove.Clear()
        '******* start for process for bottom section
        On Error GoTo Err_Handler
        For Each objProject In MyProjectsTasks.dicList.Values
            objItemsRemove.Clear()
            For Each objTask In objProject.dicList.Values
                ' Each activity is refreshed from the global task list under the project's
                ' ListName.
                UpdateTaskInfo(objTask, objProject.Project.ListName)
            Next
            If objItemsRemove.Count > 0 Then
                For Each CollectionStr In objItemsRemove
                    objProject.dicList.Remove(CollectionStr)
                Next
            End If
        Next
        objItemsRemove.Clear()

        'Now remove list from global lists that is not in global config list
        For Each objProject In MyProjectsTasks.dicList.Values
            ' Projects missing from objGlobalSettings.Projects are removed even if they still hold
            ' activities.
            If Not objGlobalSettings.Projects.dicList.ContainsKey(objProject.Project.ListName) Then
                objItemsRemove.Add(objProject.Project.ListName)
            End If
        Next

        'Remove from my list
        If objItemsRemove.Count > 0 Then
            For Each CollectionStr In objItemsRemove
                MyProjectsTasks.dicList.Remove(CollectionStr)
            Next
        End If
        objItemsRemove.Clear()

        objProject = Nothing
        objTemp = Nothing
        objTask = Nothing

Quit:
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "Main.UpdateMyProjectTasksList", "")

    End Sub

    ''' <summary>
    ''' Copies the finish date, start date, colour code and rate from the global project with the
    ''' same ListName; a project not found globally keeps its current values.
    ''' </summary>
    Public Sub UpdateProjectInfo(ByRef objList As cTasksPerProject)
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        'include Project In My project list ,
        'exclude project From my task list
        Dim projObj As cProject

        If objGlobalSettings.Projects.dicList.ContainsKey(objList.Project.ListName) Then
            projObj = objGlobalSettings.Projects.dicList.Item(objList.Project.ListName)
            objList.Project.FinishDate = projObj.FinishDate
            objList.Project.StartDate = projObj.StartDate
            objList.Project.intColorCode = projObj.ColorCode
            objList.Project.Rate = projObj.Rate
        End If

        projObj = Nothing

Quit:
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "UpdateProjectInfo", "")

    End Sub

    ''' <summary>
    ''' Copies the due date and rate from the global task keyed by project name plus activity, e.g.
    ''' "Web" and "Design" give "WebDesign"; an unmatched activity keeps its values.
    ''' </summary>
    Public Sub UpdateTaskInfo(ByRef objTasksClient As cTasksClient, ByVal strProject As String)
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code
        'include Project In My project list ,
        'exclude project From my task list
        Dim objTask As cTask

        If objGlobalSettings.Tasks.dicList.ContainsKey(strProject & objTasksClient.Activity) Then
            objTask = objGlobalSettings.Tasks.dicList.Item(strProject & objTasksClient.Activity)
            objTasksClient.DueDate = objTask.DueDate
            objTasksClient.Rate = objTask.Rate
        End If

        objTask = Nothing

Quit:
        Exit Sub

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "UpdateTaskInfo", "")

    End Sub

    ''' <summary>
    ''' True when the item's CreationTime falls in the same calendar minute as Now. Example: created
    ''' at 10:15:05 and checked at 10:15:58 gives True; created at 10:15:59 and checked at 10:16:01
    ''' gives False, though only two seconds passed. A Nothing item, or an unreadable CreationTime
    ''' that leaves the default date, gives False.
    ''' </summary>
    Public Function IsJustCreated(ByVal ouiApp As Object) As Boolean
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        IsJustCreated = False
        Dim dateApptCreated As Date
        'Change in ver 4.0 -> for faster booking
        'Propose a parameter to check validity for fast booking.
        On Error Resume Next
        If ouiApp Is Nothing Then Exit Function
        'ver 4.1 changed undefined array key error fix
        dateApptCreated = ouiApp.CreationTime
        If Year(dateApptCreated) = Year(Now) And Month(dateApptCreated) = Month(Now) And DateAndTime.Day(dateApptCreated) = DateAndTime.Day(Now) And Hour(dateApptCreated) = Hour(Now) And Minute(dateApptCreated) = Minute(Now) Then
            IsJustCreated = True
        End If

        Err.Clear()

        Exit Function
Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.IsJustCreated", "")

    End Function

    ''' <summary>
    ''' Returns the stored print template unless it is shorter than 8 characters, in which case the
    ''' embedded PRINT_TEMPLATE.TXT is used; e.g. "abc" or an empty value is replaced.
    ''' </summary>
    Public Function GetValidPrintTemplate() As String
        '''''Start of Error Handling Code
        On Error GoTo Err_Handler
        '''''End of Error Handling Code

        Dim strTemplate As String = ""
        Dim MessageTemplates As cMessageTemplates
        strTemplate = objGlobalSettings.MessageTemplates.GetValue(PRINT_TEMPLATE)
        'ver 4.0 -> check length instead
        If Len(strTemplate) < 8 Then
            strTemplate = ExtractResourceTextContent("PRINT_TEMPLATE.TXT")
        End If
        ' Returning here keeps execution out of the error handler label that follows.
        Return (strTemplate)

Err_Handler:
        subGlobalErrorHandler(Err, Erl, "DataStructure.GetValidPrintTemplate", "")
    End Function

    ''' <summary>True when the project has a finish date that lies before today.</summary>
    Public Function HideExpiredProject(strProject As String) As Boolean
10:     On Error GoTo LogError
20:     If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
30:         With objGlobalSettings.Projects.dicList(strProject)
40:             Return .FinishDate <> Date.MinValue AndAlso .FinishDate.Date < Today
50:         End With
60:     End If
70:     Return False
        Exit Function
' Errors land here, Erl reports the numeric label nearest the failure, and the function returns
' False after logging. Unlike IsExpiredProject, this check ignores
' CONS_PREVENT_POSTING_WITH_EXPIRED_PROJECTS and treats only Date.MinValue as having no date.
' Example: a finish date of yesterday gives True; today gives False.
LogError:
80:     subGlobalErrorHandler(Err, Erl, "DataStructure.HideExpiredProject", "")
    End Function

    ''' <summary>True when the project has expired or the activity has a due date that lies before today.</summary>
    Public Function HideExpiredTask(strProject As String, strTask As String) As Boolean
10:     On Error GoTo LogError
20:     If HideExpiredProject(strProject) Then Return True
30:     For Each objTask As cTask In objGlobalSettings.Tasks.dicList.Values
40:         If objTask.Project = strProject And objTask.TaskName = strTask Then
50:             Return objTask.DueDate <> Date.MinValue AndAlso objTask.DueDate.Date < Today
60:         End If
70:     Next
80:     Return False
        Exit Function
' Errors land here, and the function returns False after logging. An expired project returns True
' before the scan; otherwise the task is found by scanning every global task for an exact project
' and name match rather than by the joined key, and the first match decides. Example: a due date
' two days ago gives True; a due date of today gives False.
LogError:
90:     subGlobalErrorHandler(Err, Erl, "DataStructure.HideExpiredTask", "")
    End Function

End Module
