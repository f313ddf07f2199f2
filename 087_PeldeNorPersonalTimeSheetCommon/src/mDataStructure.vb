' Shared constants and helpers for a time-sheet add-in that works on Outlook task and appointment
' items. The constants name setting keys, user-defined field names and text separators. The
' helpers read two shared settings objects, objMySettings and objGlobalSettings, to work out
' default project and activity values, rates and costs. They also tag items as reported, clear
' those tags, mark tasks complete, and copy or move reported items to other folders.
' TagReportIDToItem relies on CheckAndAssignDefaultValue, which relies on GetDefaultProjectValue
' and GetDefaultActivityValue, and GetTotalCost relies on GetDefaultRate; most routines send
' runtime errors to subGlobalErrorHandler and then return their type's default value.
Imports Microsoft.Office.Interop

''' <summary>
''' Helpers that read objMySettings or objGlobalSettings expect both to be loaded already. Only
''' GetMatchingMemberNameFromRawName tests objGlobalSettings for Nothing; elsewhere a missing
''' settings object raises an error that goes to subGlobalErrorHandler.
''' </summary>
Public Module mDataStructure

#Region "Constants"

    ''' <summary>
    ''' Keys of the tool's settings. Values stored under them are read here through
    ''' objGlobalSettings.GeneralSettings.GetValue with a requested type, so changing a key string
    ''' means GetValue looks under a different key from then on.
    ''' </summary>
    Public Const CONST_PROJECT_TITLE As String = "tpoProjectTitle"
    Public Const CONST_ACTIVITY_TITLE As String = "tpoActivityTitle"
    Public Const CONST_MANDATORY_PROJECT As String = "tpoMandatoryProject"
    Public Const CONST_MANDATORY_ACTIVITY As String = "tpoMandatoryActivity"
    Public Const CONST_ALLOW_MEMBER_TO_AUTO_COMPLETE As String = "tpoProjectActivityAutoComplete"
    Public Const CONST_CUSTOMFIELDS_TITLE As String = "tpoCustomFieldsTitle"
    Public Const CONST_DISABLE_BALLOONS As String = "sdoDisableBalloons"
    ''' <summary>
    ''' Selects the rate source in GetDefaultRate: 0 is the project's rate from the member's project
    ''' list, 1 is the activity rate, 2 is the project manager's member rate, and 3 is the custom
    ''' rate. Any other value leaves the rate at 0.
    ''' </summary>
    Public Const CONST_USE_RATE_FROM As String = "tpoUseRateFrom"
    ''' <summary>
    ''' Read as an integer. Any non-zero value makes task work time come from TotalWork and zero
    ''' makes it come from ActualWork, both in GetTotalCost and in IsMinimumWorkTimeValid.
    ''' </summary>
    Public Const CONST_WORK_FIELD_TO_USE_FOR_TASK As String = "tpoWorkFieldToUseForTaskItem"
    ''' <summary>
    ''' 0 means the rate is per hour, giving a 60-minute interval; any other value makes
    ''' GetTotalCost use the custom interval below.
    ''' </summary>
    Public Const CONST_RATE_INTERVAL_MODE As String = "tpoRateIntervalMode"
    ''' <summary>
    ''' Number of hours in a custom rate interval. GetTotalCost multiplies it by 60, so a value of 8
    ''' gives a 480-minute interval.
    ''' </summary>
    Public Const CONST_RATE_INTERVAL_CUSTOM_VALUE As String = "tpoRateIntervalCustomValue"
    ''' <summary>
    ''' Flat rate that GetDefaultRate returns when the rate source is 3, read as a Double.
    ''' </summary>
    Public Const CONST_CUSTOM_RATE As String = "tpoCustomRate"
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
    ''' When non-zero, IsMinimumWorkTimeValid compares the item's work time with the minimum below;
    ''' zero turns the check off.
    ''' </summary>
    Public Const CONST_PREVENT_WORK_TIME_LESS_THAN As String = "tpoPreventWorkTimeLessThan"
    ''' <summary>
    ''' Minimum work time, read as a Long and compared directly with Duration, TotalWork or
    ''' ActualWork. A stored 0 also turns the check off.
    ''' </summary>
    Public Const CONST_MINIMUM_WORK_TIME_REQUIRED As String = "tpoMinimumWorkTimeRequired"

    Public Const CONST_ALLOW_UPGRADE_FROM_NETWORK_PATH As String = "tpoAllowAutoUpgrade"
    Public Const CONST_UPGRADE_PATH As String = "tpoUpgradeFoderPath"
    Public Const CONST_AUTO_CHECK_FOR_NEW_VERSION_AT_STARTUP As String = "tpoAutoCheckForNewVersionAtStartup"
    Public Const CONST_INSTALL_MODE_OF_UPGRADE As String = "tpoInstallModeOfUpgrade"
    Public Const CONST_DISPLAY_MESSAGE_TO_MEMBER_ON_NEW_VERSION_AVAILIABILITY As String = "tpoDisplayMessageToMemberOnNewVersionAvailiability"
    Public Const TTS_LOGO_PATH As String = "tpoLogoPath"
    
    Public Const TTO_NotificationCount As Integer = 4
    Public TTO_MESSAGETEMPLATE_DISPLAY() As String
    ''' <summary>
    ''' Keys of message templates held in a cMessageTemplates collection. subLoadDefaultTemplates
    ''' fills any of them that are blank: the body keys from embedded text resources and the subject
    ''' keys from fixed strings.
    ''' </summary>
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS As String = "tpoNotifyManagerWhenMemberReports"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED As String = "tpoNotifyManagerWhenReportIsWithdrawn"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES As String = "tpoNotifyManagerWhenMemberUpdates"
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT As String = "tpoNotifyManagerWhenMemberUpdatesSubject"
    
    Public Const NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT As String = "tpoNotifyManagerWhenMemberReportsSubject"
    Public Const NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT As String = "tpoNotifyManagerWhenReportDeletedSubject"
    ''' <summary>
    ''' Key of the print template, which subLoadDefaultTemplates also fills from an embedded text
    ''' resource when it is blank.
    ''' </summary>
    Public Const PRINT_TEMPLATE As String = "tpoPrintTemplate"

    Public Const NEW_CUSTOM_LIST As String = "New List..."
    ''' <summary>
    ''' GetTasksForAProject joins activity names with this character, so its result reads like
    ''' "Design:Testing".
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
    ''' Name of the subfolder that MoveReportedItemToSubfolder looks for, or creates, under an
    ''' item's folder; names are matched without regard to case.
    ''' </summary>
    Public Const TTO_REPORTED_FOLDER As String = "Reported Items"
    ''' <summary>
    ''' User-defined field for billable hours. GetTotalCost reads it as a Long and, when it is
    ''' non-zero and CostBillableOrDuration is off, uses it in place of the item's own work time or
    ''' duration. EmptyReportedTagsFromItem blanks it.
    ''' </summary>
    Public Const TTO_HOURS As String = "BillableHours"
    ''' <summary>
    ''' User-defined fields holding the chosen project and activity. GetDefaultRate reads them, and
    ''' CheckAndAssignDefaultValue fills them with the configured defaults when they are blank.
    ''' </summary>
    Public Const TTO_PROJECT As String = "ProjectValue"
    Public Const TTO_ACTIVITY As String = "ActivityValue"
    ''' <summary>
    ''' Reported tags. TagReportIDToItem writes these five fields and EmptyReportedTagsFromItem
    ''' blanks them again, so a field added to one routine needs matching handling in the other.
    ''' </summary>
    Public Const REPORTED_ID As String = "ReportedID"
    
    Public Const REPORTED As String = "Reported"
    Public Const REPORTED_DATE As String = "ReportedDate"
    ''' <summary>
    ''' Also the caption GetFormattedCaption returns for the REPORTED_DATE field. TagReportIDToItem
    ''' stores a long-date string under this name.
    ''' </summary>
    Public Const REPORTED_DATE_DISPLAY As String = "Reported Date"
    ''' <summary>
    ''' Holds the shown report id plus 1,000,000, as built by GetHiddenReportedID.
    ''' </summary>
    Public Const REPORTED_ID_HIDDEN As String = "ReportedIDHidden"


    Public Const CONST_SHOW_DURATION_IN As String = "tpoShowDurationIn"
    Public Const CONST_UPGRADE_CHOICE As String = "tpoUpgradeChoice" & Chr(34)
    
    Public Const CONST_FIELDS_TO_USE_FOR_RECURRING_MASTER As String = "tpoFieldsToUseForRecurringItemMasterMode"
#End Region

    ''' <summary>
    ''' Returns the configured default project when EnableDefaultValueForProjectTask is on.
    ''' Otherwise the result stays Nothing, which VB string comparisons treat as equal to "", so
    ''' callers can test it with = "". The result is also Nothing when the handler runs.
    ''' </summary>
    Public Function GetDefaultProjectValue() As String
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetDefaultProjectValue
        '   Description :   Returns the default project value, if enabled, else returns empty value.                 
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     If objMySettings.EnableDefaultValueForProjectTask Then
30:         GetDefaultProjectValue = objMySettings.DefaultValueForProject
40:     End If
ExitPoint:
50:     Exit Function
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultProjectValue", "")
    End Function

   
    ''' <summary>
    ''' Follows the same rule as GetDefaultProjectValue and is governed by the same switch,
    ''' EnableDefaultValueForProjectTask, but returns DefaultValueForActivity; activities have no
    ''' separate switch.
    ''' </summary>
    Public Function GetDefaultActivityValue() As String
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetDefaultActivityValue
        '   Description :   Returns the default Activity value, if enabled, else returns empty value.                 
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     If objMySettings.EnableDefaultValueForProjectTask Then
30:         GetDefaultActivityValue = objMySettings.DefaultValueForActivity
40:     End If
ExitPoint:
50:     Exit Function
ErrHandler:
60:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultActivityValue", "")
    End Function


    ''' <summary>
    ''' Picks a rate for the item according to CONST_USE_RATE_FROM. It returns 0 whenever no branch
    ''' assigns a rate: for an unknown mode, a missing project, activity or manager, or an error.
    ''' Project and activity names come from the item's user-defined fields, and in modes 0 and 1
    ''' the configured defaults fill in blanks.
    ''' </summary>
    Public Function GetDefaultRate(ouiItem As Object) As Double
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetDefaultRate
        '   Description :   Returns the default rate - from the Project, Activity or Member.                 
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
60:     Select Case objGlobalSettings.GeneralSettings.GetValue(CONST_USE_RATE_FROM, vbInteger)

            ' Mode 0 returns the Rate of the Project object stored in the member's project-task
            ' entry; the activity field is not read here. Example: the item's project is blank,
            ' the default project "Alpha" is enabled, and "Alpha" is in MyProjectsTasks with a
            ' project rate of 50, so the result is 50.
            Case 0 'Use rate of the activity defined at the project-activity combination.
                Dim strProject As String
70:             strProject = GetFieldValueFromItem(ouiItem, TTO_PROJECT, vbString, False)
80:             If strProject = "" Then strProject = GetDefaultProjectValue()
90:             If strProject <> "" Then
100:                If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProject) Then
                        Dim objProjectTasks As cTasksPerProject
110:                    objProjectTasks = objMySettings.MyProjectsTasks.dicList.Item(strProject)
120:                    GetDefaultRate = objProjectTasks.Project.Rate
130:                    objProjectTasks = Nothing
140:                End If
150:            End If

160:        Case 1 'Use rate of the activity defined at the global activities list
170:            Dim strActivity As String
                ' Mode 1 uses the member's project-task list when that list holds the project,
                ' reading the activity's rate under that project. Only when the project is absent
                ' from that list does the global Tasks list, keyed here by activity name alone,
                ' supply the rate.
                Dim strProjectName As String
180:            strProjectName = GetFieldValueFromItem(ouiItem, TTO_PROJECT, vbString, False)
190:            If strProjectName = "" Then strProjectName = GetDefaultProjectValue()
200:            strActivity = GetFieldValueFromItem(ouiItem, TTO_ACTIVITY, vbString, False)
210:            If strActivity = "" Then strActivity = GetDefaultActivityValue()
220:            If strActivity <> "" Then

240:                If objMySettings.MyProjectsTasks.dicList.ContainsKey(strProjectName) Then
                        'Get the rate of the activity from the project-activity combination
                        Dim objProjectTasks As cTasksPerProject
250:                    objProjectTasks = objMySettings.MyProjectsTasks.dicList.Item(strProjectName)
260:                    If objProjectTasks.dicList.ContainsKey(strActivity) Then
                            ' A project found in the member's list but lacking this activity
                            ' leaves the rate at 0; the global list is not tried in that case.
                            Dim objProjectTask As cTasksClient
270:                        objProjectTask = objProjectTasks.dicList.Item(strActivity)
280:                        GetDefaultRate = objProjectTask.Rate
290:                        objProjectTask = Nothing
300:                    End If
310:                Else
320:                    If objGlobalSettings.Tasks.dicList.ContainsKey(strActivity) Then
                            'Get the default rate from the global activity list.
330:                        Dim objTask As cTask
340:                        objTask = objGlobalSettings.Tasks.dicList.Item(strActivity)
350:                        GetDefaultRate = objTask.Rate
360:                    End If
370:                End If
380:            End If
390:        Case 2 'Use rate from the project manager
                ' Mode 2 goes from project to manager to member. It uses only the item's own
                ' project field with no default, the project must be in the global Projects list,
                ' and its Manager name must be a key of the global Members list; that member's
                ' Rate is returned.
                Dim strManager As String
400:            strManager = ""
                Dim strProjectName As String
410:            strProjectName = GetFieldValueFromItem(ouiItem, TTO_PROJECT, vbString, False)
420:            If strProjectName <> "" Then
430:                If objGlobalSettings.Projects.dicList.ContainsKey(strProjectName) Then
440:                    Dim objProject As cProject
450:                    objProject = objGlobalSettings.Projects.dicList.Item(strProjectName)
460:                    strManager = objProject.Manager
470:                    If strManager <> "" Then
480:                        Dim objMember As cMember
490:                        If objGlobalSettings.Members.dicList.ContainsKey(strManager) Then
500:                            objMember = objGlobalSettings.Members.dicList.Item(strManager)
510:                            GetDefaultRate = objMember.Rate
520:                            objMember = Nothing
530:                        End If
540:                    End If
550:                End If
560:            End If

570:        Case 3 'Use custom rate
580:            GetDefaultRate = objGlobalSettings.GeneralSettings.GetValue(CONST_CUSTOM_RATE, vbDouble)
590:    End Select
ExitPoint:
600:    Exit Function
' Errors from any mode, for example a dictionary value of an unexpected class, end here with the
' rate still 0.
ErrHandler:
620:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetDefaultRate", "")
    End Function

    ''' <summary>
    ''' Cost is the work time divided by the rate interval in minutes, times GetDefaultRate. Tasks
    ''' take TotalWork or ActualWork, and appointments, including the OLE-class form, take Duration;
    ''' when CostBillableOrDuration is off, a non-zero BillableHours value replaces these. Example:
    ''' a 90-minute appointment in hourly mode at rate 40 gives 90 / 60 * 40 = 60. With a custom
    ''' interval of 8 hours (480 minutes), 960 minutes at rate 100 gives 200. Other message classes,
    ''' or an unreadable MessageClass, keep the work time at 0.
    ''' </summary>
    Public Function GetTotalCost(ouiItem As Object) As Double
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetTotalCost
        '   Description :   Returns the total cost - the work duration multiplied by the default rate per interval.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     Dim intRate As Double
30:     intRate = GetDefaultRate(ouiItem)
40:     Dim intWorkDuration As Double
50:     Dim lngDuration As Long
60:     Dim lngTempDuration As Long
70:     Dim lngTempRateInterval As Long
80:     Dim strMessageClass As String
90:     On Error Resume Next
100:    strMessageClass = UCase(ouiItem.MessageClass)
110:    Err.Clear()
120:    On Error GoTo ErrHandler
130:

140:    lngDuration = CLng(GetFieldValueFromItem(ouiItem, TTO_HOURS, vbLong, False))

150:    If InStr(strMessageClass, "IPM.TASK") > 0 Then

160:        If objMySettings.CostBillableOrDuration Then
170:            If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
180:                intWorkDuration = ouiItem.TotalWork
190:            Else
200:                intWorkDuration = ouiItem.ActualWork
210:            End If
220:        Else
230:            If lngDuration <> 0 Then
240:                intWorkDuration = lngDuration
250:            Else
260:                If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
270:                    intWorkDuration = ouiItem.TotalWork
280:                Else
290:                    intWorkDuration = ouiItem.ActualWork
300:                End If
310:            End If
320:        End If
330:    ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            'It is an appointment item.
340:        If objMySettings.CostBillableOrDuration Then
350:            intWorkDuration = ouiItem.Duration
360:        Else
370:            If lngDuration <> 0 Then
380:                intWorkDuration = lngDuration
390:            Else
400:                intWorkDuration = ouiItem.Duration
410:            End If
420:        End If
430:    End If

440:    If objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_MODE, vbInteger) = 0 Then
            'Hourly i.e. 60 minutes
450:        lngTempRateInterval = 60
460:    Else
            'Custom
470:        Dim lngTempRateCustomValue As Long
480:        lngTempRateCustomValue = objGlobalSettings.GeneralSettings.GetValue(CONST_RATE_INTERVAL_CUSTOM_VALUE, vbInteger)
490:        lngTempRateInterval = 60 * lngTempRateCustomValue 'Convert interval period to minutes
500:    End If
510:    GetTotalCost = ((intWorkDuration / lngTempRateInterval) * intRate)
' Reached only on success. The cost is returned unrounded as a Double.
ExitPoint:
520:    Exit Function
' Errors from any step after the message class is read end here and leave the cost at 0. Examples
' are a failed settings read or an item lacking TotalWork, ActualWork or Duration.
ErrHandler:
540:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTotalCost", "")
    End Function

    ''' <summary>
    ''' Checks only the year, so any date in year 4501, 1899 or 1 counts as empty. For example, 15
    ''' June 1899 returns True and 1 January 1900 returns False; dates in other years leave the
    ''' result False.
    ''' </summary>
    Public Function IsEmptyDate(dtDate As Date) As Boolean
        If Year(dtDate) = 4501 Or Year(dtDate) = 1899 Or Year(dtDate) = 1 Then
            IsEmptyDate = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the item's CreationTime falls in the same calendar minute as Now,
    ''' comparing year, month, day, hour and minute. Created at 10:15:02 and checked at 10:15:59 the
    ''' same day gives True; created at 10:15:59 and checked at 10:16:00 gives False. A Nothing item
    ''' returns False, and an object without CreationTime goes to the handler and also returns
    ''' False.
    ''' </summary>
    Public Function IsJustCreated(ouiApp As Object) As Boolean
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   IsJustCreated
        '   Description :   Checks if the Outlook item has been just created.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     IsJustCreated = False
        Dim dtCreated As Date
30:     If ouiApp Is Nothing Then Exit Function
40:     dtCreated = ouiApp.CreationTime
50:     If Year(dtCreated) = Year(Now) And Month(dtCreated) = Month(Now) And DateAndTime.Day(dtCreated) = DateAndTime.Day(Now) And Hour(dtCreated) = Hour(Now) And Minute(dtCreated) = Minute(Now) Then
60:         IsJustCreated = True
70:     End If
ExitPoint:
80:     Exit Function
ErrHandler:
100:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsJustCreated", "")
    End Function


    ''' <summary>
    ''' Work time is TotalWork or ActualWork for a cTaskData object, chosen by
    ''' CONST_WORK_FIELD_TO_USE_FOR_TASK, and Duration for any other object, converted to Long. The
    ''' item is valid unless the check is on and a non-zero minimum exceeds the work time. Example:
    ''' a minimum of 30 with work 20 gives False, and with work 30 gives True.
    ''' </summary>
    Public Function IsMinimumWorkTimeValid(objData As Object) As Boolean
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   IsMinimumWorkTimeValid
        '   Description :   Checks if the work time of the item is not less than the minimum work time required.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     Dim lngMinimumTime As Long
30:     Dim lngTempDuration As Long
50:     If TypeOf objData Is cTaskData Then
60:         If objGlobalSettings.GeneralSettings.GetValue(CONST_WORK_FIELD_TO_USE_FOR_TASK, vbInteger) <> 0 Then
70:             lngTempDuration = objData.TotalWork
80:         Else
90:             lngTempDuration = objData.ActualWork
100:        End If
110:    Else
120:        lngTempDuration = objData.Duration
130:    End If

        ' Starts True, so the item passes whenever the check is off or the minimum is 0.
        Dim boolValid As Boolean
150:    boolValid = True

160:    If objGlobalSettings.GeneralSettings.GetValue(CONST_PREVENT_WORK_TIME_LESS_THAN, vbInteger) <> 0 Then
170:        lngMinimumTime = objGlobalSettings.GeneralSettings.GetValue(CONST_MINIMUM_WORK_TIME_REQUIRED, vbLong)
180:        If lngMinimumTime Then
190:            If lngTempDuration < lngMinimumTime Then
200:                boolValid = False
210:            End If
220:        End If
230:    End If

        ' The result is assigned only here, after every check, so an error in any earlier step
        ' leaves it False.
        IsMinimumWorkTimeValid = boolValid
ExitPoint:
        Exit Function
ErrHandler:
250:    subGlobalErrorHandler(Err, Erl, "DataStructure.IsMinimumWorkTimeValid", "")
    End Function

    ''' <summary>
    ''' Non-numeric text counts as 0, so "abc" gives 1000000 and "42" gives 1000042. Text that
    ''' IsNumeric accepts but CLng cannot hold, such as "99999999999", raises an overflow; that goes
    ''' to the handler and leaves the result at 0.
    ''' </summary>
    Private Function GetHiddenReportedID(strReportID As String) As Long
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetHiddenReportedID
        '   Description :   Gets the hidden reported id by simply adding 1 million to the shown reported id.                 
        '   ----------------------------------------------------------------------------------------------------
10:     Dim lngID As Long
20:     On Error GoTo ErrHandler
30:     If IsNumeric(strReportID) Then
40:         lngID = CLng(strReportID)
50:     Else
60:         lngID = 0
70:     End If
80:     lngID = 1000000 + lngID
90:     GetHiddenReportedID = lngID
ExitPoint:
        Exit Function
ErrHandler:
110:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetHiddenReportedID", "")
    End Function

    ''' <summary>
    ''' Writes the report tags through objFields: the shown id, the id plus 1,000,000, the current
    ''' date and time, the reported flag and a long-date display string. It then fills blank
    ''' project, activity, custom field and custom list fields with the configured defaults. Current
    ''' values are read from ouiItem, but the defaults are written through objFields. Errors from
    ''' the final save are cleared and not reported.
    ''' </summary>
    Public Sub TagReportIDToItem(ByRef ouiItem As Object, ByVal objFields As Object, strReportID As String)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   TagReportIDToItem
        '   Description :   Tags the reportedID to outlook task.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
        Dim FL As Outlook.UserProperty
        Dim ouiList As Outlook.UserProperty
30:     subSetUserDefinedFieldValue(objFields, mDataStructure.REPORTED_ID, strReportID, vbString, False, False)
40:     subSetUserDefinedFieldValue(objFields, mDataStructure.REPORTED_ID_HIDDEN, GetHiddenReportedID(strReportID), vbString, False, False)
50:     subSetUserDefinedFieldValue(objFields, mDataStructure.REPORTED_DATE, Now, vbDate, False, False)
60:
70:     subSetUserDefinedFieldValue(objFields, mDataStructure.REPORTED, True, vbBoolean, False, False)
80:     subSetUserDefinedFieldValue(objFields, mDataStructure.REPORTED_DATE_DISPLAY, FormatDateTime(Now, DateFormat.LongDate), vbString, False, False)

130:    CheckAndAssignDefaultValue(ouiItem, objFields, TTO_PROJECT)
140:    CheckAndAssignDefaultValue(ouiItem, objFields, TTO_ACTIVITY)

150:    Dim FC As cCustomField
160:    For Each FC In objMySettings.objCustomFields.dicList.Values
170:        CheckAndAssignDefaultValue(ouiItem, objFields, FC.Name)
180:    Next
190:    Dim CL As cCustomList
200:    For Each CL In objMySettings.objCustomLists.DicList.Values
210:        CheckAndAssignDefaultValue(ouiItem, objFields, CL.Name)
220:    Next

230:    On Error Resume Next
320:    ouiItem.Save()
330:    Err.Clear()
ExitPoint:
340:    Exit Sub
ErrHandler:
350:    subGlobalErrorHandler(Err, Erl, "DataStructure.TagReportIDToItem", "")
    End Sub

    ''' <summary>
    ''' Applies the same rules as CheckAndAssignDefaultValue, but reads and writes through
    ''' GetFieldValueFromItemRDO and subSetUserDefinedFieldValueRDO.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValueRDO(ByRef ouiItem As Object, ByRef objFields As Object, strFieldName As String)
        Dim strValue As String
10:     strValue = ""
        Dim vNewValue As Object
20:     vNewValue = Nothing
30:     On Error GoTo ErrHandler
40:     strValue = Trim(GetFieldValueFromItemRDO(ouiItem, strFieldName, vbString, False))
50:     If strValue = "" Then
60:         Select Case strFieldName
                Case TTO_PROJECT
70:                 vNewValue = GetDefaultProjectValue()
80:             Case TTO_ACTIVITY
90:                 vNewValue = GetDefaultActivityValue()
100:            Case Else
110:                If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
                        'This field exists in list.
120:                    If objMySettings.EnableDefaultValueForCustomFields Then
130:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                'There is a default value for this field. Use this default value.
140:                            vNewValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, vbString)
150:                        End If
160:                    End If
170:                Else
                        If objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
180:                        If objMySettings.EnableDefaultValueForCustomFields Then
190:                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                    'There is a default value for this field. Use this default value.
200:                                vNewValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))
210:                            End If
220:                        End If
230:                    End If
                    End If
240:        End Select
250:        If Not vNewValue Is Nothing Then
260:            subSetUserDefinedFieldValueRDO(objFields, strFieldName, vNewValue, GetCustomFieldDataType(strFieldName), False, False)
270:        End If
280:    End If
ExitPoint:
290:    Exit Sub
ErrHandler:
300:    subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValueRDO", "")
    End Sub

    ''' <summary>
    ''' Writes a default only when the item's current value is blank after trimming. Project and
    ''' activity take the configured defaults, a name found in the custom lists takes its default as
    ''' a string, and a name found only among custom fields takes its default in that field's data
    ''' type. Lists are checked first, so a name that is both a list and a field uses the string
    ''' form. If nothing was assigned, as when defaults are off or no default exists, the field is
    ''' left untouched.
    ''' </summary>
    Private Sub CheckAndAssignDefaultValue(ByRef ouiItem As Object, ByRef objFields As Object, strFieldName As String)
        Dim strValue As String
10:     strValue = ""
        Dim vNewValue As Object
20:     vNewValue = Nothing
30:     On Error GoTo ErrHandler
40:     strValue = Trim(GetFieldValueFromItem(ouiItem, strFieldName, vbString, False))
50:     If strValue = "" Then
60:         Select Case strFieldName
                Case TTO_PROJECT
70:                 vNewValue = GetDefaultProjectValue()
80:             Case TTO_ACTIVITY
90:                 vNewValue = GetDefaultActivityValue()
100:            Case Else
110:                If objMySettings.objCustomLists.DicList.ContainsKey(strFieldName) Then
                        'This field exists in list.
120:                    If objMySettings.EnableDefaultValueForCustomFields Then
130:                        If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                'There is a default value for this field. Use this default value.
140:                            vNewValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, vbString)
150:                        End If
160:                    End If
170:                Else
                        ' Reached only for names that are not in the custom lists.
                        If objMySettings.objCustomFields.dicList.ContainsKey(strFieldName) Then
180:                        If objMySettings.EnableDefaultValueForCustomFields Then
190:                            If objMySettings.DefaultValuesCustomFields.dicList.ContainsKey(strFieldName) Then
                                    'There is a default value for this field. Use this default value.
200:                                vNewValue = objMySettings.DefaultValuesCustomFields.GetValue(strFieldName, GetCustomFieldDataType(strFieldName))
210:                            End If
220:                        End If
230:                    End If
                    End If
240:        End Select
250:        If Not vNewValue Is Nothing Then
260:            subSetUserDefinedFieldValue(objFields, strFieldName, vNewValue, GetCustomFieldDataType(strFieldName), False, False)
270:        End If
280:    End If
ExitPoint:
290:    Exit Sub
ErrHandler:
300:    subGlobalErrorHandler(Err, Erl, "DataStructure.CheckAndAssignDefaultValue", "")
    End Sub

    ''' <summary>
    ''' Acts only on task items that are not yet complete, and only when
    ''' MarkCompleteForReportedTasks is on. Errors from the save are cleared, so the Complete change
    ''' can remain unsaved without any report.
    ''' </summary>
    Public Sub MarkCompleteToReportedTaskItem(ByRef ouiTaskItem As Object)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   MarkCompleteToReportedTaskItem
        '   Description :   Marks complete the reported Task item if the task is not already completed.                 
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
        ' Starts empty, so an unreadable MessageClass makes the item count as a non-task and it is
        ' left alone.
        Dim strMessageClass As String
        strMessageClass = ""
        On Error Resume Next
        strMessageClass = UCase(ouiTaskItem.MessageClass)
        Err.Clear()
        On Error GoTo ErrHandler

20:     If InStr(strMessageClass, "IPM.TASK") > 0 Then
30:         If ouiTaskItem.Complete = False Then
40:             If objMySettings.MarkCompleteForReportedTasks Then
50:                 ouiTaskItem.Complete = True
60:                 On Error Resume Next
70:                 ouiTaskItem.Save()
80:                 Err.Clear()
90:             End If
100:        End If
110:    End If
ExitPoint:
120:    Exit Sub
ErrHandler:
130:    subGlobalErrorHandler(Err, Erl, "DataStructure.MarkCompleteToReportedTaskItem", "")
    End Sub

    ''' <summary>
    ''' A Nothing argument makes the EntryID read fail; the handler then runs and the result stays
    ''' False.
    ''' </summary>
    Public Function SameOutlookFolder(ItemFolder As Outlook.MAPIFolder, DestFolder As Outlook.MAPIFolder) As Boolean
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   SameOutlookFolder
        '   Description :   Checks whether the Outlook item folder and the Outlook destination folder are the same.
        '                   It checks based on entry id because the object comparison does not work properly.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     SameOutlookFolder = False
30:     If ItemFolder.EntryID = DestFolder.EntryID Then
40:         SameOutlookFolder = True
50:     End If
ExitPoint:
        Exit Function
ErrHandler:
70:     subGlobalErrorHandler(Err, Erl, "DataStructure.SameOutlookFolder", "")
    End Function

    ''' <summary>
    ''' A task is copied when CopyReportedTaskToRepository is on, TaskRepositoryFolder is non-empty,
    ''' funcFolderFromPath resolves that path, and the item is not already in that folder.
    ''' Appointments follow the same steps with their own settings, and items of other classes are
    ''' ignored. The item is copied first and the copy is then moved; if the move fails the copy is
    ''' deleted, so it does not remain where Copy created it.
    ''' </summary>
    Public Sub CopyItemToPublicFolder(ByRef ouiItem As Object)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   CopyItemToPublicFolder
        '   Description :   Copies the Outlook item to a public folder based on the settings in the tool settings.
        '                   It will copy tasks and appointments to two different folders as specified by the admin
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     Dim strTargetFolder As String
30:     Dim ouiFolder As Outlook.MAPIFolder
40:     Dim ouiNewItem As Object
        ' OLE-class appointments skip the same-folder test, so doCopy stays True and they are
        ' copied even when they already sit in the repository folder.
        Dim blnIsOLEClassAppointment As Boolean
50:     blnIsOLEClassAppointment = False
        Dim doCopy As Boolean
60:     doCopy = True
        Dim strMessageClass As String
70:     strMessageClass = ""
80:     On Error Resume Next
90:     strMessageClass = UCase(ouiItem.MessageClass)
100:    Err.Clear()
110:    On Error GoTo ErrHandler
120:    If InStr(strMessageClass, "IPM.TASK") > 0 Then
130:        If objMySettings.CopyReportedTaskToRepository Then
140:            strTargetFolder = objMySettings.TaskRepositoryFolder
150:            If strTargetFolder <> "" Then
160:                ouiFolder = funcFolderFromPath(strTargetFolder, True)
170:                If Not ouiFolder Is Nothing Then
180:                    If Not SameOutlookFolder(ouiItem.Parent, ouiFolder) Then
190:                        ouiNewItem = ouiItem.Copy
200:                        On Error Resume Next
210:                        ouiNewItem.Move(ouiFolder)
220:                        If Err.Number <> 0 Then
230:                            On Error Resume Next
240:                            ouiNewItem.Delete()
250:                        End If
260:                        Err.Clear()
270:                    End If
280:                End If
290:            End If
300:        End If
310:    ElseIf InStr(strMessageClass, "IPM.APPOINTMENT") > 0 Or InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
            'It is an appointment item.
320:        If InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
330:            blnIsOLEClassAppointment = True
340:        End If
350:        If objMySettings.CopyReportedAppointmentToRepository Then
360:            strTargetFolder = objMySettings.AppointmentRepositoryFolder
370:            If strTargetFolder <> "" Then
380:                ouiFolder = funcFolderFromPath(strTargetFolder, True)
390:                If Not ouiFolder Is Nothing Then
                        'NCC-1022-For custom created outlook forms the IPM.Appointment message class cannot be set to an item to handle the desired behivor.
400:                    If Not blnIsOLEClassAppointment Then
410:                        If SameOutlookFolder(ouiItem.Parent, ouiFolder) Then
420:                            doCopy = False
430:                        End If
440:                    End If
450:                    If doCopy Then
460:                        ouiNewItem = ouiItem.Copy
470:                        On Error Resume Next
480:                        ouiNewItem.Move(ouiFolder)
490:                        If Err.Number <> 0 Then
500:                            On Error Resume Next
510:                            ouiNewItem.Delete()
520:                        End If
530:                        Err.Clear()
540:                    End If
550:                End If
560:            End If
570:        End If
580:    End If
' Both the normal path and the handler, through Resume ExitPoint, pass here, so the folder and
' copy references are cleared on either outcome.
ExitPoint:
590:    ouiFolder = Nothing
600:    ouiNewItem = Nothing
610:    Exit Sub
ErrHandler:
620:    subGlobalErrorHandler(Err, Erl, "DataStructure.CopyItemToPublicFolder", "")
630:    Resume ExitPoint
    End Sub

    ''' <summary>
    ''' Does nothing when oufFolder is itself named "Reported Items", compared without regard to
    ''' case. Otherwise it finds that subfolder or creates it, then moves the item there; OLE-class
    ''' appointments are copied instead and the copy is moved, so the original stays where it was.
    ''' Errors from moving that copy are cleared, while other errors, such as a failed Folders.Add,
    ''' go to the handler.
    ''' </summary>
    Public Sub MoveReportedItemToSubfolder(ByRef oufFolder As Object, ByRef ouiItem As Object)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   MoveReportedItemToSubfolder
        '   Description :   Moves the Outlook item to a subfolder under the current folder.
        '                   This subfolder name is hardcoded.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     Dim ouiSubFolder As Object = Nothing
        Dim blnIsOLEClassAppointment As Boolean
30:     blnIsOLEClassAppointment = False
        Dim strMessageClass As String
40:     strMessageClass = ""
50:     On Error Resume Next
60:     strMessageClass = UCase(ouiItem.MessageClass)
70:     Err.Clear()
80:     On Error GoTo ErrHandler
90:     If InStr(strMessageClass, "IPM.OLE.CLASS.{00061055-0000-0000-C000-000000000046}") > 0 Then
100:        blnIsOLEClassAppointment = True
110:    End If
120:    If UCase(oufFolder.Name) <> UCase(TTO_REPORTED_FOLDER) Then
            ' Records whether the search loop stopped on a match; the reset below depends on it.
            Dim blnFound As Boolean = False
130:        For Each ouiSubFolder In oufFolder.Folders
140:            If UCase(ouiSubFolder.Name) = UCase(TTO_REPORTED_FOLDER) Then
                    blnFound = True
150:                Exit For
160:            End If
170:        Next
            ' After a For Each runs to the end without Exit For, the loop variable still holds the
            ' last subfolder visited. Without this reset, an item in a folder lacking "Reported
            ' Items" would be moved into whichever subfolder came last instead of a newly created
            ' one.
            If Not blnFound Then ouiSubFolder = Nothing
180:        If ouiSubFolder Is Nothing Then
190:            ouiSubFolder = oufFolder.Folders.Add(TTO_REPORTED_FOLDER)
200:        End If
210:        If Not ouiSubFolder Is Nothing Then
220:            If Not blnIsOLEClassAppointment Then
230:                ouiItem.Move(ouiSubFolder)
240:            Else
250:                Dim ouiNewItem As Object
260:                ouiNewItem = ouiItem.Copy
270:                On Error Resume Next
280:                If Not ouiNewItem Is Nothing Then
290:                    ouiNewItem.move(ouiSubFolder)
300:                End If
310:                Err.Clear()
320:            End If
330:        End If
340:    End If
350:    ouiSubFolder = Nothing
ExitPoint:
360:    Exit Sub
ErrHandler:
370:    subGlobalErrorHandler(Err, Erl, "DataStructure.MoveReportedItemToSubfolder", "")
    End Sub

    ''' <summary>
    ''' Clears Complete first, then blanks every reported tag, including BillableHours, through the
    ''' item's UserProperties, and finally saves. These steps run under Resume Next, so a failing
    ''' setter does not stop the rest. A failure to read UserProperties ends the routine before any
    ''' tag is cleared and without saving. The date tag is cleared by passing an empty string with
    ''' the date type.
    ''' </summary>
    Public Sub EmptyReportedTagsFromItem(ByRef ouiItem As Object)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   EmptyReportedTagsFromItem
        '   Description :   Removes all the reported tags from the Task item. This happens when the task is deleted
        '                   or when the task done is clicked.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
        Dim FL As Outlook.UserProperty
20:     Dim ouiList As Outlook.UserProperties
30:     ouiList = Nothing
40:     On Error Resume Next
50:     ouiItem.Complete = False
60:     On Error Resume Next
70:     ouiList = ouiItem.UserProperties
80:     If Err.Number Then Exit Sub
90:     Err.Clear()
100:    On Error Resume Next
110:    subSetUserDefinedFieldValue(ouiList, mDataStructure.TTO_HOURS, "", vbString, False, True)
120:    subSetUserDefinedFieldValue(ouiList, mDataStructure.REPORTED_ID, "", vbString, False, True)
130:    subSetUserDefinedFieldValue(ouiList, mDataStructure.REPORTED_ID_HIDDEN, "", vbString, False, True)
140:    subSetUserDefinedFieldValue(ouiList, mDataStructure.REPORTED_DATE, "", vbDate, False, True)
150:
160:    subSetUserDefinedFieldValue(ouiList, mDataStructure.REPORTED, False, vbBoolean, False, True)
170:    subSetUserDefinedFieldValue(ouiList, mDataStructure.REPORTED_DATE_DISPLAY, "", vbString, False, True)



        On Error Resume Next
180:    ouiItem.Save()
ExitPoint:
190:    Exit Sub
ErrHandler:
200:    subGlobalErrorHandler(Err, Erl, "DataStructure.EmptyReportedTagsFromItem", "")
    End Sub

    ''' <summary>
    ''' Collects the ActivityName of every task whose Project equals strProject, ignoring case, plus
    ''' every task whose Project is blank after trimming, so blank-project tasks appear for every
    ''' project. Names are joined with ROW_SEPARATOR in dictionary order, for example
    ''' "Design:Testing". An empty list or no match gives an empty string, Nothing entries are
    ''' skipped, and an error returns Nothing because the result is set only at the end.
    ''' </summary>
    Public Function GetTasksForAProject(strProject As String, Tasks As cTasks) As String
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetTasksForAProject
        '   Description :   Gets all the activities corresponding to this project - as said by the admin.
        '   ----------------------------------------------------------------------------------------------------
        Dim astrTasks As String
10:     astrTasks = ""
20:     Dim eTask As cTask
30:     On Error GoTo ErrHandler
40:     If Tasks.dicList.Count > 0 Then
50:         For Each eTask In Tasks.dicList.Values
60:             On Error GoTo ErrHandler
70:             If Not (eTask Is Nothing) Then
80:                 If (LCase(eTask.Project) = LCase(strProject) Or Trim(eTask.Project) = "") Then
90:                     If astrTasks <> "" Then
100:                        astrTasks = astrTasks & ROW_SEPARATOR & eTask.ActivityName
110:                    Else
120:                        astrTasks = eTask.ActivityName
130:                    End If
140:                End If
150:            End If
160:        Next
170:    End If
180:
190:    eTask = Nothing
        GetTasksForAProject = astrTasks
ExitPoint:
        Exit Function
ErrHandler:
210:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTasksForAProject", "")
    End Function

    ''' <summary>
    ''' Fills each template key only when its current value is blank after trimming, so templates
    ''' already set are never overwritten. Bodies come from embedded text resources through
    ''' ExtractResourceTextContent, and subjects are fixed strings containing the tokens
    ''' #TTO_REPORTED_ID and TTO_MEMBER. An error partway through leaves the earlier keys filled and
    ''' the later ones blank.
    ''' </summary>
    Public Sub subLoadDefaultTemplates(ByRef MessageTemplates As cMessageTemplates)
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   subLoadDefaultTemplates
        '   Description :   Loads the default templates for the else case
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
20:     With MessageTemplates
30:         If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS)) = "" Then
40:             .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS, mCommonCodes.ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_REPORTS.TXT"))
50:         End If
60:         If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT)) = "" Then
70:             .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_REPORTS_SUBJECT, "Notification: New Timesheet (#TTO_REPORTED_ID) submitted by TTO_MEMBER")
80:         End If

150:        If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES)) = "" Then

160:            .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES, mCommonCodes.ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_MEMBER_UPDATES.TXT"))

170:        End If
180:        If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT)) = "" Then
190:            .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_MEMBER_UPDATES_SUBJECT, "Notification: Existing Timesheet (#TTO_REPORTED_ID) revised by TTO_MEMBER")
200:        End If

510:        If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED)) = "" Then
520:            .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED, mCommonCodes.ExtractResourceTextContent("NOTIFY_MANAGER_WHEN_REPORT_DELETED.TXT"))
530:        End If
540:        If Trim(.GetValue(mDataStructure.NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT)) = "" Then
550:            .SetValue(mDataStructure.NOTIFY_MANAGER_WHEN_REPORT_IS_DELETED_SUBJECT, "Notification: Timesheet (#TTO_REPORTED_ID) removed by TTO_MEMBER")
560:        End If

930:        If Trim(.GetValue(mDataStructure.PRINT_TEMPLATE)) = "" Then
940:            .SetValue(mDataStructure.PRINT_TEMPLATE, mCommonCodes.ExtractResourceTextContent("PRINT_TEMPLATE.TXT"))
950:        End If

960:    End With
ExitPoint:
        Exit Sub
ErrHandler:
970:    subGlobalErrorHandler(Err, Erl, "DataStructure.LoadDefaultTemplates", "")
    End Sub

    ''' <summary>
    ''' Looks up the exact name as a key in the global Projects list and returns Nothing when the
    ''' name is absent.
    ''' </summary>
    Public Function GetProjectObjectFromName(ByVal strProject As String) As cProject
10:     On Error GoTo ErrHandler
        'Project value to be assigned here later.
        Dim objProject As cProject
20:     objProject = Nothing
30:     If objGlobalSettings.Projects.dicList.ContainsKey(strProject) Then
40:         objProject = objGlobalSettings.Projects.dicList.Item(strProject)
60:     End If
' The normal path falls through this label, which is where the result is set. The handler sits
' after Exit Function and never comes back here, so an error returns Nothing.
ExitPoint:
50:     GetProjectObjectFromName = objProject
        Exit Function
ErrHandler:
80:     subGlobalErrorHandler(Err, Erl, "DataStructure.GetProjectObjectFromName", "")
    End Function

    ''' <summary>
    ''' Builds the key by joining the project and task names with no separator, so "Alpha" and
    ''' "Build" look up "AlphaBuild". Returns Nothing when that key is absent.
    ''' </summary>
    Public Function GetTaskObjectFromName(strProject As String, strTask As String) As cTask
10:     On Error GoTo ErrHandler
        'Task value to be assigned here later.
        Dim objTask As cTask
20:     Dim strKey As String
30:     objTask = Nothing
40:     strKey = strProject & strTask
50:     If objGlobalSettings.Tasks.dicList.ContainsKey(strKey) Then
60:         objTask = objGlobalSettings.Tasks.dicList.Item(strKey)
80:     End If
' As in GetProjectObjectFromName, the result is set only on the normal path through this label, so
' an error returns Nothing.
ExitPoint:
70:     GetTaskObjectFromName = objTask
        Exit Function
ErrHandler:
100:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetTaskObjectFromName", "")
    End Function

    ''' <summary>
    ''' Maps Outlook property names to spaced captions, covering task fields first and appointment
    ''' fields after them. REPORTED_DATE maps to REPORTED_DATE_DISPLAY, and any name not listed,
    ''' including an empty one, is returned unchanged.
    ''' </summary>
    Public Function GetFormattedCaption(strFieldName As String) As String
100:    Select Case strFieldName
  
            Case "PercentComplete"
110:            GetFormattedCaption = "Percent Complete"
120:        Case "HTMLBody"
130:            GetFormattedCaption = "HTML Body"
140:        Case "ActualWork"
150:            GetFormattedCaption = "Actual Work"
160:        Case "BillingInformation"
170:            GetFormattedCaption = "Billing Information"
180:        Case "ContactNames"
190:            GetFormattedCaption = "Contact Names"
200:        Case "CreationTime"
210:            GetFormattedCaption = "Creation Time"
220:        Case "DateCompleted"
230:            GetFormattedCaption = "Date Completed"
240:        Case "DelegationState"
250:            GetFormattedCaption = "Delegation State"
260:        Case "DueDate"
270:            GetFormattedCaption = "Due Date"
280:        Case "IsRecurring"
290:            GetFormattedCaption = "Is Recurring"
300:        Case "LastModificationTime"
310:            GetFormattedCaption = "Last Modification Time"
320:        Case "NoAging"
330:            GetFormattedCaption = "No Aging"
340:        Case "StartDate"
350:            GetFormattedCaption = "Start Date"
360:        Case "TeamTask"
370:            GetFormattedCaption = "Team Task"
380:        Case "TotalWork"
390:            GetFormattedCaption = "Total Work"
400:        Case REPORTED_DATE
410:            GetFormattedCaption = REPORTED_DATE_DISPLAY
            'Begin - Case - Appointment ReportedTimesheet Tool 
420:        Case "AllDayEvent"
430:            GetFormattedCaption = "All Day Event"
440:        Case "EndDate"
450:            GetFormattedCaption = "End Date"
460:        Case "RecurrenceState"
470:            GetFormattedCaption = "Recurrence State"
480:        Case "MeetingStatus"
490:            GetFormattedCaption = "Meeting Status"
500:        Case "ResponseStatus"
510:            GetFormattedCaption = "Response Status"
520:        Case "OptionalAttendees"
530:            GetFormattedCaption = "Optional Attendees"
            'End - Case - Appointment ReportedTimesheet Tool 
            Case Else
540:            GetFormattedCaption = strFieldName
550:    End Select
    End Function

    ''' <summary>
    ''' Project and activity use the member's configured titles, falling back to "Project" and
    ''' "Activity" when those are blank, and TotalCost and BillableHours get fixed captions. A
    ''' custom field gets its own name as its caption unless its Type is "Note", which gives an
    ''' empty caption. A custom list also gets its own name, and any other name goes through
    ''' GetFormattedCaption; custom fields are checked before custom lists.
    ''' </summary>
    Public Function GetOutlookFieldCaption(strFieldName As String) As String
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetOutlookFieldCaption
        '   Description :   Gets the outlook field name equivalent.
        '                   If it is not there, then return the blank value.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
        Dim strFieldCaption As String
20:     strFieldCaption = ""

30:     Select Case strFieldName
            Case TTO_PROJECT
40:             If objMySettings.ProjectTitle <> "" Then
50:                 strFieldCaption = objMySettings.ProjectTitle
60:             End If
70:             If Trim(strFieldCaption) = "" Then strFieldCaption = "Project"
80:         Case TTO_ACTIVITY
90:             If objMySettings.ActivityTitle <> "" Then
100:                strFieldCaption = objMySettings.ActivityTitle
110:            End If
120:            If Trim(strFieldCaption) = "" Then strFieldCaption = "Activity"
130:        Case "TotalCost"
140:            strFieldCaption = "Total Cost"
150:        Case TTO_HOURS
160:            strFieldCaption = "Billable Hours"
170:        Case Else
                Dim strTempFieldName As String
180:            strTempFieldName = ""
190:            strTempFieldName = strFieldName
200:            If objMySettings.objCustomFields.dicList.ContainsKey(strTempFieldName) Then
210:                Dim objFld As cCustomField
220:                objFld = objMySettings.objCustomFields.dicList.Item(strTempFieldName)
230:                If objFld.Type <> "Note" Then
240:                    strFieldCaption = strTempFieldName
250:                Else
260:                    strFieldCaption = ""
270:                End If
280:            Else
                    If objMySettings.objCustomLists.DicList.ContainsKey(strTempFieldName) Then
290:                    strFieldCaption = strTempFieldName
300:                Else
310:                    strFieldCaption = mDataStructure.GetFormattedCaption(strFieldName)
320:                End If
                End If
330:    End Select
' Reached only by falling through; the handler below skips this assignment, so an error returns
' Nothing.
ExitPoint:
        GetOutlookFieldCaption = strFieldCaption
        Exit Function
ErrHandler:
350:    subGlobalErrorHandler(Err, Erl, "DataStructure.GetOutlookFieldCaption", "")
    End Function

    ''' <summary>
    ''' A raw name that is already a key of the global Members list maps to that member's Name.
    ''' Otherwise it is tried as an e-mail address through GetMemberFullNameFromEmail, then through
    ''' GetMatchingMemberFullName if that gives nothing. An empty raw name, or objGlobalSettings
    ''' being Nothing, returns an empty string.
    ''' </summary>
    Private Function GetMatchingMemberNameFromRawName(strRawName As String) As String
        '   ----------------------------------------------------------------------------------------------------
        '   Procedure   :   GetMatchingMemberNameFromRawName
        '   Description :   Gets the matching member name.
        '   ----------------------------------------------------------------------------------------------------
10:     On Error GoTo ErrHandler
        Dim strMemberName As String
20:     strMemberName = ""
30:     If strRawName <> "" Then
40:         If Not objGlobalSettings Is Nothing Then
50:             If objGlobalSettings.Members.dicList.ContainsKey(strRawName) = False Then
60:                 strMemberName = objGlobalSettings.Members.GetMemberFullNameFromEmail(strRawName)
70:                 If strMemberName = "" Then strMemberName = objGlobalSettings.Members.GetMatchingMemberFullName(strRawName)
100:            Else
110:                Dim objGlobalMember As cMember
120:                On Error Resume Next
130:                objGlobalMember = objGlobalSettings.Members.dicList.Item(strRawName)
140:                Err.Clear()
150:                If Not objGlobalMember Is Nothing Then
160:                    strMemberName = objGlobalMember.Name
170:                End If
180:            End If
190:        End If
200:    End If
210:    GetMatchingMemberNameFromRawName = strMemberName
220:    Exit Function
ErrHandler:
230:    subGlobalErrorHandler(Err, Erl, "GetMatchingMemberNameFromRawName", "")
    End Function

    ''' <summary>
    ''' Removes every hyphen, so "AB-12-C" becomes "AB12C", and keeps all other characters. The
    ''' parameter has no declared type, so it is passed as Object and Replace converts it to a
    ''' string.
    ''' </summary>
    Function RemoveHypenFromCode(ByVal strCode) As String
        RemoveHypenFromCode = Replace(strCode, "-", "")   ' Replace dashes.
    End Function

End Module
