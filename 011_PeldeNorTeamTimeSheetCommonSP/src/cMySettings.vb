' Holds the current user's timesheet add-in configuration and moves it between memory and
' persistent storage. SaveSettings and SaveAdminSettingsOnly write fields as strings through
' WriteSettingToRegistry, and ReadSettings reads them back through ReadSettingFromRegistry,
' supplying a default for each absent key. Collection objects are flattened with ToText and
' rebuilt with FromString, so the constructor must create them before either direction runs. The
' project/activity list is kept in a text file rather than among the registry values.
' subGetCurrentUser uses the Members collection loaded by ReadSettings to pick the entry for the
' signed-in user, and every routine reports failures to subGlobalErrorHandler with the label from
' Erl.
Imports System.Windows.Forms
Imports System.IO
Imports FarPoint.Win.Spread.CellType

''' <summary>
''' setttings for current user
''' </summary>
''' <remarks></remarks>
Public Class cMySettings

 
    ''' <summary>
    ''' Saved as CStr of the date and parsed back with CDate. If the key is absent, the read default
    ''' is the current time. If parsing fails, the field keeps its previous value because that read
    ''' runs under On Error Resume Next. Because both conversions follow the current culture, a
    ''' culture change between save and load can make the parse fail.
    ''' </summary>
    Public LastReported As Date

    ''' <summary>
    ''' Serialized under the key MappingAppointments with ToText and restored with FromString; the
    ''' constructor assigns a fresh instance again.
    ''' </summary>
    Public MappingAppointments As New cMappings
    ''' <summary>
    ''' Same handling as MappingAppointments, under the key MappingTasks.
    ''' </summary>
    Public MappingTasks As New cMappings
    ''' <summary>
    ''' Restored from the Members key; subGetCurrentUser looks the user name up in its dicList.
    ''' </summary>
    Public Members As cMembers
    ''' <summary>
    ''' Set by subGetCurrentUser either to the Members entry matching the user name or to an object
    ''' carrying that name and email; no save routine here writes it.
    ''' </summary>
    Public currentMember As cMember
    ''' <summary>
    ''' Saved as ToText and restored with FromString under the key DefaultValuesCustomFields.
    ''' </summary>
    Public DefaultValuesCustomFields As cGeneralSettings

    ''' <summary>
    ''' Persisted under the short key tpoAA rather than the field name, and defaults to 0 when
    ''' absent.
    ''' </summary>
    Public AllowAdminAccess As Integer = 0
    ''' <summary>
    ''' Persisted under the key tpoAllowMemberViewAllSummaryReports; the read default is 0.
    ''' </summary>
    Public AllowMemberViewAllSummaryReports As Integer = 0 '' 0=no, 1=yes('False', 'True')
    ''' <summary>
    ''' The read default is 1, so a user with no stored value gets this allowed.
    ''' </summary>
    Public AllowPrivate As Integer '1=yes
    ''' <summary>
    ''' The read default is 1, as for AllowPrivate.
    ''' </summary>
    Public AllowRecurring As Integer '1=yes
    ''' <summary>
    ''' This and the reporting flags below it default to 0 on read, except
    ''' AskForConfirmationBeforeReporting.
    ''' </summary>
    Public ReportedItemsToSubFolder As Integer
    Public ReportIemsOnDueDateLapsedAutomatically As Integer
    Public ReportCompletedTaskItemsAutomatically As Integer
    Public MarkCompleteForReportedTasks As Integer
    ''' <summary>
    ''' The read default is 1, so confirmation is on until a 0 is stored.
    ''' </summary>
    Public AskForConfirmationBeforeReporting As Integer
    Public DontAllowMultipleItemsReporting As Integer
    Public DontAllowChangesToReportedItem As Integer
    ''' <summary>
    ''' Trimmed on read, so stray spaces in the stored path are dropped.
    ''' </summary>
    Public strLogoPath As String
    '''''''''''''''''''''''
    Public ProjectsTasksList As String
    ''' <summary>
    ''' ReadSettings fills it from ProjectsTasksList, and SaveSettings turns it back into that text
    ''' before writing the cache file.
    ''' </summary>
    Public MyProjectsTasks As cTasksPerProjectList
    ''' <summary>
    ''' Not persisted; ReadSettings rebuilds it from MyProjectsTasks.GetProjectsList on each load.
    ''' </summary>
    Public Projects As cSingleList
    ''' <summary>
    ''' A blank or whitespace-only stored value is replaced by "Project" on read.
    ''' </summary>
    Public ProjectTitle As String
    ''' <summary>
    ''' A blank or whitespace-only stored value is replaced by "Activity" on read.
    ''' </summary>
    Public ActivityTitle As String
    Public ProjectMandatory As Integer
    Public TaskMandatory As Integer
    Public ProjectTaskCustomizable As Integer
    ''' <summary>
    ''' Falls back to "Additional Fields" when the stored value is blank.
    ''' </summary>
    Public CustomFieldsTitle As String
    Public AllowAutoComplete As Integer '0=no, 1=yes

    ''' <summary>
    ''' The read default is 1, unlike most flags here, so syncing is on for a user with no stored
    ''' value.
    ''' </summary>
    Public AutoSyncToDB As Integer
    Public DisableNotification As Integer
    Public TagTaskToCategories As Integer
    Public TagProjectToCategories As Integer
    Public AddProjectColorCodes As Integer
    ''' <summary>
    ''' The read default is 1.
    ''' </summary>
    Public EmbedURLToItem As Integer
    ''' <summary>
    ''' The read default is 1.
    ''' </summary>
    Public ShowConfirmationWhenSyncSuccess As Integer
    Public EnableDefaultValueForProjectTask As Integer
    ''' <summary>
    ''' Stored as plain text with an empty default; it is paired with
    ''' EnableDefaultValueForProjectTask.
    ''' </summary>
    Public DefaultValueForProject As String
    Public DefaultValueForActivity As String
    Public EnableDefaultValueForCustomFields As Integer
    Public AllowTaskItems As Integer
    Public UpdateStartDateWithProjectStartDate As Integer
    Public UpdateAppointmentEndDateWith As Integer
    Public UpdateTaskDueDateWith As Integer
    Public AppointmentEndDateFrom As Integer
    Public TaskDueDateFrom As Integer
    Public WhichWorkFieldToUseForTaskItem As Integer
    Public HideBillableHoursInForm As Integer
    ''duration or cost
    Public CostBillableOrDuration As Integer
    Public intShowDurationIn As Integer
    ' the name shown as publisher of shared-calendar items (tpoUserNameForSharedCalendar)
    Public PublisherName As Integer
    Public UseDefaultCalendarFolderOnly As Integer
    Public UseDefaultTaskFolderOnly As Integer
    Public AllowUpdateToReportedData As Integer
    Public AllowWithdrawalOfReportedData As Integer

    ''' <summary>
    ''' center path for storing settings
    ''' path as siteURL(convert to lowercase character)/GUID of the list
    ''' </summary>
    ''' <remarks></remarks>
    Public SharePointSettingsSiteURL As String
    ''' <summary>
    ''' Saved and read as text with an empty default.
    ''' </summary>
    Public SettingsListGUID As String
    ''' <summary>
    ''' Read through fNZ with VariantType.Integer and a default of "0", rather than by the implicit
    ''' conversion used for the other integers.
    ''' </summary>
    Public SettingsItemID As Integer

    ''' <summary>
    ''' This and the site and list fields below are stored as plain strings with empty defaults.
    ''' </summary>
    Public AppointmentSiteURL As String
    Public AppointmentListName As String
    Public TaskSiteURL As String
    Public TaskListName As String
    ''USE this only 
    Public AppointmentListGUID As String
    Public TaskListGUID As String
    ''' <summary>
    ''' Trimmed and passed through fncEncrypt before it is written. On read, the stored text is
    ''' trimmed and then passed through fncDecrypt. Both save methods write it.
    ''' </summary>
    Public UName As String
    ''' <summary>
    ''' Handled the same way as UName.
    ''' </summary>
    Public PWord As String
    ''''''''''''''''''''''''''
    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer

    ''' <summary>
    ''' Stored as ToText under the key tCustomFields.
    ''' </summary>
    Public objCustomFields As cCustomFields
    ''' <summary>
    ''' Stored as ToText under the key tCustomLists.
    ''' </summary>
    Public objCustomLists As cCustomLists

    ''' <summary>
    ''' ReadSettings loads this with an empty default; the two copy flags below default to 0.
    ''' </summary>
    Public AppointmentRepositoryFolder As String
    Public CopyReportedAppointmentToRepository As Integer
    Public CopyReportedTaskToRepository As Integer
    Public TaskRepositoryFolder As String


    ''' <summary>
    ''' Writes only the project and activity labels, AllowTaskItems and the credentials, leaving
    ''' every other stored key as it was. Under On Error GoTo L0, the first failing write skips the
    ''' rest and passes Err and the last executed label to subGlobalErrorHandler.
    ''' </summary>
    Public Sub SaveAdminSettingsOnly()
10:     On Error GoTo L0
20:     WriteSettingToRegistry("", "ProjectTitle", Me.ProjectTitle)
30:     WriteSettingToRegistry("", "ActivityTitle", Me.ActivityTitle)
50:     WriteSettingToRegistry("", "AllowTaskItems", CStr(Me.AllowTaskItems))
60:     WriteSettingToRegistry("", "UName", fncEncrypt(Trim(Me.UName)))
70:     WriteSettingToRegistry("", "PWord", fncEncrypt(Trim(Me.PWord)))
80:     Exit Sub
' Erl gives the last labelled statement executed, which identifies the key that was being written.
L0:
90:     subGlobalErrorHandler(Err, Erl, "MySettings.SaveAdminSettingsOnly", "")
    End Sub

    ''' <summary>
    ''' Writes the user's settings in the order listed. Collection fields go through ToText, Integer
    ''' flags through CStr, and the user name and password through Trim and then fncEncrypt. It also
    ''' refreshes ProjectsTasksList from MyProjectsTasks and writes it to
    ''' projectsActivitiesCached.txt in the folder from getMyTimeSheetSPFolder, with
    ''' fncClearEndSlash keeping a single separator. A failing registry write ends the method at L0,
    ''' so keys after it keep their previously stored values. Any collection left as Nothing makes
    ''' its ToText call fail there.
    ''' </summary>
    Public Sub SaveSettings()
10:     On Error GoTo L0

20:     WriteSettingToRegistry("", "UName", fncEncrypt(Trim(Me.UName)))
30:     WriteSettingToRegistry("", "PWord", fncEncrypt(Trim(Me.PWord)))


50:     WriteSettingToRegistry("", "SharePointSettingsSiteURL", Me.SharePointSettingsSiteURL)
        ' Being unlabelled, a failure here is reported with the label of the last labelled
        ' statement before it.
        WriteSettingToRegistry("", "SettingsListGUID", Me.SettingsListGUID)
        WriteSettingToRegistry("", "SettingsItemID", CStr(Me.SettingsItemID))
60:     WriteSettingToRegistry("", "tpoAllowMemberViewAllSummaryReports", CStr(Me.AllowMemberViewAllSummaryReports))

        ' The key tpoAA must match the one ReadSettings uses for AllowAdminAccess, or the value
        ' will not round-trip.
        WriteSettingToRegistry("", "tpoAA", CStr(Me.AllowAdminAccess))

70:     WriteSettingToRegistry("", "UpdateStartDateWithProjectStartDate", CStr(Me.UpdateStartDateWithProjectStartDate))
80:     WriteSettingToRegistry("", "UpdateAppointmentEndDateWith", CStr(Me.UpdateAppointmentEndDateWith))
90:     WriteSettingToRegistry("", "UpdateTaskDueDateWith", CStr(Me.UpdateTaskDueDateWith))
100:    WriteSettingToRegistry("", "AppointmentEndDateFrom", CStr(Me.AppointmentEndDateFrom))
110:    WriteSettingToRegistry("", "TaskDueDateFrom", CStr(Me.TaskDueDateFrom))
120:    WriteSettingToRegistry("", "WhichWorkFieldToUseForTaskItem", CStr(Me.WhichWorkFieldToUseForTaskItem))
130:    WriteSettingToRegistry("", "HideBillableHoursInForm", CStr(Me.HideBillableHoursInForm))
140:    WriteSettingToRegistry("", "CostBillableOrDuration", CStr(Me.CostBillableOrDuration))
        ' Unlabelled, so a failure is reported under the preceding label.
        WriteSettingToRegistry("", "intShowDurationIn", CStr(Me.intShowDurationIn))

150:     WriteSettingToRegistry("", "UseDefaultCalendarFolderOnly", CStr(Me.UseDefaultCalendarFolderOnly))
160:     WriteSettingToRegistry("", "UseDefaultTaskFolderOnly", CStr(Me.UseDefaultTaskFolderOnly))

170:     WriteSettingToRegistry("", "AllowWithdrawalOfReportedData", CStr(Me.AllowWithdrawalOfReportedData))
180:     WriteSettingToRegistry("", "AllowUpdateToReportedData", CStr(Me.AllowUpdateToReportedData))


190:     WriteSettingToRegistry("", "AppointmentSiteURL", Me.AppointmentSiteURL)
200:     WriteSettingToRegistry("", "AppointmentListName", Me.AppointmentListName)
210:     WriteSettingToRegistry("", "AppointmentListGUID", Me.AppointmentListGUID)
220:     WriteSettingToRegistry("", "TaskSiteURL", Me.TaskSiteURL)
230:     WriteSettingToRegistry("", "TaskListName", Me.TaskListName)
240:     WriteSettingToRegistry("", "TaskListGUID", Me.TaskListGUID)

250:     WriteSettingToRegistry("", "AllowTaskItems", CStr(Me.AllowTaskItems))

270:     WriteSettingToRegistry("", "AllowPrivate", CStr(Me.AllowPrivate))
280:     WriteSettingToRegistry("", "AllowRecurring", CStr(Me.AllowRecurring))

290:     WriteSettingToRegistry("", "ReportedItemsToSubFolder", CStr(Me.ReportedItemsToSubFolder))
300:     WriteSettingToRegistry("", "ReportIemsOnDueDateLapsedAutomatically", CStr(Me.ReportIemsOnDueDateLapsedAutomatically))
310:     WriteSettingToRegistry("", "ReportCompletedTaskItemsAutomatically", CStr(Me.ReportCompletedTaskItemsAutomatically))
320:     WriteSettingToRegistry("", "MarkCompleteForReportedTasks", CStr(Me.MarkCompleteForReportedTasks))
330:     WriteSettingToRegistry("", "AskForConfirmationBeforeReporting", CStr(Me.AskForConfirmationBeforeReporting))

340:     WriteSettingToRegistry("", "DontAllowMultipleItemsReporting", CStr(Me.DontAllowMultipleItemsReporting))
350:     WriteSettingToRegistry("", "DontAllowChangesToReportedItem", CStr(Me.DontAllowChangesToReportedItem))

360:     WriteSettingToRegistry("", "strLogoPath", Me.strLogoPath)

370:     WriteSettingToRegistry("", "LastReported", CStr(Me.LastReported))

380:     WriteSettingToRegistry("", "ProjectTitle", Me.ProjectTitle)
390:     WriteSettingToRegistry("", "ActivityTitle", Me.ActivityTitle)
400:     WriteSettingToRegistry("", "CustomFieldsTitle", Me.CustomFieldsTitle)

410:     Me.ProjectsTasksList = Me.MyProjectsTasks.ToText

420:     Dim strProjectsActivitiesCachedFileName As String = ""
430:     strProjectsActivitiesCachedFileName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\projectsActivitiesCached.txt"

         ' A failed cache-file write, for example to a missing folder or a locked file, is ignored
         ' so that the registry writes after it still run.
         On Error Resume Next
440:     My.Computer.FileSystem.WriteAllText(strProjectsActivitiesCachedFileName, Me.ProjectsTasksList, False)
         ' Discards the ignored file error so that Err does not still hold it afterwards.
         Err.Clear()
         ' Restores the handler so that later registry failures are reported again.
         On Error GoTo L0
450:     WriteSettingToRegistry("", "ProjectMandatory", CStr(Me.ProjectMandatory))
460:     WriteSettingToRegistry("", "TaskMandatory", CStr(Me.TaskMandatory))
         ' Unlabelled, so a failure is reported under the cache-file label.
         WriteSettingToRegistry("", "AllowAutoComplete", CStr(Me.AllowAutoComplete))
470:     WriteSettingToRegistry("", "tCustomFields", Me.objCustomFields.ToText)
480:     WriteSettingToRegistry("", "tCustomLists", Me.objCustomLists.ToText)

490:     WriteSettingToRegistry("", "MappingAppointments", Me.MappingAppointments.ToText)
500:     WriteSettingToRegistry("", "MappingTasks", Me.MappingTasks.ToText)

510:     WriteSettingToRegistry("", "Members", Me.Members.ToText)
520:     WriteSettingToRegistry("", "AutoSyncToDB", CStr(Me.AutoSyncToDB))
530:     WriteSettingToRegistry("", "DisableNotification", CStr(Me.DisableNotification))
540:     WriteSettingToRegistry("", "TagTaskToCategories", CStr(Me.TagTaskToCategories))
550:     WriteSettingToRegistry("", "TagProjectToCategories", CStr(Me.TagProjectToCategories))
560:     WriteSettingToRegistry("", "AddProjectColorCodes", CStr(Me.AddProjectColorCodes))
570:     WriteSettingToRegistry("", "EmbedURLToItem", CStr(Me.EmbedURLToItem))
580:     WriteSettingToRegistry("", "ShowConfirmationWhenSyncSuccess", CStr(Me.ShowConfirmationWhenSyncSuccess))
590:     WriteSettingToRegistry("", "EnableDefaultValueForProjectTask", CStr(Me.EnableDefaultValueForProjectTask))
600:     WriteSettingToRegistry("", "DefaultValueForProject", Me.DefaultValueForProject)
610:     WriteSettingToRegistry("", "DefaultValueForActivity", Me.DefaultValueForActivity)
620:     WriteSettingToRegistry("", "DefaultValuesCustomFields", CStr(Me.DefaultValuesCustomFields.ToText))
630:     WriteSettingToRegistry("", "EnableDefaultValueForCustomFields", CStr(Me.EnableDefaultValueForCustomFields))
640:     WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", CStr(intUseDedicatedRibbonTabExplorer))
650:     WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", CStr(intUseDedicatedRibbonTabInspector))
660:     WriteSettingToRegistry("", "InspectorRibbonPlacement", CStr(InspectorRibbonPlacement))
670:     WriteSettingToRegistry("", "ExplorerRibbonPlacement", CStr(ExplorerRibbonPlacement))
680:     Exit Sub
' Keys written before the failure stay written; the ones after it are skipped.
L0:
690:     subGlobalErrorHandler(Err, Erl, "MySettings.SaveSettings", "")

    End Sub

    ''' <summary>
    ''' Loads the fields, supplying a default for each missing key. For example, an absent
    ''' AutoSyncToDB returns "1" and becomes 1, while an absent DisableNotification becomes 0.
    ''' Integer fields take the returned string by implicit conversion, so a stored non-numeric
    ''' value raises an error and jumps to L0, leaving all later fields unread. Collections are
    ''' refilled with FromString on the constructor-made objects. The project list is read from
    ''' projectsActivitiesCached.txt only when that file exists; otherwise ProjectsTasksList keeps
    ''' its current value. Projects is then derived from MyProjectsTasks.
    ''' </summary>
    Public Sub ReadSettings()
        ' Holds the custom-fields text between the registry read and FromString.
        Dim strContent As String
10:     On Error GoTo L0
20:     Me.UName = fncDecrypt(Trim(ReadSettingFromRegistry("", "UName", "")))
30:     Me.PWord = fncDecrypt(Trim(ReadSettingFromRegistry("", "PWord", "")))
40:     Me.AllowMemberViewAllSummaryReports = ReadSettingFromRegistry("", "tpoAllowMemberViewAllSummaryReports", "0")
50:     Me.AllowAdminAccess = ReadSettingFromRegistry("", "tpoAA", "0")
60:     Me.MappingAppointments.FromString(ReadSettingFromRegistry("", "MappingAppointments", ""))
70:     Me.MappingTasks.FromString(ReadSettingFromRegistry("", "MappingTasks", ""))
80:     Me.Members.FromString(ReadSettingFromRegistry("", "Members", ""))
90:     Me.SharePointSettingsSiteURL = ReadSettingFromRegistry("", "SharePointSettingsSiteURL", "")
100:    Me.SettingsListGUID = ReadSettingFromRegistry("", "SettingsListGUID", "")
110:    Me.SettingsItemID = fNZ(ReadSettingFromRegistry("", "SettingsItemID", "0"), VariantType.Integer, False)
120:    Me.AppointmentSiteURL = ReadSettingFromRegistry("", "AppointmentSiteURL", "") 
130:    Me.AppointmentListName = ReadSettingFromRegistry("", "AppointmentListName", "") 
140:    Me.AppointmentListGUID = ReadSettingFromRegistry("", "AppointmentListGUID", "")
150:    Me.TaskSiteURL = ReadSettingFromRegistry("", "TaskSiteURL", "") 
160:    Me.TaskListName = ReadSettingFromRegistry("", "TaskListName", "")
170:    Me.TaskListGUID = ReadSettingFromRegistry("", "TaskListGUID", "") 
180:    Me.UpdateStartDateWithProjectStartDate = ReadSettingFromRegistry("", "UpdateStartDateWithProjectStartDate", "0")
190:    Me.UpdateAppointmentEndDateWith = ReadSettingFromRegistry("", "UpdateAppointmentEndDateWith", "0")
200:    Me.UpdateTaskDueDateWith = ReadSettingFromRegistry("", "UpdateTaskDueDateWith", "0")
210:    Me.AppointmentEndDateFrom = ReadSettingFromRegistry("", "AppointmentEndDateFrom", "0")
220:    Me.TaskDueDateFrom = ReadSettingFromRegistry("", "TaskDueDateFrom", "0")
230:    Me.WhichWorkFieldToUseForTaskItem = ReadSettingFromRegistry("", "WhichWorkFieldToUseForTaskItem", "0")
240:    Me.HideBillableHoursInForm = ReadSettingFromRegistry("", "HideBillableHoursInForm", "0")
250:    Me.CostBillableOrDuration = ReadSettingFromRegistry("", "CostBillableOrDuration", "0")
260:    Me.intShowDurationIn = ReadSettingFromRegistry("", "intShowDurationIn", "0")
270:    Me.UseDefaultCalendarFolderOnly = ReadSettingFromRegistry("", "UseDefaultCalendarFolderOnly", "0")
280:    Me.UseDefaultTaskFolderOnly = ReadSettingFromRegistry("", "UseDefaultTaskFolderOnly", "0") 
290:    Me.AllowUpdateToReportedData = ReadSettingFromRegistry("", "AllowUpdateToReportedData", "0")
300:    Me.AllowWithdrawalOfReportedData = ReadSettingFromRegistry("", "AllowWithdrawalOfReportedData", "0")
310:    Me.AllowTaskItems = ReadSettingFromRegistry("", "AllowTaskItems", "0")
        ''set default value to 1 at the end 2016-04-08
320:    Me.AutoSyncToDB = ReadSettingFromRegistry("", "AutoSyncToDB", "1") 

330:    Me.DisableNotification = ReadSettingFromRegistry("", "DisableNotification", "0")
340:    Me.EmbedURLToItem = ReadSettingFromRegistry("", "EmbedURLToItem", "1")
350:    Me.ShowConfirmationWhenSyncSuccess = ReadSettingFromRegistry("", "ShowConfirmationWhenSyncSuccess", "1") 

360:    Me.TagTaskToCategories = ReadSettingFromRegistry("", "TagTaskToCategories", "0")
370:    Me.TagProjectToCategories = ReadSettingFromRegistry("", "TagProjectToCategories", "0")
380:    Me.AddProjectColorCodes = ReadSettingFromRegistry("", "AddProjectColorCodes", "0")

390:    Me.AllowPrivate = ReadSettingFromRegistry("", "AllowPrivate", "1")
400:     Me.AllowRecurring = ReadSettingFromRegistry("", "AllowRecurring", "1")

410:     Me.ReportedItemsToSubFolder = ReadSettingFromRegistry("", "ReportedItemsToSubFolder", "0")
420:     Me.ReportIemsOnDueDateLapsedAutomatically = ReadSettingFromRegistry("", "ReportIemsOnDueDateLapsedAutomatically", "0")
430:     Me.ReportCompletedTaskItemsAutomatically = ReadSettingFromRegistry("", "ReportCompletedTaskItemsAutomatically", "0")
440:     Me.MarkCompleteForReportedTasks = ReadSettingFromRegistry("", "MarkCompleteForReportedTasks", "0")
450:     Me.AskForConfirmationBeforeReporting = ReadSettingFromRegistry("", "AskForConfirmationBeforeReporting", "1")

460:     Me.DontAllowMultipleItemsReporting = ReadSettingFromRegistry("", "DontAllowMultipleItemsReporting", "0")
470:     Me.DontAllowChangesToReportedItem = ReadSettingFromRegistry("", "DontAllowChangesToReportedItem", "0")

480:     Me.strLogoPath = Trim(ReadSettingFromRegistry("", "strLogoPath", ""))
490:     Me.EnableDefaultValueForProjectTask = ReadSettingFromRegistry("", "EnableDefaultValueForProjectTask", "0")
500:     Me.DefaultValueForProject = ReadSettingFromRegistry("", "DefaultValueForProject", "")
510:     Me.DefaultValueForActivity = ReadSettingFromRegistry("", "DefaultValueForActivity", "")
520:     Me.EnableDefaultValueForCustomFields = ReadSettingFromRegistry("", "EnableDefaultValueForCustomFields", "0")

530:     On Error Resume Next
540:     Me.LastReported = CDate(ReadSettingFromRegistry("", "LastReported", CStr(Now)))
550:     Err.Clear()
560:     On Error GoTo L0

570:     Me.ProjectTitle = Trim(ReadSettingFromRegistry("", "ProjectTitle", ""))
580:     If Me.ProjectTitle = "" Then
             ' A trimmed blank value falls back to this label, so callers always get a non-empty
             ' title.
             Me.ProjectTitle = "Project"
         End If
590:     Me.ActivityTitle = Trim(ReadSettingFromRegistry("", "ActivityTitle", ""))
600:     If Me.ActivityTitle = "" Then
             ' Same fallback as for ProjectTitle.
             Me.ActivityTitle = "Activity"
         End If

610:     Me.CustomFieldsTitle = Trim(ReadSettingFromRegistry("", "CustomFieldsTitle", ""))
620:     If Me.CustomFieldsTitle = "" Then
             ' Same fallback as for ProjectTitle.
             Me.CustomFieldsTitle = "Additional Fields"
         End If
630:     Dim strProjectsActivitiesCachedFileName As String = ""
640:     strProjectsActivitiesCachedFileName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\projectsActivitiesCached.txt"

650:     If My.Computer.FileSystem.FileExists(strProjectsActivitiesCachedFileName) Then
660:         Me.ProjectsTasksList = My.Computer.FileSystem.ReadAllText(strProjectsActivitiesCachedFileName)
670:     End If
680:     Me.MyProjectsTasks.FromString(Me.ProjectsTasksList)
690:     Me.Projects = Me.MyProjectsTasks.GetProjectsList
700:     Me.ProjectMandatory = ReadSettingFromRegistry("", "ProjectMandatory", "0")
710:     Me.TaskMandatory = ReadSettingFromRegistry("", "TaskMandatory", "0")
720:     Me.AllowAutoComplete = ReadSettingFromRegistry("", "AllowAutoComplete", "0")
730:     strContent = ""
740:     strContent = ReadSettingFromRegistry("", "tCustomFields", "")
750:     Me.objCustomFields.FromString(strContent)
760:     Dim strCustomLists As String = ""
770:     strCustomLists = ReadSettingFromRegistry("", "tCustomLists", "")
780:     Me.objCustomLists.FromString(strCustomLists)
790:     Me.DefaultValuesCustomFields.FromString(ReadSettingFromRegistry("", "DefaultValuesCustomFields", ""))

800:     Me.InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
810:     Me.ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")

820:     Me.intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
830:     Me.intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")

840:     Me.AppointmentRepositoryFolder = ReadSettingFromRegistry("", "AppointmentRepositoryFolder", "")
850:     Me.CopyReportedAppointmentToRepository = ReadSettingFromRegistry("", "CopyReportedAppointmentToRepository", "0")
860:     Me.CopyReportedTaskToRepository = ReadSettingFromRegistry("", "CopyReportedTaskToRepository", "0")
870:     Me.TaskRepositoryFolder = ReadSettingFromRegistry("", "TaskRepositoryFolder", "")
880:     Exit Sub
' Reads after the failing one are skipped, so those fields keep their construction values or the
' values from an earlier load.
L0:
890:     subGlobalErrorHandler(Err, Erl, "MySettings.ReadSettings", "")

    End Sub

    ''' <summary>
    ''' Creates the collection objects that ReadSettings and SaveSettings call FromString and ToText
    ''' on. Projects is not created here and stays Nothing until ReadSettings assigns it.
    ''' </summary>
    Public Sub New()
        objCustomFields = New cCustomFields
        objCustomLists = New cCustomLists
        MyProjectsTasks = New cTasksPerProjectList

        objCustomFields = New cCustomFields
        objCustomLists = New cCustomLists
        MappingAppointments = New cMappings
        MappingTasks = New cMappings
        Members = New cMembers

        ' Gives subGetCurrentUser an object to fill when the user is not found in Members.
        currentMember = New cMember
        ' Must exist before ReadSettings calls FromString on it and SaveSettings calls ToText.
        DefaultValuesCustomFields = New cGeneralSettings
    End Sub

    ''' <summary>
    ''' Makes sure the strCurrentUserName and strCurrentUserEmail variables are filled, calling
    ''' GetCurrentUser when either is blank. It then points currentMember at the user's entry in
    ''' Members when the name is a key of dicList, or at a new cMember with that name and email if
    ''' the entry is Nothing. Otherwise the name and email are written into the object currentMember
    ''' already references, which may be a Members entry chosen on an earlier call. Resume Next is
    ''' in force from the start, so a failing step is skipped and the method carries on.
    ''' </summary>
    Public Sub subGetCurrentUser()

10:     On Error GoTo L0

20:     On Error Resume Next
30:     If IsDBNull(strCurrentUserName) Then
40:         strCurrentUserName = ""
50:     End If
60:     If Trim(strCurrentUserName) = "" Or Trim(strCurrentUserEmail) = "" Then
90:         GetCurrentUser(strCurrentUserName, strCurrentUserEmail)
110:    End If
120:    If currentMember Is Nothing Then
130:        currentMember = New cMember
140:    End If
150:    strCurrentUserName = fNZ(strCurrentUserName, VariantType.Char, False)


160:    If Members.dicList.ContainsKey(strCurrentUserName) Then
170:        On Error Resume Next
180:        currentMember = Members.dicList(strCurrentUserName)
190:        If currentMember Is Nothing Then
200:            currentMember = New cMember
210:            currentMember.Name = strCurrentUserName
220:            currentMember.Email = strCurrentUserEmail
230:        End If
240:    Else
250:        currentMember.Name = strCurrentUserName
260:        currentMember.Email = strCurrentUserEmail
270:    End If
280:    Err.Clear()

290:    Exit Sub
' Reports under the name MySettings.GetCurrentUser rather than the method's own name.
L0:
300:    subGlobalErrorHandler(Err, Erl, "MySettings.GetCurrentUser", "")

    End Sub

End Class
