' Defines the string keys for options, notification templates and Outlook user properties, and the
' helpers that price, check, tag and file items reported as time. Cost flows from GetDefaultRate,
' which picks a project, activity or member rate according to the tpoUseRateFrom setting, into
' GetTotalCost, which divides the item's work minutes by the rate interval and multiplies by that
' rate. Reporting goes through TagReportIDToItem, which stamps the Reported* properties and fills
' blank project, activity and custom values with configured defaults; EmptyReportedTagsFromItem
' blanks the same properties again. The folder helpers copy reported items into repository folders
' or move them into a Reported Items subfolder. The routines read the shared objGlobalSettings,
' objMySettings and strCurrentUserName state, and most send failures to subGlobalErrorHandler,
' after which a function returns its type's default.
Option Explicit On

Imports System.Drawing.Text
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices
Imports System.Resources
Imports System.Reflection
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Public members of a module are reachable from the rest of the project without qualification, so
''' these keys and helpers are used by name elsewhere.
''' </summary>
Public Module mDataStructure
    ''' <summary>
    ''' Option keys: the string value, not the constant name, is what GetValue receives, so editing
    ''' a value changes which stored setting is read. Almost all carry the tpo prefix;
    ''' CONST_DISABLE_BALLOONS uses sdo instead.
    ''' </summary>
    Public Const CONST_PROJECT_TITLE As String = "tpoProjectTitle"
    Public Const CONST_ACTIVITY_TITLE As String = "tpoActivityTitle"
    Public Const CONST_INSTALL_DATE As String = "tpoDBCD"
    Public Const CONST_LINFO As String = "tpoLinfo"
    Public Const CONST_MANDATORY_PROJECT As String = "tpoMandatoryProject"
    Public Const CONST_MANDATORY_ACTIVITY As String = "tpoMandatoryActivity"
    Public Const CONST_ALLOW_MEMBER_TO_CHOOSE_PROJECT_ACTIVITY As String = "tpoProjectActivityCustomizable"
    Public Const CONST_ALLOW_MEMBER_TO_AUTO_COMPLETE As String = "tpoProjectActivityAutoComplete"
    Public Const CONST_CUSTOMFIELDS_TITLE As String = "tpoCustomFieldsTitle"
    Public Const CONST_DISABLE_BALLOONS As String = "sdoDisableBalloons"
    Public Const CONST_ENABLE_ACCESS_CONTROL As String = "tpoEnableAccessControl"
    Public Const CONST_ACCESS_CONTROL_ADD_PROJECT As String = "tpoAllowMemberAddProject"
    Public Const CONST_ACCESS_CONTROL_ADD_ACTIVITIES As String = "tpoAllowMemberAddActivity"
    Public Const CONST_ACCESS_CONTROL_ADD_CUSTOM_LIST As String = "tpoAllowMemberAddCustomList"
    Public Const CONST_ACCESS_CONTROL_VIEW_ALL_OLAP As String = "tpoAllowMemberViewAllOLAP"
    Public Const CONST_ACCESS_CONTROL_VIEW_ALL_SUMMARY_REPORTS As String = "tpoAllowMemberViewAllSummaryReports"
    Public Const CONST_ALLOW_EDIT_OF_EMAIL_TO_REPORT As String = "tpoAllowEditOfEmailToReport"
    Public Const CONST_ALLOW_SELECTION_OF_MEMBERS_TO_REPORT As String = "tpoAllowSelectionOfMembersToReport"
    ''' <summary>
    ''' Read by GetDefaultRate as an integer: 0 selects the project rate, 1 the activity rate, 2 the
    ''' current member's rate; any other value leaves the rate at 0.
    ''' </summary>
    Public Const CONST_USE_RATE_FROM As String = "tpoUseRateFrom"
    ''' <summary>
    ''' Non-zero makes task items use TotalWork, zero makes them use ActualWork, both in
    ''' GetTotalCost and in IsMinimumWorkTimeValid.
    ''' </summary>
    Public Const CONST_WORK_FIELD_TO_USE_FOR_TASK As String = "tpoWorkFieldToUseForTaskItem"
    ''' <summary>
    ''' In GetTotalCost, mode 0 prices per 60 minutes; any other mode prices per 60 times the
    ''' CONST_RATE_INTERVAL_CUSTOM_VALUE setting.
    ''' </summary>
    Public Const CONST_RATE_INTERVAL_MODE As String = "tpoRateIntervalMode"
    Public Const CONST_RATE_INTERVAL_CUSTOM_VALUE As String = "tpoRateIntervalCustomValue"

    Public Const CONST_ALLOW_MEMBER_TO_CHANGE_RATE As String = "tpoAllowMemberToChangeRate"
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

    ''' <summary>
    ''' Both keys are spelled CONS_ rather than CONST_; IsExpiredProject and IsExpiredTask read them
    ''' to decide whether a past finish or due date counts as expired.
    ''' </summary>
    Public Const CONS_PREVENT_POSTING_WITH_EXPIRED_PROJECTS As String = "tpoPreventPostingWithExpiredProjects"
    Public Const CONS_PREVENT_POSTING_WITH_EXPIRED_ACTIVITIES As String = "tpoPreventPostingWithExpiredActivities"
    ''' <summary>
    ''' Paired keys for IsMinimumWorkTimeValid: the first switches the check on, the second holds
    ''' the minimum compared with the item's work value; a minimum of 0 disables the check even when
    ''' switched on.
    ''' </summary>
    Public Const CONST_PREVENT_WORK_TIME_LESS_THAN As String = "tpoPreventWorkTimeLessThan"
    Public Const CONST_MINIMUM_WORK_TIME_REQUIRED As String = "tpoMinimumWorkTimeRequired"
    Public Const CONST_USERNAME_ON_SHARED_CALENDAR As String = "tpoUserNameForSharedCalendar"
    Public Const CONST_ALLOW_UPGRADE_FROM_NETWORK_PATH As String = "tpoAllowAutoUpgrade"
    Public Const CONST_UPGRADE_PATH As String = "tpoUpgradeFoderPath"
    Public Const CONST_AUTO_CHECK_FOR_NEW_VERSION_AT_STARTUP As String = "tpoAutoCheckForNewVersionAtStartup"
    Public Const CONST_INSTALL_MODE_OF_UPGRADE As String = "tpoInstallModeOfUpgrade"
    Public Const CONST_DISPLAY_MESSAGE_TO_MEMBER_ON_NEW_VERSION_AVAILIABILITY As String = "tpoDisplayMessageToMemberOnNewVersionAvailiability"
    Public Const CONST_AUDIT_ENABLE_PROJECT_ACTIVITY_EDIT As String = "tpoAuditEnableProjectActivityEdit"
    Public Const CONST_AUDIT_ENABLE_COST_EDIT As String = "tpoAuditEnableCostEdit"
    Public Const CONST_AUDIT_DISPLAY_APPROVED_EMAIL As String = "tpoAuditDisplayApprovedEmail"
    Public Const CONST_AUDIT_DISPLAY_DECLINED_EMAIL As String = "tpoAuditDisplayDeclinedEmail"
    Public Const CONST_AUDIT_REMOVE_DECLINED_DATA_FROMDB As String = "tpoAuditRemoveDeclinedDataFromDB"
    Public Const CONST_AUDIT_ENABLE_EDITING_CUSTOM_FIELDS As String = "tpoAuditEnableEditingCustomFields"
    Public Const CONST_AUDIT_ENABLE_EDITING_BILLABLE_HOURS As String = "tpoAuditEnableEditingBillableHours"

    Public Const TTS_LOGO_PATH As String = "tpoLogoPath"


    Public Const TTO_NotificationCount As Integer = 16
    Public TTO_MESSAGETEMPLATE_DISPLAY() As String

    ''' <summary>
    ''' Keys for notification bodies held in cMessageTemplates; subLoadDefaultTemplates fills each
    ''' blank one from an embedded text resource. Several key strings differ in wording from their
    ''' constant names, such as Withdrawn against DELETED or Coordintor, so match on the string, not
    ''' the name.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS As String = "tpoNotifyManagerWhenMemberReports"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS As String = "tpoNotifyCoordinatorWhenMemberReports"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED As String = "tpoNotifyMembersWhenNewProjectsAdded"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED As String = "tpoNotifyMembersWhenNewActivitiesAdded"
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT As String = "tpoNotifyManagerWhenAssignedProject"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY As String = "tpoNotifyCoordintorWhenAssignedActivity"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED As String = "tpoNotifyManagerWhenReportIsWithdrawn"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED As String = "tpoNotifyCoordinatorWhenReportIsWithdrawn"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT As String = "tpoNotifyMembersToReportOnProject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY As String = "tpoNotifyMembersToReportOnActivity"
    Public Const NOTIFY_MEMBER_TO_REPORT As String = "tpoNotifyMemberToReport"
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED As String = "tpoNotifyMemberWhenApproved"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE As String = "tpoNotifyMemberWhenDecline"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES As String = "tpoNotifyManagerWhenMemberUpdates"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES As String = "tpoNotifyCoordinatorWhenMemberUpdates"

    ''' <summary>
    ''' Subject keys for the update notifications; subLoadDefaultTemplates gives each a fixed
    ''' subject line when it is blank.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT As String = "tpoNotifyManagerWhenMemberUpdatesSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT As String = "tpoNotifyCoordinatorWhenMemberUpdatesSubject"

    ''' <summary>
    ''' Subject keys for the other notifications. The activity subjects are stored under strings
    ''' that say Tasks, not Activities.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT As String = "tpoNotifyManagerWhenMemberReportsSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT As String = "tpoNotifyCoordinatorWhenMemberReportsSubject"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT As String = "tpoNotifyMembersWhenNewProjectsAddedSubject"
    Public Const NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT As String = "tpoNotifyMembersWhenNewTasksAddedSubject"
    Public Const NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT As String = "tpoNotifyManagerWhenAssignedProjectSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT As String = "tpoNotifyCoordintorWhenAssignedTaskSubject"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT As String = "tpoNotifyManagerWhenReportDeletedSubject"
    Public Const NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT As String = "tpoNotifyCoordinatorWhenReportDeletedSubject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT As String = "tpoNotifyMembersToReportOnProjectSubject"
    Public Const NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT As String = "tpoNotifyMembersToReportOnTaskSubject"
    Public Const NOTIFY_MEMBER_TO_REPORT_SUBJECT As String = "tpoNotifyMemberToReportSubject"
    Public Const NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT As String = "tpoNotifyMemberWhenApprovedSubject"
    Public Const NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT As String = "tpoNotifyMemberWhenDeclineSubject"
    ''' <summary>
    ''' Key for the print template, which is also filled from an embedded resource when blank.
    ''' </summary>
    Public Const PRINT_TEMPLATE As String = "tpoPrintTemplate"

    Public Const NEW_CUSTOM_LIST As String = "New List..."

    ''' <summary>
    ''' Delimiters and escape tokens for text that packs rows and columns into one string.
    ''' GetTasksForAProject joins activity names with a literal colon, the same character as
    ''' ROW_SEPARATOR.
    ''' </summary>
    Public Const ROW_SEPARATOR As String = ":"
    Public Const COLUMN_SEPARATOR As String = ";"
    Public Const COLUMN_SEPARATOR_SUB As String = "||"
    Public Const LINE_BREAK As String = "[SEP]"
    Public Const ROW_SEPARATOR_SUB As String = ">>"
    Public Const SEMI_COLON_ENCODE As String = "&semicolon"
    Public Const COLON_ENCODE As String = "&colon"
    Public Const COMMA_ENCODE As String = "&comma"

    ''' <summary>
    ''' Name of the subfolder that MoveReportedItemToSubfolder looks for or creates, compared
    ''' without regard to case.
    ''' </summary>
    Public Const TTO_REPORTED_FOLDER As String = "Reported Items"
    ''' <summary>
    ''' User property names stored on Outlook items. TTO_HOURS holds billable time; when
    ''' CostBillableOrDuration is 0 and this value is non-zero, GetTotalCost uses it in place of the
    ''' item's own work or duration.
    ''' </summary>
    Public Const TTO_HOURS As String = "BillableHours"
    Public Const TTO_PROJECT As String = "ProjectValue"
    Public Const TTO_ACTIVITY As String = "ActivityValue"
    ''' <summary>
    ''' Properties stamped by TagReportIDToItem and blanked by EmptyReportedTagsFromItem; both
    ''' routines handle this same set, so any new reported property must be added to each.
    ''' </summary>
    Public Const REPORTED_ID As String = "ReportedID"
    Public Const REPORTED As String = "Reported"
    Public Const REPORTED_BY As String = "ReportedBy"
    Public Const REPORTED_DATE As String = "ReportedDate"
    Public Const REPORTED_DATE_DISPLAY As String = "Reported Date"
    ''' <summary>
    ''' Holds the report ID offset by 1,000,000 through GetHiddenReportedID, so sorting as text
    ''' follows numeric order.
    ''' </summary>
    Public Const REPORTED_ID_HIDDEN = "ReportedIDHidden"

    Public Const CONST_SHOW_DURATION_IN As String = "tpoShowDurationIn"
    Public Const CONST_UPGRADE_CHOICE As String = "tpoUpgradeChoice"""
    Public Const CONST_FIELDS_TO_USE_FOR_RECURRING_MASTER As String = "tpoFieldsToUseForRecurringItemMasterMode"
    Public Const CONST_RETAIN_ORIGINAL_REPORTEDBY_USER_IN_UPDATE As String = "tpoRetainOriginalReportedByUserInUpdate"

    ''' <summary>
    ''' Returns the configured default project only while EnableDefaultValueForProjectTask is
    ''' non-zero; otherwise the result is never assigned and comes back as Nothing.
    ''' CheckAndAssignDefaultValue then writes nothing, and GetDefaultRate treats it as empty
    ''' because a Nothing string compares equal to an empty one.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
10:     On Error GoTo LogError

20:     If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
30:         GetDefaultProjectValue = objMySettings.DefaultValueForProject
40:     End If


50:     Exit Function
LogError:
60:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultProjectValue", "")
    End Function

    ''' <summary>
    ''' Same rule as GetDefaultProjectValue, for the activity: the result is Nothing unless the
    ''' shared EnableDefaultValueForProjectTask switch is non-zero.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
10:     On Error GoTo LogError

20:     If objMySettings.EnableDefaultValueForProjectTask <> 0 Then
30:         GetDefaultActivityValue = objMySettings.DefaultValueForActivity
40:     End If

50:     Exit Function
LogError:
60:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultActivityValue", "")
    End Function

    ''' <summary>
    ''' Picks the rate for an item according to CONST_USE_RATE_FROM, falling back to the configured
    ''' default project and activity when the item's own fields are blank. Every miss (unknown
    ''' project, unknown activity, unknown member or unlisted mode) leaves the rate at 0, so the
    ''' cost computed from it becomes 0 rather than an error.
    ''' </summary>
    Public Function GetDefaultRate(ouiItem) As Double
        Dim dblRate As Double
        Dim strOutlookValue As String
        Dim strProjectValue As String
        ' Entry from the current user's own project list, holding the project and its activities
        ' with their rates.
        Dim dejLoop As cTasksPerProject

10:     On Error GoTo LogError

60:     Select Case objGlobalSettings.GeneralSettings.GetValue(CONST_USE_RATE_FROM, VariantType.Integer)
            ' Project mode looks the project up in the current user's list, not the global one.
            ' Example: a blank item project with default project Alpha, whose rate is 50, returns
            ' 50; an unknown project returns 0.
            Case 0
                'use project rate
70:             strProjectValue = mRedemption.GetFieldValueFromItem(ouiItem, TTO_PROJECT, VariantType.String, False)

80:             If strProjectValue = "" Then
                    ' A blank item project falls back to the default project, which is Nothing
                    ' when defaults are off and then fails the non-empty test that follows.
                    strProjectValue = GetDefaultProjectValue()
                End If

90:             If strProjectValue <> "" Then
100:                If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValue) Then
110:                    dejLoop = objMySettings.MyProjectsTasks.dicList.Item(strProjectValue)
120:                    dblRate = dejLoop.Project.Rate
130:                    dejLoop = Nothing
140:                End If
150:            End If
            ' Activity mode: when the project is in the user's list, the activity must be in that
            ' project's list or the rate stays 0. Only when the project itself is missing from the
            ' user's list does the lookup turn to the global task list.
            Case 1
                'Activity rate from Project Activity
180:            strProjectValue = mRedemption.GetFieldValueFromItem(ouiItem, TTO_PROJECT, VariantType.String, False)

190:            If strProjectValue = "" Then
                    ' Blank project falls back to the default; a still-blank project simply misses
                    ' the user's list and sends the lookup to the global task list.
                    strProjectValue = GetDefaultProjectValue()
                End If

200:            strOutlookValue = mRedemption.GetFieldValueFromItem(ouiItem, TTO_ACTIVITY, VariantType.String, False)

210:            If strOutlookValue = "" Then
                    ' Blank activity falls back to the default activity; if it is still blank the
                    ' rate stays 0 even when the project is known.
                    strOutlookValue = GetDefaultActivityValue()
                End If

220:            If strOutlookValue <> "" Then
240:                If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectValue) Then
250:                    dejLoop = objMySettings.MyProjectsTasks.dicList.Item(strProjectValue)
260:                    If dejLoop.dicList.ContainsKey(strOutlookValue) Then
                            ' Rate comes from the project-specific activity entry in the user's
                            ' list.
                            Dim MyTask As cTasksClient
270:                        MyTask = dejLoop.dicList.Item(strOutlookValue)
280:                        dblRate = MyTask.Rate
290:                        MyTask = Nothing
300:                    End If
310:                Else
320:                    If objGlobalSettings.Tasks.dicList.ContainsKey(strOutlookValue) Then
                            ' This global lookup uses the activity name alone as the key, whereas
                            ' IsExpiredTask and GetTaskObjectFromName build the key from project
                            ' plus activity.
                            Dim MyGlobalTask As cTask
340:                        MyGlobalTask = objGlobalSettings.Tasks.dicList.Item(strOutlookValue)
350:                        dblRate = MyGlobalTask.Rate
360:                    End If
370:                End If
380:            End If
            ' Member mode ignores the item and uses the signed-in user's rate from the global
            ' members list.
            Case 2
                'Member Rate

400:            strOutlookValue = strCurrentUserName

410:            If strOutlookValue <> "" Then
430:                If objGlobalSettings.Members.dicList.ContainsKey(strOutlookValue) Then
                        ' A user who is not in the global members list gets rate 0.
                        Dim MyMember As cMember
440:                    MyMember = objGlobalSettings.Members.dicList.Item(strOutlookValue)
450:                    dblRate = MyMember.Rate
460:                    MyMember = Nothing
470:                End If
480:            End If
490:    End Select


500:    GetDefaultRate = dblRate
510:    Exit Function

' On any error the handler logs it and the function returns 0, because the result is only assigned
' after the Select.
LogError:
520:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultRate", "")
    End Function

    ''' <summary>
    ''' Cost is work minutes divided by the rate interval, times the rate from GetDefaultRate.
    ''' Example: a 90-minute appointment at rate 40 with interval mode 0 gives (90 / 60) * 40 = 60;
    ''' with interval mode on and a custom value of 2 the divisor is 120 and the cost is 30. Items
    ''' that are neither tasks nor appointments keep 0 minutes and cost 0.
    ''' </summary>
    Public Function GetTotalCost(ouiItem) As Double
        Dim dbCostCalculated As Double

10:     On Error GoTo LogError

        Dim dblRate As Double
        ' Work minutes: task classes take TotalWork or ActualWork per
        ' CONST_WORK_FIELD_TO_USE_FOR_TASK, appointment classes take Duration. When
        ' CostBillableOrDuration is non-zero these item values always apply; when it is 0 a
        ' non-zero billable value wins over them.
        Dim dbWorkingHour As Double
        ' Upper-cased message class, read under Resume Next so an object without MessageClass
        ' leaves it blank. The tests use InStr, so any class containing IPM.TASK or
        ' IPM.APPOINTMENT, including derived ones, matches.
        Dim strMessageClass As String
        ' Minutes per rate interval, the divisor of the cost formula.
        Dim lWorkingMinutes As Long
        ' Billable time from TTO_HOURS, used in the same unit as the item's own duration when it
        ' replaces it.
        Dim lDuration As Long

80:     dblRate = GetDefaultRate(ouiItem)

90:     On Error Resume Next
100:    strMessageClass = UCase(ouiItem.MessageClass)
110:    Err.Clear()
120:    On Error GoTo LogError
140:    lDuration = mRedemption.GetFieldValueFromItem(ouiItem, TTO_HOURS, VariantType.Long, False)


150:    If InStr(strMessageClass, "IPM.TASK") > 0 Then
160:        If objMySettings.CostBillableOrDuration <> 0 Then
170:            If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, VariantType.Integer) <> 0 Then
180:                dbWorkingHour = ouiItem.TotalWork
190:            Else
200:                dbWorkingHour = ouiItem.ActualWork
210:            End If
220:        Else
230:            If lDuration <> 0 Then
240:                dbWorkingHour = lDuration
250:            Else
260:                If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, VariantType.Integer) <> 0 Then
270:                    dbWorkingHour = ouiItem.TotalWork
280:                Else
290:                    dbWorkingHour = ouiItem.ActualWork
300:                End If
310:            End If
320:        End If

330:    ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
340:        If objMySettings.CostBillableOrDuration <> 0 Then
350:            dbWorkingHour = ouiItem.Duration
360:        Else
370:            If lDuration <> 0 Then
380:                dbWorkingHour = lDuration
390:            Else
400:                dbWorkingHour = ouiItem.Duration
410:            End If
420:        End If
430:    End If


440:    If objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_MODE, VariantType.Integer) = 0 Then
450:        lWorkingMinutes = 60 'default to per hour
460:    Else
            ' Custom interval in hours: a value of 3 prices per 180 minutes, so 90 minutes at rate
            ' 40 cost (90 / 180) * 40 = 20.
            Dim lngCustomValue As Long

480:        lngCustomValue = objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_CUSTOM_VALUE, VariantType.Integer)
490:        lWorkingMinutes = 60 * lngCustomValue
500:    End If

510:    dbCostCalculated = (dbWorkingHour / lWorkingMinutes) * dblRate

520:    GetTotalCost = dbCostCalculated

530:    Exit Function

' Errors log and return 0, since the result is set only at the end.
LogError:
540:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTotalCost", "")
    End Function

    ''' <summary>
    ''' Treats three sentinel years as no date: 4501 (Outlook's None date), 1899 (the OLE automation
    ''' zero date) and 1 (the .NET minimum date). Any date falling in those years counts as empty,
    ''' not only the exact sentinel day.
    ''' </summary>
    Public Function IsEmptyDate(dtDate As Date) As Boolean
        If Year(dtDate) = 4501 Or Year(dtDate) = 1899 Or Year(dtDate) = 1 Then
            IsEmptyDate = True
        End If
    End Function

    ''' <summary>
    ''' True when the item's CreationTime falls in the same calendar minute as now. Example: created
    ''' at 10:15:59 and checked at 10:16:01 gives False even though only two seconds passed, while
    ''' 10:15:00 checked at 10:15:59 gives True.
    ''' </summary>
    Public Function IsJustCreated(ouiApp) As Boolean
10:     On Error GoTo LogError

20:     Dim bFlag As Boolean = False
        ' Read under Resume Next; if CreationTime cannot be read the date stays at its default
        ' year-1 value and the result is False.
        Dim dateLoop As Date

40:     On Error Resume Next

50:     If ouiApp Is Nothing Then
            ' A missing item counts as not just created and returns False.
            Exit Function
        End If

60:     dateLoop = ouiApp.CreationTime

70:     If Year(dateLoop) = Year(Now) And Month(dateLoop) = Month(Now) And DateAndTime.Day(dateLoop) = DateAndTime.Day(Now) And Hour(dateLoop) = Hour(Now) And Minute(dateLoop) = Minute(Now) Then
80:         bFlag = True
90:     End If

100:    Err.Clear()
110:    Return bFlag

120:    Exit Function
LogError:
130:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsJustCreated", "")
    End Function

    ''' <summary>
    ''' True only when the expired-project setting is on, the project is in the global list and its
    ''' finish date is set and lies on an earlier calendar day. DateDiff counts day boundaries: a
    ''' finish of yesterday 23:59 checked at 00:01 today gives 1 and is expired, while a finish
    ''' earlier today gives 0 and is not.
    ''' </summary>
    Public Function IsExpiredProject(strProject As String) As Boolean
        'returns true if expired
10:     On Error GoTo LogError

20:     Dim bFlag As Boolean = False
        Dim cLoop As cProject

40:     If fNZ(strProject, VariantType.Char, False) = "" Then
            ' Blank project names are never expired.
            Exit Function
        End If


50:     If objGlobalSettings.GeneralSettings.GetValue(CONS_PREVENT_POSTING_WITH_EXPIRED_PROJECTS, VariantType.Integer) <> 0 Then
60:         If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
70:             cLoop = objGlobalSettings.Projects.dicList.Item(strProject)
80:             If IsEmptyDate(cLoop.FinishDate) = False Then
90:                 If DateDiff(DateInterval.Day, cLoop.FinishDate, Now) > 0 Then
100:                    bFlag = True
110:                End If
120:            End If
130:        End If
140:    End If

150:    cLoop = Nothing
160:    Return bFlag

        Exit Function
' Errors log and return False, so a failed check never blocks posting.
LogError:
180:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsExpiredProject", "")
    End Function

    ''' <summary>
    ''' Same rule as IsExpiredProject using the task's DueDate and the expired-activities setting.
    ''' The global task key is project and activity joined with no separator, so Alpha and Design
    ''' look up AlphaDesign; unlike IsExpiredProject there is no early return for a blank project.
    ''' </summary>
    Public Function IsExpiredTask(strProject As String, strTask As String) As Boolean

10:     On Error GoTo LogError

        Dim bFlag As Boolean = False
        Dim cLoop As cTask

70:     If objGlobalSettings.GeneralSettings.GetValue(CONS_PREVENT_POSTING_WITH_EXPIRED_ACTIVITIES, VariantType.Integer) <> 0 Then
80:         If objGlobalSettings.Tasks.dicList.ContainsKey(strProject & strTask) Then
90:             cLoop = objGlobalSettings.Tasks.dicList.Item(strProject & strTask)
100:            If IsEmptyDate(cLoop.DueDate) = False Then
110:                If DateDiff(DateInterval.Day, cLoop.DueDate, Now) > 0 Then
120:                    bFlag = True
130:                End If
140:            End If
150:        End If
160:    End If

170:    cLoop = Nothing
180:    Return bFlag

        Exit Function
' Errors log and return False.
LogError:
200:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsExpiredTask", "")
    End Function

    ''' <summary>
    ''' objData is late bound: a cTaskData supplies TotalWork or ActualWork per
    ''' CONST_WORK_FIELD_TO_USE_FOR_TASK, and any other object must expose Duration. Example: a
    ''' minimum of 15 with a 10-minute duration returns False; a minimum of 0, or the check switched
    ''' off, returns True.
    ''' </summary>
    Public Function IsMinimumWorkTimeValid(objData) As Boolean
        'return true if valid
        Dim bFlag As Boolean
        ' Minimum read as Long; zero means no minimum is enforced.
        Dim lMin As Long
        ' Work value from objData. It is read before bFlag becomes True, so if reading it raises
        ' an error the handler runs and the function returns False.
        Dim lLoop As Long

10:     On Error GoTo LogError

50:     If TypeOf objData Is cTaskData Then
60:         If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, VariantType.Integer) <> 0 Then
70:             lLoop = objData.TotalWork
80:         Else
90:             lLoop = objData.ActualWork
100:        End If
110:    Else
120:        lLoop = objData.Duration
130:    End If

150:    bFlag = True


160:    If objGlobalSettings.GeneralSettings.GetValue(CONST_PREVENT_WORK_TIME_LESS_THAN, VariantType.Integer) <> 0 Then
170:        lMin = objGlobalSettings.GeneralSettings.GetValue(CONST_MINIMUM_WORK_TIME_REQUIRED, VariantType.Long)

180:        If lMin <> 0 Then
190:            If lLoop < lMin Then
200:                bFlag = False
210:            End If
220:        End If
230:    End If


240:    Return bFlag

        Exit Function
LogError:
250:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsMinimumWorkTimeValid", "")
    End Function

    ''' <summary>
    ''' Offsets a numeric report ID by 1,000,000 so IDs below that keep the same digit count and
    ''' sort as text in numeric order: 9 becomes 1000009 and 10 becomes 1000010, whereas plain text
    ''' puts 9 after 10. A non-numeric ID maps to 1000000.
    ''' </summary>
    Private Function GetHiddenReportedID(strReportID As String) As Long
10:     'Create 000001,000010, etc as second column reported id to sort nicely when view using olap.
20:     On Error GoTo LogError

        Dim lNumbers As Long
30:     If IsNumeric(strReportID) Then
40:         lNumbers = CLng(strReportID)
50:     Else
60:         lNumbers = 0
70:     End If


80:     lNumbers = 1000000 + lNumbers

90:     Return lNumbers


100:    Exit Function
LogError:
110:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetHiddenReportedID", "")
    End Function

    ''' <summary>
    ''' Chooses the ReportedBy name: the current user, unless the item is an Outlook interop
    ''' AppointmentItem and PublisherName is non-zero, in which case a non-empty Organizer wins.
    ''' Objects of any other type always get the current user. The result is trimmed.
    ''' </summary>
    Public Function GetPublishedUserName(ouiItem) As String
10:     On Error GoTo LogError

20:     Dim strValue As String = ""

30:     If TypeOf ouiItem Is Microsoft.Office.Interop.Outlook.AppointmentItem Then
40:         If objMySettings.PublisherName = 0 Then
50:             strValue = Trim(strCurrentUserName)
60:         Else
70:             If ouiItem.Organizer <> "" Then
80:                 strValue = Trim(ouiItem.Organizer)
90:             Else
100:                strValue = Trim(strCurrentUserName)
110:            End If
120:        End If
130:    Else
140:        strValue = Trim(strCurrentUserName)
150:    End If

160:    Return strValue


170:    Exit Function
LogError:
180:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetPublishedUserName", "")
    End Function

    ''' <summary>
    ''' Stamps reported state into objFields: report ID, its sortable hidden twin, the reported
    ''' timestamp, the publisher name, the Reported flag and a long-date display string in the
    ''' current culture's format. It then fills blank project, activity, custom field and custom
    ''' list values with their defaults, reading the current value from ouiItem, and finally saves
    ''' ouiItem; a failed save is cleared rather than raised.
    ''' </summary>
    Public Sub TagReportIDToItem(ByRef ouiItem As Object, objFields As Object, strReportID As String)
10:     On Error GoTo LogError

        ' Defaults are applied to the current user's custom fields first, then to custom lists,
        ' each by name through CheckAndAssignDefaultValue.
        Dim objLoop As cCustomField
        Dim objLoopList As cCustomList

30:     subSetUserDefinedFieldValue(objFields, REPORTED_ID, strReportID, VariantType.String, False, False)
40:     subSetUserDefinedFieldValue(objFields, REPORTED_ID_HIDDEN, GetHiddenReportedID(strReportID), VariantType.String, False, False)
50:     subSetUserDefinedFieldValue(objFields, REPORTED_DATE, Now, VariantType.Date, False, False)
60:     subSetUserDefinedFieldValue(objFields, REPORTED_BY, GetPublishedUserName(ouiItem), VariantType.String, False, False)
70:     subSetUserDefinedFieldValue(objFields, REPORTED, True, VariantType.Boolean, False, False)
80:     subSetUserDefinedFieldValue(objFields, REPORTED_DATE_DISPLAY, FormatDateTime(Now, DateFormat.LongDate), VariantType.String, False, False)

        'Add project and activity default value if disabled
130:    CheckAndAssignDefaultValue(ouiItem, objFields, TTO_PROJECT)
140:    CheckAndAssignDefaultValue(ouiItem, objFields, TTO_ACTIVITY)


        '04aug2014
        'Add custom fields if any default value if disabled
160:    For Each objLoop In objMySettings.objCustomFields.dicList.Values
170:        CheckAndAssignDefaultValue(ouiItem, objFields, objLoop.Name)
180:    Next

        'Add custom lists if any default value if disabled
200:    For Each objLoopList In objMySettings.objCustomLists.DicList.Values
210:        CheckAndAssignDefaultValue(ouiItem, objFields, objLoopList.Name)
220:    Next


230:    On Error Resume Next
320:    ouiItem.Save()
330:    Err.Clear()


340:    Exit Sub
LogError:
350:    subGlobalErrorHandler(Err, Erl, "DataStructure.TagReportIDToItem", "")
    End Sub

    ''' <summary>
    ''' RDO counterpart of CheckAndAssignDefaultValue with the same decision logic, reading and
    ''' writing through the RDO variants of the field helpers; a change to one should be mirrored in
    ''' the other.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValueRDO(ByRef ouiItem As Object, ByRef objFields As Object, strFieldName As String)
10:     Dim strTemp As String = ""
20:     Dim objValue As Object = Nothing

30:     On Error GoTo LogError
40:     strTemp = Trim(mRedemption.GetFieldValueFromItemRDO(ouiItem, strFieldName, VariantType.String, False))
50:     If strTemp = "" Then
60:         Select Case strFieldName
                ' The project default is Nothing when defaults are disabled, so nothing is
                ' written; when enabled but configured blank it is an empty string and is written.
                Case TTO_PROJECT
70:                 objValue = GetDefaultProjectValue()
                Case TTO_ACTIVITY
90:                 objValue = GetDefaultActivityValue()
                ' Other names: a custom list default is read as text, a custom field default in
                ' the field's own data type. Lists are checked first, so a name present in both is
                ' treated as a list. Both need EnableDefaultValueForCustomFields and an entry in
                ' DefaultValuesCustomFields.
                Case Else
110:                If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
120:                    If objMySettings.EnableDefaultValueForCustomFields Then
130:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
140:                            objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, VariantType.String)
150:                        End If
160:                    End If

170:                ElseIf objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
180:                    If objMySettings.EnableDefaultValueForCustomFields Then
190:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
200:                            objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))
210:                        End If
220:                    End If
230:                End If

240:        End Select

250:        If Not objValue Is Nothing Then
260:            subSetUserDefinedFieldValueRDO(objFields, strFieldName, objValue, GetCustomFieldDataType(strFieldName), False, False)
270:        End If
280:    End If

290:    Exit Sub
LogError:
300:    subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValueRDO", "")
    End Sub

    ''' <summary>
    ''' Writes a default into objFields only when the item's current value for strFieldName is blank
    ''' after trimming, so values the user already entered are never overwritten. The write always
    ''' uses GetCustomFieldDataType of the field name as its type, whichever branch produced the
    ''' value.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValue(ByRef ouiItem As Object, ByRef objFields As Object, strFieldName As String)
10:     Dim strTemp As String = ""
20:     Dim objValue As Object = Nothing

30:     On Error GoTo LogError
40:     strTemp = Trim(mRedemption.GetFieldValueFromItem(ouiItem, strFieldName, VariantType.String, False))
50:     If strTemp = "" Then
60:         Select Case strFieldName
                ' Nothing when project defaults are off, which skips the write below.
                Case TTO_PROJECT
70:                 objValue = GetDefaultProjectValue()
                ' Same rule for the activity default.
                Case TTO_ACTIVITY
90:                 objValue = GetDefaultActivityValue()
                ' Same list-before-field precedence and enable checks as the RDO version.
                Case Else
110:                If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
120:                    If objMySettings.EnableDefaultValueForCustomFields Then
130:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
140:                            objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, VariantType.String)
150:                        End If
160:                    End If

170:                ElseIf objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
180:                    If objMySettings.EnableDefaultValueForCustomFields Then
190:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
200:                            objValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))
210:                        End If
220:                    End If
230:                End If

240:        End Select

250:        If Not objValue Is Nothing Then
260:            subSetUserDefinedFieldValue(objFields, strFieldName, objValue, GetCustomFieldDataType(strFieldName), False, False)
270:        End If
280:    End If

290:    Exit Sub
LogError:
300:    subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValue", "")
    End Sub
    ''' <summary>
    ''' Marks a reported task complete and saves it, only when its message class contains IPM.TASK,
    ''' it is not yet complete and MarkCompleteForReportedTasks is on; a failed save is ignored.
    ''' </summary>
    Public Sub MarkCompleteToReportedTaskItem(ByRef ouiTaskItem As Object)
10:     On Error GoTo LogError
        Dim strMsgClass As String = ""
        ' Read under Resume Next so an object without MessageClass leaves the class blank and
        ' passes through unchanged.
        On Error Resume Next
        strMsgClass = UCase(ouiTaskItem.MessageClass)
        Err.Clear()
        ' Restores the logging handler for the completion check.
        On Error GoTo LogError
20:     If InStr(strMsgClass, "IPM.TASK") > 0 Then
30:         If ouiTaskItem.Complete = False Then
40:             If objMySettings.MarkCompleteForReportedTasks Then
50:                 ouiTaskItem.Complete = True
60:                 On Error Resume Next
70:                 ouiTaskItem.Save()
80:                 Err.Clear()
90:             End If
100:        End If
110:    End If
120:    Exit Sub
LogError:
130:    subGlobalErrorHandler(Err, Erl, "DataStructure.MarkCompleteToReportedTaskItem", "")
    End Sub

    ''' <summary>
    ''' Two folders are the same when their EntryID strings match exactly. If either folder is
    ''' Nothing or its EntryID cannot be read, the handler logs and the result is False, which
    ''' CopyItemToPublicFolder reads as different folders and so copies.
    ''' </summary>
    Public Function SameOutlookFolder(ItemFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, DestFolder As Microsoft.Office.Interop.Outlook.MAPIFolder) As Boolean
10:     On Error GoTo LogError

20:     Dim bFlag As Boolean = False

30:     If ItemFolder.EntryID = DestFolder.EntryID Then
40:         bFlag = True
50:     End If

60:     Return bFlag

        Exit Function
LogError:
70:     subGlobalErrorHandler(Err, Erl, "DataStructure.SameOutlookFolder", "")
    End Function

    ''' <summary>
    ''' Puts a copy of a reported task or appointment into the repository folder set for its kind,
    ''' when that copy option is on and a path is set. The original never moves: Copy creates the
    ''' duplicate in the item's own folder and Move then relocates that duplicate. If the move fails
    ''' the duplicate is deleted so no second copy is left beside the original.
    ''' </summary>
    Public Sub CopyItemToPublicFolder(ByRef ouiItem As Object)
10:     On Error GoTo LogError
        ' Repository path from user settings; a blank path skips the copy, and tasks already in
        ' their repository folder are not copied again.
        Dim strPF As String
        ' Resolved from the path by funcFolderFromPath; Nothing skips the copy.
        Dim ouoFolder As Outlook.MAPIFolder
        ' The duplicate, released at ExitHere on both the normal and the error path.
        Dim ouiItemCopy As Object

60:     Dim bMove As Boolean = True
70:     Dim strMsgClass As String = ""
        ' Set for the IPM.OLE.CLASS message class with its fixed class identifier; those items are
        ' always copied, while other appointments are skipped when already in the repository
        ' folder.
        Dim bIsAppointment As Boolean = False
80:     On Error Resume Next
90:     strMsgClass = UCase(ouiItem.MessageClass)
100:    Err.Clear()
110:    On Error GoTo LogError

120:    If InStr(strMsgClass, "IPM.TASK") > 0 Then
130:        If objMySettings.CopyReportedTaskToRepository <> 0 Then
140:            strPF = objMySettings.TaskRepositoryFolder
150:            If strPF <> "" Then
160:                ouoFolder = funcFolderFromPath(strPF, True)
170:                If Not ouoFolder Is Nothing Then
180:                    If SameOutlookFolder(ouiItem.Parent, ouoFolder) = False Then
190:                        ouiItemCopy = ouiItem.Copy()
200:                        On Error Resume Next
210:                        ouiItemCopy.Move(ouoFolder)

220:                        If Err.Number <> 0 Then
230:                            On Error Resume Next ' in case it is read only by the redemption objects
240:                            ouiItemCopy.Delete()
250:                        End If
260:                        Err.Clear()
270:                    End If
280:                End If
290:            End If
300:        End If
310:    Else
            ' Appointment branch: matches IPM.APPOINTMENT or that OLE class string anywhere in the
            ' upper-cased message class.
            If InStr(strMsgClass, "IPM.APPOINTMENT") > 0 Or InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
320:            If InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
330:                bIsAppointment = True
340:            End If
350:            If objMySettings.CopyReportedAppointmentToRepository <> 0 Then
360:                strPF = objMySettings.AppointmentRepositoryFolder
370:                If strPF <> "" Then
380:                    ouoFolder = funcFolderFromPath(strPF, True)
390:                    If Not ouoFolder Is Nothing Then
400:                        If Not bIsAppointment Then
410:                            If SameOutlookFolder(ouiItem.Parent, ouoFolder) = True Then
420:                                bMove = False
430:                            End If
                            Else
                                'if appointment linked, need to move out from the current folder as the list item will be deleted
440:                        End If

450:                        If bMove Then
460:                            ouiItemCopy = ouiItem.Copy()
470:                            On Error Resume Next
480:                            ouiItemCopy.Move(ouoFolder)
490:                            If Err.Number <> 0 Then
500:                                On Error Resume Next ' for the same reason as above
510:                                ouiItemCopy.Delete()
520:                            End If
530:                            Err.Clear()
540:                        End If
550:                    End If
560:                End If
570:            End If
580:        End If
        End If


' The normal path falls through to here and the error path returns here through Resume ExitHere,
' so both release the folder and copy references.
ExitHere:
590:    ouoFolder = Nothing
600:    ouiItemCopy = Nothing

610:    Exit Sub
LogError:
620:    subGlobalErrorHandler(Err, Erl, "DataStructure.CopyItemToPublicFolder", "")
630:    Resume ExitHere
    End Sub

    ''' <summary>
    ''' Moves a reported item into a Reported Items subfolder of oufFolder, creating it when no
    ''' child matches the name case-insensitively. Nothing happens when oufFolder itself is named
    ''' Reported Items, which keeps items from nesting one level deeper on each pass. Items of the
    ''' IPM.OLE.CLASS kind are copied and the copy moved, with errors swallowed; any other item is
    ''' moved itself, with errors logged.
    ''' </summary>
    Public Sub MoveReportedItemToSubfolder(ByRef oufFolder As Object, ByRef ouiItem As Object)
10:     On Error GoTo LogError

        Dim oufLoop As Object
20:     Dim oufNewFolder As Object = Nothing
30:     Dim bIsAppointment As Boolean = False
40:     Dim strMsgClass As String = ""
50:     On Error Resume Next
60:     strMsgClass = UCase(ouiItem.MessageClass)
70:     Err.Clear()
80:     On Error GoTo LogError

90:     If InStr(strMsgClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
100:        bIsAppointment = True
110:    End If

120:    If UCase(oufFolder.Name) <> UCase(TTO_REPORTED_FOLDER) Then
130:        For Each oufLoop In oufFolder.Folders
140:            If UCase(oufLoop.Name) = UCase(TTO_REPORTED_FOLDER) Then
                    ' The first case-insensitive match is used and the search stops there.
                    oufNewFolder = oufLoop
150:                Exit For
160:            End If
170:        Next

180:        If oufNewFolder Is Nothing Then
190:            oufNewFolder = oufFolder.Folders.Add(TTO_REPORTED_FOLDER)
200:        End If

210:        If Not oufNewFolder Is Nothing Then
220:            If bIsAppointment = False Then
230:                ouiItem.Move(oufNewFolder)
240:            Else
                    '26aug2015: copy to become a simple item
                    '2jan2016: can use move
260:                Dim ouiMyCopy = ouiItem.Copy
270:                On Error Resume Next   ' in case it is "READ ONLY", typically when strOutlookItemFullPath points to another machine or repository
280:                If Not ouiMyCopy Is Nothing Then
290:                    ouiMyCopy.move(oufNewFolder)
300:                End If
310:                Err.Clear()
320:            End If
330:        End If

340:    End If

350:    oufNewFolder = Nothing
360:    Exit Sub
LogError:
370:    subGlobalErrorHandler(Err, Erl, "DataStructure.MoveReportedItemToSubfolder", "")
    End Sub

    ''' <summary>
    ''' Reverses TagReportIDToItem: clears Complete, blanks billable hours, report ID, hidden ID,
    ''' date, publisher and display properties, sets Reported to False and saves. Each step runs
    ''' under Resume Next, so individual failures are skipped; the only early exit is when
    ''' UserProperties cannot be read.
    ''' </summary>
    Public Sub EmptyReportedTagsFromItem(ByRef ouiItem As Object)
10:     On Error GoTo LogError

30:     Dim oufNew As Outlook.UserProperties = Nothing

40:     On Error Resume Next
50:     ouiItem.Complete = False

60:     On Error Resume Next

70:     oufNew = ouiItem.UserProperties

80:     If Err.Number <> 0 Then
            ' Leaves when UserProperties is unavailable. The repeated On Error Resume Next before
            ' the read resets Err, so a failure setting Complete on an item without that property
            ' does not trigger this exit.
            Exit Sub
        End If

90:     Err.Clear()

100:    On Error Resume Next

110:    subSetUserDefinedFieldValue(oufNew, TTO_HOURS, "", VariantType.String, False, True)
120:    subSetUserDefinedFieldValue(oufNew, REPORTED_ID, "", VariantType.String, False, True)
130:    subSetUserDefinedFieldValue(oufNew, REPORTED_ID_HIDDEN, "", VariantType.String, False, True)
140:    subSetUserDefinedFieldValue(oufNew, REPORTED_DATE, "", VariantType.Date, False, True)
150:    subSetUserDefinedFieldValue(oufNew, REPORTED_BY, "", VariantType.String, False, True)
160:    subSetUserDefinedFieldValue(oufNew, REPORTED, False, VariantType.Boolean, False, True)
170:    subSetUserDefinedFieldValue(oufNew, REPORTED_DATE_DISPLAY, "", VariantType.String, False, True)

        ' Save errors are ignored like the property writes above.
        On Error Resume Next
180:    ouiItem.save()

190:    Exit Sub
LogError:
200:    subGlobalErrorHandler(Err, Erl, "DataStructure.EmptyReportedTagsFromItem", "")
    End Sub

    Public Function HideExpiredProject(strProject As String) As Boolean
        'returns true if expired
        'and hide
10:     On Error GoTo LogError


150:    Exit Function
LogError:
180:    subGlobalErrorHandler(Err, Erl, "DataStructure.HideExpiredProject", "")
    End Function

    Public Function HideExpiredTask(strProject As String, strTask As String) As Boolean

10:     On Error GoTo LogError


150:    Exit Function
LogError:
180:    subGlobalErrorHandler(Err, Erl, "DataStructure.HideExpiredTask", "")
    End Function

    ''' <summary>
    ''' Builds a colon-joined list of activity names whose project equals strProject
    ''' case-insensitively, or whose project is blank and so applies to every project. Example:
    ''' Design under Alpha, Test with no project and Build under Beta, asked for alpha, give
    ''' Design:Test. Order follows the dictionary's enumeration, and an empty task list returns an
    ''' empty string.
    ''' </summary>
    Public Function GetTasksForAProject(strProject As String, Tasks As cTasks) As String

10:     Dim strTasks As String = ""
        Dim tskLoop As cTask

30:     On Error GoTo LogError

40:     If Tasks.dicList.Count > 0 Then
50:         For Each tskLoop In Tasks.dicList.Values
60:             On Error GoTo LogError

70:             If Not tskLoop Is Nothing Then
80:                 If LCase(tskLoop.Project) = LCase(strProject) Or Trim(tskLoop.Project) = "" Then
90:                     If strTasks <> "" Then
100:                        strTasks &= ":" & tskLoop.ActivityName
110:                    Else
120:                        strTasks = tskLoop.ActivityName
130:                    End If
140:                End If
150:            End If
160:        Next
170:    End If


180:    tskLoop = Nothing

190:    GetTasksForAProject = strTasks
        Exit Function
LogError:
210:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTasksForAProject", "")
    End Function

    ''' <summary>
    ''' Fills each notification body, subject and the print template that is blank after trimming,
    ''' leaving edited ones untouched, so calling it again changes nothing already set. Bodies come
    ''' from embedded text resources through ExtractResourceTextContent; subjects are fixed strings
    ''' carrying placeholder tokens such as TTO_REPORTED_ID, TTO_MEMBER, TTO_PROJECT and
    ''' TTO_ACTIVITY. The two report-deleted bodies load from resources named REPORT_DELETED, not
    ''' REPORT_IS_DELETED.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
10:     On Error GoTo LogError

20:     With MessageTemplates
30:         If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS)) = "" Then
40:             .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"))
50:         End If
60:         If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then
70:             .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT, ("Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER"))
80:         End If

90:         If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS)) = "" Then
100:            .SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS.TXT"))
110:        End If
120:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then
130:            .SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_REPORTS_SUBJECT, ("Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER"))
140:        End If

150:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES)) = "" Then
160:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"))
170:        End If
180:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then
190:            .SetValue(NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT, ("Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER"))
200:        End If

210:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES)) = "" Then
220:            .SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES.TXT"))
230:        End If
240:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then
250:            .SetValue(NOTIFY_COORDINATOR_WHEN_MEMBER_UPDATES_SUBJECT, ("Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER"))
260:        End If

270:        If Trim(.GetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED)) = "" Then
280:            .SetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED, ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED.TXT"))
290:        End If
300:        If Trim(.GetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT)) = "" Then
310:            .SetValue(NOTIFY_MEMBERS_WHEN_NEW_PROJECTS_ARE_ADDED_SUBJECT, ("Notification: New Projects Available"))
320:        End If

330:        If Trim(.GetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED)) = "" Then
340:            .SetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED, ExtractResourceTextContent("NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED.TXT"))
350:        End If
360:        If Trim(.GetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT)) = "" Then
370:            .SetValue(NOTIFY_MEMBERS_WHEN_NEW_ACTIVITIES_ARE_ADDED_SUBJECT, ("Notification: New Activities Available"))
380:        End If

390:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT)) = "" Then
400:            .SetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT.TXT"))
410:        End If
420:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT)) = "" Then
430:            .SetValue(NOTIFY_MANAGER_WHEN_ASSIGNED_PROJECT_SUBJECT, ("Notification: Project 'TTO_PROJECT' Assignment"))
440:        End If

450:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY)) = "" Then
460:            .SetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY.TXT"))
470:        End If
480:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT)) = "" Then
490:            .SetValue(NOTIFY_COORDINATOR_WHEN_ASSIGNED_ACTIVITY_SUBJECT, ("Notification: Activity 'TTO_ACTIVITY' Assignment"))
500:        End If

510:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED)) = "" Then
520:            .SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED, ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"))
530:        End If
540:        If Trim(.GetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then
550:            .SetValue(NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT, ("Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER"))
560:        End If

570:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED)) = "" Then
580:            .SetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED, ExtractResourceTextContent("NOTIFY_COORDINATOR_WHEN_REPORT_DELETED.TXT"))
590:        End If
600:        If Trim(.GetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then
610:            .SetValue(NOTIFY_COORDINATOR_WHEN_REPORT_IS_DELETED_SUBJECT, ("Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER"))
620:        End If

630:        If Trim(.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT)) = "" Then
640:            .SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT, ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT.TXT"))
650:        End If
660:        If Trim(.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT)) = "" Then
670:            .SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_A_PROJECT_SUBJECT, ("Notification: Report all Timesheets on project 'TTO_PROJECT'"))
680:        End If

690:        If Trim(.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY)) = "" Then
700:            .SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY, ExtractResourceTextContent("NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY.TXT"))
710:        End If
720:        If Trim(.GetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT)) = "" Then
730:            .SetValue(NOTIFY_MEMBERS_TO_REPORT_ON_AN_ACTIVITY_SUBJECT, ("Notification: Report all Timesheets on activity 'TTO_ACTIVITY'"))
740:        End If

750:        If Trim(.GetValue(NOTIFY_MEMBER_TO_REPORT)) = "" Then
760:            .SetValue(NOTIFY_MEMBER_TO_REPORT, ExtractResourceTextContent("NOTIFY_MEMBER_TO_REPORT.TXT"))
770:        End If
780:        If Trim(.GetValue(NOTIFY_MEMBER_TO_REPORT_SUBJECT)) = "" Then
790:            .SetValue(NOTIFY_MEMBER_TO_REPORT_SUBJECT, ("Notification: Report all Timesheets"))
800:        End If

810:        If Trim(.GetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED)) = "" Then
820:            .SetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED, ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_APPROVED.TXT"))
830:        End If
840:        If Trim(.GetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT)) = "" Then
850:            .SetValue(NOTIFY_TO_MEMBER_WHEN_APPROVED_SUBJECT, ("Notification: Your Timesheet (#TTO_REPORTED_ID) is approved!"))
860:        End If

870:        If Trim(.GetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE)) = "" Then
880:            .SetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE, ExtractResourceTextContent("NOTIFY_TO_MEMBER_WHEN_DECLINE.TXT"))
890:        End If
900:        If Trim(.GetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT)) = "" Then
910:            .SetValue(NOTIFY_TO_MEMBER_WHEN_DECLINE_SUBJECT, ("Notification: Your Timesheet (#TTO_REPORTED_ID) is declined!"))
920:        End If

930:        If Trim(.GetValue(PRINT_TEMPLATE)) = "" Then
940:            .SetValue(PRINT_TEMPLATE, ExtractResourceTextContent("PRINT_TEMPLATE.TXT"))
950:        End If
960:    End With
        Exit Sub
' The logged routine name is LoadDefaultTemplates, without the sub prefix, which matters when
' searching logs.
LogError:
970:    subGlobalErrorHandler(Err, Erl, "DataStructure.LoadDefaultTemplates", "")
    End Sub

    ''' <summary>
    ''' Looks up the global project by exact dictionary key and returns Nothing when it is absent or
    ''' on error, so callers must check for Nothing.
    ''' </summary>
    Public Function GetProjectObjectFromName(strProject As String) As cProject
10:     On Error GoTo LogError

        Dim cLoop As cProject
20:     cLoop = Nothing

30:     If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
40:         cLoop = objGlobalSettings.Projects.dicList.Item(strProject)
50:     End If


60:     Return cLoop

70:     Exit Function
LogError:
80:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetProjectObjectFromName", "")
    End Function

    ''' <summary>
    ''' Global task lookup using project and activity joined with no separator, the same key
    ''' IsExpiredTask uses: Alpha and Design look up AlphaDesign. Returns Nothing when absent or on
    ''' error.
    ''' </summary>
    Public Function GetTaskObjectFromName(strProject As String, strTask As String) As cTask
10:     On Error GoTo LogError

        Dim cLoop As cTask
        Dim strKey As String

        cLoop = Nothing

40:     strKey = strProject & strTask

50:     If objGlobalSettings.Tasks.dicList.ContainsKey(strKey) Then
60:         cLoop = objGlobalSettings.Tasks.dicList.Item(strKey)
70:     End If


80:     Return cLoop

90:     Exit Function
LogError:
100:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTaskObjectFromName", "")
    End Function

    ''' <summary>
    ''' Maps known Outlook property names to spaced captions and returns any other name unchanged;
    ''' REPORTED_DATE maps to the same text as REPORTED_DATE_DISPLAY.
    ''' </summary>
    Public Function GetFormattedCaption(strFieldName As String) As String
        Dim strReturn As String = ""

        Select Case strFieldName
            Case "ActualWork" : strReturn = "Actual Work"
            Case "PercentComplete" : strReturn = "Percent Complete"
            Case "BillingInformation" : strReturn = "Billing Information"
            Case "ContactNames" : strReturn = "Contact Names"
            Case "CreationTime" : strReturn = "Creation Time"
            Case "DateCompleted" : strReturn = "Date Completed"
            Case "DelegationState" : strReturn = "Delegation State"
            Case "DueDate" : strReturn = "Due Date"
            Case "IsRecurring" : strReturn = "Is Recurring"
            Case "LastModificationTime" : strReturn = "Last Modification Time"
            Case "NoAging" : strReturn = "No Aging"
            Case "HTMLBody" : strReturn = "HTML Body"
            Case "StartDate" : strReturn = "Start Date"
            Case "TeamTask" : strReturn = "Team Task"
            Case "Total Work" : strReturn = "Total Work"
            Case REPORTED_BY : strReturn = "Reported By"
            Case REPORTED_DATE : strReturn = REPORTED_DATE_DISPLAY
            Case "AllDayEvent" : strReturn = "All Day Event"
            Case "EndDate" : strReturn = "End Date"
            Case "RecurrenceState" : strReturn = "Recurrence State"
            Case "ReminderSet" : strReturn = "Reminder Set"
            Case "MeetingStatus" : strReturn = "Meeting Status"
            Case "ResponseStatus" : strReturn = "Response Status"
            Case "OptionalAttendees" : strReturn = "Optional Attendees"
            ' Unknown names, including user property names, come back exactly as given.
            Case Else : strReturn = strFieldName
        End Select
        Return strReturn
    End Function

    ''' <summary>
    ''' Resolves a column caption in order: project and activity use the user's configured titles;
    ''' TotalCost and billable hours have fixed captions; any other name is tried as a custom field,
    ''' then a custom list, then a formatted Outlook property name.
    ''' </summary>
    Public Function GetOutlookFieldCaption(strFieldName As String) As String
10:     On Error GoTo LogError

20:     Dim strReturn As String = ""

30:     Select Case strFieldName
            Case TTO_PROJECT

40:             If objMySettings.ProjectTitle <> "" Then
50:                 strReturn = objMySettings.ProjectTitle
60:             End If

70:             If Trim(strReturn) = "" Then
                    ' A title of only spaces also falls back to the default, because this check
                    ' trims.
                    strReturn = "Project"
                End If

            Case TTO_ACTIVITY
90:             If objMySettings.ActivityTitle <> "" Then
100:                strReturn = objMySettings.ActivityTitle
110:            End If

120:            If Trim(strReturn) = "" Then
                    strReturn = "Activity"
                End If
            Case "TotalCost"
140:            strReturn = "Total Cost"
            Case TTO_HOURS
160:            strReturn = "Billable Hours"
            ' Custom fields of type Note get an empty caption; other custom fields use their own
            ' name.
            Case Else
                'custom field
                Dim strCustom As String
180:            strCustom = ""

190:            strCustom = strFieldName
200:            If objMySettings.objCustomFields.dicList.ContainsKey(strCustom) Then
                    Dim objTemp As cCustomField
220:                objTemp = objMySettings.objCustomFields.dicList.Item(strCustom)

230:                If objTemp.Type <> "Note" Then
240:                    strReturn = strCustom
250:                Else
260:                    strReturn = ""
270:                End If
280:            Else
                    ' Custom lists use their own name; names in neither collection go through
                    ' GetFormattedCaption.
                    If objMySettings.objCustomLists.DicList.ContainsKey(strCustom) Then
290:                    strReturn = strCustom
300:                Else
310:                    strReturn = GetFormattedCaption(strFieldName)
320:                End If
330:            End If

        End Select

340:    Return strReturn

        Exit Function
LogError:
350:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetOutlookFieldCaption", "")
    End Function

    ''' <summary>
    ''' Registers the signed-in user in the global members list with rate 0, AdminAccess -1 and the
    ''' trimmed email, then saves only the Members section. Nothing happens when the user name is
    ''' blank, global settings are not loaded, or the name already exists either as given or in
    ''' lower case.
    ''' </summary>
    Public Sub AddCurrentUserToGlobalMembersList()
10:     On Error GoTo LogError

        Dim oMem As cMember

        'if empty, user is using default microsoft outlook installation, username will not be populated.
30:     If strCurrentUserName <> "" Then
40:         If Not objGlobalSettings Is Nothing Then
50:             If objGlobalSettings.Members.dicList.ContainsKey(strCurrentUserName) = False Then
60:                 If objGlobalSettings.Members.dicList.ContainsKey(LCase(strCurrentUserName)) = False Then
70:                     oMem = New cMember

80:                     With oMem
90:                         .Name = Trim(strCurrentUserName)
100:                        .Rate = 0
110:                        .AdminAccess = -1
120:                        .Email = Trim(strCurrentUserEmail)
130:                    End With

                        ' The trimmed name serves as both the dictionary key and the member's
                        ' Name.
                        objGlobalSettings.Members.dicList.Add(oMem.Name, oMem)

                        ' 26jan2014
140:                    objGlobalSettings.SaveGlobalSettings(eAdminSections.Members)
150:                End If
160:            End If
170:        End If
180:    End If

190:    oMem = Nothing
200:    Exit Sub
LogError:
210:    subGlobalErrorHandler(Err, Erl, "DataStructure.AddCurrentUserToGlobalMembersList", "")
    End Sub

    ''' <summary>
    ''' Resolves a raw name to a member's Name: an exact key match returns that member's Name;
    ''' otherwise the string is tried as an email through GetMemberFullNameFromEmail, then through
    ''' GetMatchingMemberFullName. Returns an empty string when the input is blank, settings are not
    ''' loaded or nothing matches.
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(strRawName As String) As String
        'given a raw entryid extract member fullname
10:     On Error GoTo LogError

20:     Dim strName As String = ""

30:     If strRawName <> "" Then

40:         If Not objGlobalSettings Is Nothing Then
50:             If objGlobalSettings.Members.dicList.ContainsKey(strRawName) = False Then

60:                 strName = objGlobalSettings.Members.GetMemberFullNameFromEmail(strRawName)

70:                 If strName = "" Then
80:                     strName = objGlobalSettings.Members.GetMatchingMemberFullName(strRawName)
90:                 End If
100:            Else

                    ' Read under Resume Next; a failed lookup leaves mLoop Nothing and the name
                    ' empty.
                    Dim mLoop As cMember

120:                On Error Resume Next
130:                mLoop = objGlobalSettings.Members.dicList.Item(strRawName)
140:                Err.Clear()

150:                If Not mLoop Is Nothing Then
160:                    strName = mLoop.Name
170:                End If

180:            End If
190:        End If
200:    End If

210:    Return strName

220:    Exit Function
' Logged without the DataStructure prefix that the other handlers use.
LogError:
230:    subGlobalErrorHandler(Err, Erl, "GetMatchingMemberNameFromRawName", "")
    End Function

    ''' <summary>
    ''' Strips every hyphen from the code, so AB-12-C gives AB12C; text without hyphens is returned
    ''' unchanged.
    ''' </summary>
    Public Function RemoveHypenFromCode(strCode) As String
        Return Replace(strCode, "-", "")
    End Function
End Module
