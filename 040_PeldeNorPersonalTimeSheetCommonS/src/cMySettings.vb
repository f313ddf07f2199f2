''' <summary>
''' Holds the add-in's configuration in public fields and moves it between memory, the registry and
''' two cached text files. The constructor creates the collection objects first so that ReadSettings
''' can fill them through FromString. ReadSettings pulls each value from the registry with a per-key
''' default, parses the project and task caches from the folder returned by getMyTimeSheetSPFolder,
''' and finally builds the per-project task dictionary. SaveSettings writes back the scalar options,
''' while SaveIndividualSettings and WriteRegLicense each persist one list-like section or the
''' license. The read and write paths must use identical registry key names, or saved values come
''' back as defaults.
''' </summary>
Public Class cMySettings
    ''' <summary>
    ''' SaveSettings writes this as a Date, and ReadSettings reads it with Now as the default; a
    ''' failed read leaves the previous value in place.
    ''' </summary>
    Public LastReported As Date

    ''' <summary>
    ''' Kept in decrypted form in memory. The registry copy under "linfo" is encrypted by
    ''' WriteRegLicense and decrypted in ReadSettings.
    ''' </summary>
    Public strLicenseXML As String
    ''' <summary>
    ''' Raw template text as read from the registry; MessageTemplates holds the parsed form of the
    ''' same text.
    ''' </summary>
    Public sNotificationTemplates As String
    Public MessageTemplates As cMessageTemplates

    ''' <summary>
    ''' The field initializers create these objects, and New creates them again, so they are never
    ''' Nothing after construction.
    ''' </summary>
    Public MappingAppointments As New cMappings
    Public MappingTasks As New cMappings
    Public Members As cMembers

    Public DefaultValuesCustomFields As cGeneralSettings

    ''' <summary>
    ''' The Integer options from here on are read in ReadSettings with "0" or "1" defaults and
    ''' written back unchanged by SaveSettings.
    ''' </summary>
    Public AllowPrivate As Integer
    Public AllowRecurring As Integer
    Public ReportedItemsToSubFolder As Integer
    ''' <summary>
    ''' The registry key uses this exact spelling in both ReadSettings and SaveSettings, so renaming
    ''' it in one place only loses the stored value.
    ''' </summary>
    Public ReportIemsOnDueDateLapsedAutomatically As Integer
    Public ReportCompletedTaskItemsAutomatically As Integer

    Public MarkCompleteForReportedTasks As Integer
    Public AskForConfirmationBeforeReporting As Integer
    Public DontAllowMultipleItemsReporting As Integer
    Public DontAllowChangesToReportedItem As Integer

    Public intCheckUpdate As Integer

    Public strLogoPath As String

    ''' <summary>
    ''' Last serialized text read from or written to the cache files. If a cache file is missing at
    ''' read time, the text already held here is parsed again.
    ''' </summary>
    Private strProjects As String
    Private strActivities As String
    ''' <summary>
    ''' Keyed by project name, with one task list per project; LoadTasksProjectsCollection clears
    ''' and rebuilds it.
    ''' </summary>
    Public AllTasksProjects As New Generic.Dictionary(Of String, cSingleList)
    ''' <summary>
    ''' LoadTasksProjectsCollection reassigns this for each project, so after the loop it refers to
    ''' the list of the last project processed.
    ''' </summary>
    Public TasksPerProject As cSingleList
    Public Projects As cProjects
    Public Tasks As cTasks

    ''' <summary>
    ''' ReadSettings trims these three titles and replaces a blank value with a fixed English label.
    ''' </summary>
    Public ProjectTitle As String
    Public ActivityTitle As String
    Public ProjectMandatory As Integer
    Public TaskMandatory As Integer
    Public ProjectTaskCustomizable As Integer
    Public CustomFieldsTitle As String
    Public AllowAutoComplete As Integer

    Public DisableNotification As Integer
    Public TagTaskToCategories As Integer
    Public TagProjectToCategories As Integer
    Public AddProjectColorCodes As Integer
    Public EmbedURLToItem As Integer
    Public ShowConfirmationWhenSyncSuccess As Integer


    Public EnableDefaultValueForProjectTask As Integer
    Public DefaultValueForProject As String
    Public DefaultValueForActivity As String
    Public EnableDefaultValueForCustomFields As Integer

    Public WhichWorkFieldToUseForTaskItem As Integer

    Public HideBillableHoursInForm As Integer
    Public CostBillableOrDuration As Integer
    Public intShowDurationIn As Integer

    Public UseDefaultCalendarFolderOnly As Integer
    Public UseDefaultTaskFolderOnly As Integer

    Public AllowUpdateToReportedData As Integer
    Public AllowWithdrawalOfReportedData As Integer

    ''' <summary>
    ''' Stored under "AppointmentSiteURL", and TaskListURL under "TaskSiteURL", rather than under
    ''' the field names.
    ''' </summary>
    Public AppointmentListURL As String
    Public AppointmentListName As String
    Public TaskListURL As String
    Public TaskListName As String

    Public AppointmentListGUID As String
    Public TaskListGUID As String

    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer
    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer

    ''' <summary>
    ''' New replaces both objects; ReadSettings fills them from the "tCustomFields" and
    ''' "tCustomLists" registry keys.
    ''' </summary>
    Public objCustomFields As New cCustomFields
    Public objCustomLists As New cCustomLists

    Public AppointmentRepositoryFolder As String
    Public CopyReportedAppointmentToRepository As Integer

    Public CopyReportedTaskToRepository As Integer
    Public TaskRepositoryFolder As String

    ''' <summary>
    ''' Filled from the current culture by GetDateTimeFormat, which ReadSettings calls before
    ''' anything else.
    ''' </summary>
    Public strDateFormat As String
    Public strTimeFormat As String
    Public strDateTimeFormat As String

    Public intUseRateFrom As Integer
    ''' <summary>
    ''' Declared Double despite the prefix. It is read through fNZ with VariantType.Double instead
    ''' of by plain assignment.
    ''' </summary>
    Public intCustomRate As Double
    Public intRateIntervalMode As Integer
    Public intRateIntervalCustomValue As Integer
    Public intPreventWorkTimeLessThan As Integer
    Public intMinimumWorkTimeRequired As Integer
    Public intUploadOutlookMSGFile As Integer

    Public FieldsToUseForRecurringItemMaster As Integer

    Public intNotifyManagerWhenMemberReports As Integer
    Public intNotifyManagerWhenMemberUpdates As Integer
    Public intNotifyManagerWhenMemberDeletes As Integer
    ''' <summary>
    ''' The default subjects, set in ReadSettings, contain the tokens PRO_REPORTED_ID and PRO_MEMBER
    ''' verbatim.
    ''' </summary>
    Public strNotifyManagerWhenMemberReportsSubject As String
    Public strNotifyManagerWhenMemberUpdatesSubject As String
    Public strNotifyManagerWhenMemberDeletesSubject As String

    ''' <summary>
    ''' Takes the short date and time patterns of the current culture and joins them with one space
    ''' into strDateTimeFormat. Each part falls back to a fixed US-style pattern only when the
    ''' culture reports an empty string.
    ''' </summary>
    Public Sub GetDateTimeFormat()
        On Error GoTo L0

        strDateFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        If (strDateFormat = "") Then
            strDateFormat = "M/d/yyyy"
        End If
        strTimeFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern

        If (strTimeFormat = "") Then
            strTimeFormat = "h:mm:ss tt"
        End If

        ' For en-US the culture gives "M/d/yyyy" and "h:mm tt", so this produces "M/d/yyyy h:mm
        ' tt".
        strDateTimeFormat = strDateFormat & " " & strTimeFormat
        Exit Sub
L0:
        ' On any failure the handler runs, and the format fields keep whatever had been assigned
        ' so far.
        Call subGlobalErrorHandler(Err, Erl(), "Global.GetDateTimeFormat", "")
    End Sub
    ''' <summary>
    ''' Updates the in-memory copy before the encrypted registry write. Errors are suppressed and
    ''' then cleared, so a caller cannot detect a failed write, and memory may differ from the
    ''' registry.
    ''' </summary>
    Public Sub WriteRegLicense(ByVal strXML As String)
        On Error Resume Next

        strLicenseXML = strXML
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))

        Err.Clear()

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl(), "WriteRegLicense", "")
    End Sub

    ''' <summary>
    ''' Rebuilds AllTasksProjects by giving each project in Projects its own cSingleList, filled
    ''' from the text that GetTasksForAProject returns for that project. Projects and Tasks must
    ''' already be loaded, which is why ReadSettings calls this last.
    ''' </summary>
    Public Sub LoadTasksProjectsCollection()
        'Each individual project should have
        ' collection of task
        '----------------------------
        On Error GoTo L0
        Dim iCounter As Integer
        Dim strProject As String

        Dim strTasks As String = ""
        ' Guards against a caller having set the dictionary to Nothing; Clear then empties any
        ' earlier build.
        If (AllTasksProjects Is Nothing) Then
            AllTasksProjects = New Generic.Dictionary(Of String, cSingleList)
        End If
        AllTasksProjects.Clear()

        ' When Tasks is empty the dictionary stays empty, even if projects exist.
        If (Tasks.dicList.Count > 0) Then
            ' GetProject is indexed from 1 to Count here, so a project list with 3 entries is read
            ' at indexes 1, 2 and 3.
            For iCounter = 1 To Projects.dicList.Count
                ' Lets pending window messages be processed on every pass, so a long project list
                ' does not freeze the UI.
                System.Windows.Forms.Application.DoEvents()
                strProject = Projects.GetProject(iCounter)
                TasksPerProject = New cSingleList
                TasksPerProject.ListName = strProject
                strTasks = GetTasksForAProject(strProject, Tasks)
                TasksPerProject.FromString(strTasks)
                ' If two projects have the same name, the first list is kept and later ones are
                ' dropped.
                If (AllTasksProjects.ContainsKey(strProject) = False) Then
                    AllTasksProjects.Add(strProject, TasksPerProject)
                End If
            Next iCounter
        End If

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl(), "Global.LoadTasksProjectsCollection", "")
    End Sub
    ''' <summary>
    ''' Persists only the section named by iadminSection. Projects and tasks go to text files in the
    ''' timesheet folder, and every other section goes to the registry. A value not listed in the
    ''' Select does nothing.
    ''' </summary>
    Public Sub SaveIndividualSettings(ByVal iadminSection As eAdminSections)
        On Error GoTo L6

        Select Case iadminSection
            Case Is = eAdminSections.Projects

                strProjects = Projects.ToText

                Dim strProjectsFileFullName As String = ""
                ' Projects text is saved as ActivitiesCached.txt, and ReadSettings reads projects
                ' from the same name, so the two file names must be changed together.
                strProjectsFileFullName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\ActivitiesCached.txt"
                ' From here on errors are ignored; a failed file write leaves the old cache in
                ' place and Err.Clear discards the error.
                On Error Resume Next
                ' False overwrites the whole file instead of appending to it.
                My.Computer.FileSystem.WriteAllText(strProjectsFileFullName, strProjects, False)

                Err.Clear()
            Case Is = eAdminSections.Tasks
                strActivities = Tasks.ToText

                Dim strActivitiesFileFullName As String = ""
                ' Tasks text is saved as ProjectsCached.txt and read back from that name in
                ' ReadSettings; keep this pairing consistent.
                strActivitiesFileFullName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\ProjectsCached.txt"
                On Error Resume Next
                My.Computer.FileSystem.WriteAllText(strActivitiesFileFullName, strActivities, False)

                Err.Clear()
            Case Is = eAdminSections.Members
                ' Members, mappings and templates are saved only here, never by SaveSettings.
                WriteSettingToRegistry("", "Members", Members.ToText)
            Case Is = eAdminSections.SharePointSettingsTask
                WriteSettingToRegistry("", "TaskSiteURL", TaskListURL)
                WriteSettingToRegistry("", "TaskListName", TaskListName)
                WriteSettingToRegistry("", "TaskListGUID", TaskListGUID)
                WriteSettingToRegistry("", "MappingTasks", MappingTasks.ToText)
            Case eAdminSections.EmailTemplates
                WriteSettingToRegistry("", "NotificationTemplates", MessageTemplates.ToText)

            ' Both the CustomFields and CustomLists sections write both keys, so fields and lists
            ' are always stored together.
            Case Is = eAdminSections.CustomFields
                WriteSettingToRegistry("", "tCustomFields", objCustomFields.ToText)
                WriteSettingToRegistry("", "tCustomLists", objCustomLists.ToText)
            Case Is = eAdminSections.CustomLists
                WriteSettingToRegistry("", "tCustomFields", objCustomFields.ToText)
                WriteSettingToRegistry("", "tCustomLists", objCustomLists.ToText)

            Case Is = eAdminSections.SharePointSettingsAppointment
                WriteSettingToRegistry("", "AppointmentSiteURL", AppointmentListURL)
                WriteSettingToRegistry("", "AppointmentListName", AppointmentListName)
                WriteSettingToRegistry("", "AppointmentListGUID", AppointmentListGUID)
                WriteSettingToRegistry("", "MappingAppointments", MappingAppointments.ToText)
        End Select
        Exit Sub
L6:
        Call subGlobalErrorHandler(Err, Erl(), "Global.SaveIndividualSettings", "")
    End Sub
    ''' <summary>
    ''' Writes every scalar option to the registry. Each key must match the one ReadSettings uses.
    ''' An error stops the remaining writes and goes to the handler, so a failure partway leaves a
    ''' partly updated registry.
    ''' </summary>
    Public Sub SaveSettings()
        On Error GoTo L0

        WriteSettingToRegistry("", "WhichWorkFieldToUseForTaskItem", Me.WhichWorkFieldToUseForTaskItem)
        WriteSettingToRegistry("", "HideBillableHoursInForm", Me.HideBillableHoursInForm)
        WriteSettingToRegistry("", "CostBillableOrDuration", Me.CostBillableOrDuration)
        WriteSettingToRegistry("", "intShowDurationIn", Me.intShowDurationIn)
        WriteSettingToRegistry("", "UseDefaultCalendarFolderOnly", Me.UseDefaultCalendarFolderOnly)
        WriteSettingToRegistry("", "UseDefaultTaskFolderOnly", Me.UseDefaultTaskFolderOnly)

        WriteSettingToRegistry("", "AllowWithdrawalOfReportedData", Me.AllowWithdrawalOfReportedData)
        WriteSettingToRegistry("", "AllowUpdateToReportedData", Me.AllowUpdateToReportedData)


        ' These URL fields use the "SiteURL" key names that ReadSettings expects.
        WriteSettingToRegistry("", "AppointmentSiteURL", Me.AppointmentListURL)
        WriteSettingToRegistry("", "AppointmentListName", Me.AppointmentListName)
        WriteSettingToRegistry("", "AppointmentListGUID", Me.AppointmentListGUID)

        WriteSettingToRegistry("", "TaskSiteURL", Me.TaskListURL)
        WriteSettingToRegistry("", "TaskListName", Me.TaskListName)
        WriteSettingToRegistry("", "TaskListGUID", Me.TaskListGUID)


        WriteSettingToRegistry("", "AllowPrivate", Me.AllowPrivate)
        WriteSettingToRegistry("", "AllowRecurring", Me.AllowRecurring)
        WriteSettingToRegistry("", "ReportedItemsToSubFolder", Me.ReportedItemsToSubFolder)
        WriteSettingToRegistry("", "ReportIemsOnDueDateLapsedAutomatically", Me.ReportIemsOnDueDateLapsedAutomatically)
        WriteSettingToRegistry("", "ReportCompletedTaskItemsAutomatically", Me.ReportCompletedTaskItemsAutomatically)
        WriteSettingToRegistry("", "MarkCompleteForReportedTasks", Me.MarkCompleteForReportedTasks)

        WriteSettingToRegistry("", "AskForConfirmationBeforeReporting", Me.AskForConfirmationBeforeReporting)
        WriteSettingToRegistry("", "DontAllowMultipleItemsReporting", Me.DontAllowMultipleItemsReporting)
        WriteSettingToRegistry("", "DontAllowChangesToReportedItem", Me.DontAllowChangesToReportedItem)

        WriteSettingToRegistry("", "strLogoPath", Me.strLogoPath)

        WriteSettingToRegistry("", "intCheckUpdate", Me.intCheckUpdate)
        ' Written as a Date; ReadSettings reads it under its own error guard.
        WriteSettingToRegistry("", "LastReported", Me.LastReported)

        WriteSettingToRegistry("", "ProjectTitle", Me.ProjectTitle)
        WriteSettingToRegistry("", "ActivityTitle", Me.ActivityTitle)
        WriteSettingToRegistry("", "CustomFieldsTitle", Me.CustomFieldsTitle)
        On Error GoTo L0
        WriteSettingToRegistry("", "ProjectMandatory", Me.ProjectMandatory)
        WriteSettingToRegistry("", "TaskMandatory", Me.TaskMandatory)
        WriteSettingToRegistry("", "AllowAutoComplete", Me.AllowAutoComplete)

        WriteSettingToRegistry("", "DisableNotification", Me.DisableNotification)
        WriteSettingToRegistry("", "TagTaskToCategories", Me.TagTaskToCategories)
        WriteSettingToRegistry("", "TagProjectToCategories", Me.TagProjectToCategories)
        WriteSettingToRegistry("", "AddProjectColorCodes", Me.AddProjectColorCodes)
        WriteSettingToRegistry("", "EmbedURLToItem", Me.EmbedURLToItem)
        WriteSettingToRegistry("", "ShowConfirmationWhenSyncSuccess", Me.ShowConfirmationWhenSyncSuccess)


        WriteSettingToRegistry("", "EnableDefaultValueForProjectTask", Me.EnableDefaultValueForProjectTask)
        WriteSettingToRegistry("", "DefaultValueForProject", Me.DefaultValueForProject)
        WriteSettingToRegistry("", "DefaultValueForActivity", Me.DefaultValueForActivity)

        ' Saved in serialized form and parsed back with FromString in ReadSettings.
        WriteSettingToRegistry("", "DefaultValuesCustomFields", Me.DefaultValuesCustomFields.ToText)
        WriteSettingToRegistry("", "EnableDefaultValueForCustomFields", Me.EnableDefaultValueForCustomFields)

        WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", Me.intUseDedicatedRibbonTabExplorer)
        WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", Me.intUseDedicatedRibbonTabInspector)

        WriteSettingToRegistry("", "InspectorRibbonPlacement", Me.InspectorRibbonPlacement)
        WriteSettingToRegistry("", "ExplorerRibbonPlacement", Me.ExplorerRibbonPlacement)

        WriteSettingToRegistry("", "intUseRateFrom", Me.intUseRateFrom)

        ' A Double value, read back through fNZ.
        WriteSettingToRegistry("", "intCustomRate", Me.intCustomRate)
        WriteSettingToRegistry("", "intRateIntervalMode", Me.intRateIntervalMode)
        WriteSettingToRegistry("", "intRateIntervalCustomValue", Me.intRateIntervalCustomValue)
        WriteSettingToRegistry("", "intPreventWorkTimeLessThan", Me.intPreventWorkTimeLessThan)
        WriteSettingToRegistry("", "intMinimumWorkTimeRequired", Me.intMinimumWorkTimeRequired)
        WriteSettingToRegistry("", "intUploadOutlookMSGFile", Me.intUploadOutlookMSGFile)

        WriteSettingToRegistry("", "FieldsToUseForRecurringItemMaster", Me.FieldsToUseForRecurringItemMaster)

        WriteSettingToRegistry("", "intNotifyManagerWhenMemberReports", Me.intNotifyManagerWhenMemberReports)
        WriteSettingToRegistry("", "intNotifyManagerWhenMemberUpdates", Me.intNotifyManagerWhenMemberUpdates)
        WriteSettingToRegistry("", "intNotifyManagerWhenMemberDeletes", Me.intNotifyManagerWhenMemberDeletes)
        WriteSettingToRegistry("", "strNotifyManagerWhenMemberReportsSubject", Me.strNotifyManagerWhenMemberReportsSubject)
        WriteSettingToRegistry("", "strNotifyManagerWhenMemberUpdatesSubject", Me.strNotifyManagerWhenMemberUpdatesSubject)
        WriteSettingToRegistry("", "strNotifyManagerWhenMemberDeletesSubject", Me.strNotifyManagerWhenMemberDeletesSubject)

        WriteSettingToRegistry("", "AppointmentRepositoryFolder", Me.AppointmentRepositoryFolder)


        WriteSettingToRegistry("", "CopyReportedAppointmentToRepository", Me.CopyReportedAppointmentToRepository)
        WriteSettingToRegistry("", "CopyReportedTaskToRepository", Me.CopyReportedTaskToRepository)
        WriteSettingToRegistry("", "TaskRepositoryFolder", Me.TaskRepositoryFolder)

        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl(), "MySettings.SaveSettings", "")
    End Sub
    ''' <summary>
    ''' Loads all settings in a fixed order. Format patterns come first, then the license, registry
    ''' values, cache files, custom fields and templates, and finally the project-to-task
    ''' dictionary. It returns True only when every step finishes; on an error the handler runs and
    ''' the function returns its default, False.
    ''' </summary>
    Public Function ReadSettings(Optional ByVal blnCheckLicense As Boolean = True) As Boolean
        On Error GoTo L1

        'First thing, retrieve the date format
        GetDateTimeFormat()


        'retrieve the license info
        strLicenseXML = ReadSettingFromRegistry("", "linfo", "")
        ' An empty license value triggers subMarkItem(False) and leaves strLicenseXML empty.
        If strLicenseXML <> "" Then
            'Not to be decrypted in ReadLicense function as it is used for other windows
            'such as Time Zone settings
            strLicenseXML = fncDecrypt(strLicenseXML)
        Else
            Call subMarkItem(False)
        End If

        ' An empty string is passed when a key is absent, so each FromString call receives "" for
        ' a first run.
        MappingAppointments.FromString(ReadSettingFromRegistry("", "MappingAppointments", ""))
        MappingTasks.FromString(ReadSettingFromRegistry("", "MappingTasks", ""))
        Call Members.FromString(ReadSettingFromRegistry("", "Members", ""))

        AppointmentListURL = ReadSettingFromRegistry("", "AppointmentSiteURL", "")
        AppointmentListName = ReadSettingFromRegistry("", "AppointmentListName", "")
        AppointmentListGUID = ReadSettingFromRegistry("", "AppointmentListGUID", "")

        TaskListURL = ReadSettingFromRegistry("", "TaskSiteURL", "")
        TaskListName = ReadSettingFromRegistry("", "TaskListName", "")
        TaskListGUID = ReadSettingFromRegistry("", "TaskListGUID", "")

        ' The value is converted implicitly to Integer. A non-numeric stored value raises an error
        ' that jumps to L1, so none of the later settings are read.
        Me.intCheckUpdate = ReadSettingFromRegistry("", "intCheckUpdate", "1")

        Me.WhichWorkFieldToUseForTaskItem = ReadSettingFromRegistry("", "WhichWorkFieldToUseForTaskItem", "0")
        Me.HideBillableHoursInForm = ReadSettingFromRegistry("", "HideBillableHoursInForm", "0")
        Me.CostBillableOrDuration = ReadSettingFromRegistry("", "CostBillableOrDuration", "0")
        Me.intShowDurationIn = ReadSettingFromRegistry("", "intShowDurationIn", "0")
        Me.UseDefaultCalendarFolderOnly = ReadSettingFromRegistry("", "UseDefaultCalendarFolderOnly", "0")
        Me.UseDefaultTaskFolderOnly = ReadSettingFromRegistry("", "UseDefaultTaskFolderOnly", "0")

        Me.AllowUpdateToReportedData = ReadSettingFromRegistry("", "AllowUpdateToReportedData", "1")
        Me.AllowWithdrawalOfReportedData = ReadSettingFromRegistry("", "AllowWithdrawalOfReportedData", "1")

        Me.DisableNotification = ReadSettingFromRegistry("", "DisableNotification", "0")
        Me.EmbedURLToItem = ReadSettingFromRegistry("", "EmbedURLToItem", "1")
        Me.ShowConfirmationWhenSyncSuccess = ReadSettingFromRegistry("", "ShowConfirmationWhenSyncSuccess", "1")

        Me.TagTaskToCategories = ReadSettingFromRegistry("", "TagTaskToCategories", "0")
        Me.TagProjectToCategories = ReadSettingFromRegistry("", "TagProjectToCategories", "0")
        Me.AddProjectColorCodes = ReadSettingFromRegistry("", "AddProjectColorCodes", "0")
        Me.AllowPrivate = ReadSettingFromRegistry("", "AllowPrivate", "1")
        Me.AllowRecurring = ReadSettingFromRegistry("", "AllowRecurring", "1")
        Me.ReportedItemsToSubFolder = ReadSettingFromRegistry("", "ReportedItemsToSubFolder", "0")
        Me.ReportIemsOnDueDateLapsedAutomatically = ReadSettingFromRegistry("", "ReportIemsOnDueDateLapsedAutomatically", "0")
        Me.ReportCompletedTaskItemsAutomatically = ReadSettingFromRegistry("", "ReportCompletedTaskItemsAutomatically", "0")
        Me.MarkCompleteForReportedTasks = ReadSettingFromRegistry("", "MarkCompleteForReportedTasks", "0")

        Me.AskForConfirmationBeforeReporting = ReadSettingFromRegistry("", "AskForConfirmationBeforeReporting", "1")
        Me.DontAllowMultipleItemsReporting = ReadSettingFromRegistry("", "DontAllowMultipleItemsReporting", "0")
        Me.DontAllowChangesToReportedItem = ReadSettingFromRegistry("", "DontAllowChangesToReportedItem", "0")

        ' Surrounding spaces are trimmed from the logo path before it is used.
        Me.strLogoPath = Trim(ReadSettingFromRegistry("", "strLogoPath", ""))

        Me.EnableDefaultValueForProjectTask = ReadSettingFromRegistry("", "EnableDefaultValueForProjectTask", "0")
        Me.DefaultValueForProject = ReadSettingFromRegistry("", "DefaultValueForProject", "")
        Me.DefaultValueForActivity = ReadSettingFromRegistry("", "DefaultValueForActivity", "")

        Me.EnableDefaultValueForCustomFields = ReadSettingFromRegistry("", "EnableDefaultValueForCustomFields", "0")
        ' A stored date that cannot be converted is ignored, and LastReported keeps its previous
        ' value instead of aborting the load.
        On Error Resume Next
        LastReported = ReadSettingFromRegistry("", "LastReported", Now)
        Err.Clear()

        ' Restores normal handling so later failures stop the method again.
        On Error GoTo L1
        Me.ProjectTitle = Trim(ReadSettingFromRegistry("", "ProjectTitle", ""))
        ' A title saved as blank or as spaces reads back as "Project", and likewise for the other
        ' two titles below.
        If Me.ProjectTitle = "" Then
            Me.ProjectTitle = "Project"
        End If

        Me.ActivityTitle = Trim(ReadSettingFromRegistry("", "ActivityTitle", ""))
        If Me.ActivityTitle = "" Then
            Me.ActivityTitle = "Activity"
        End If

        Me.CustomFieldsTitle = Trim(ReadSettingFromRegistry("", "CustomFieldsTitle", ""))
        If Me.CustomFieldsTitle = "" Then
            Me.CustomFieldsTitle = "Additional Fields"
        End If



        Dim strProjectsFileFullName As String = ""
        strProjectsFileFullName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\ActivitiesCached.txt"

        ' If a cache file is missing, the previous strProjects text (Nothing on a first load) is
        ' still passed to FromString.
        If My.Computer.FileSystem.FileExists(strProjectsFileFullName) Then
            strProjects = My.Computer.FileSystem.ReadAllText(strProjectsFileFullName)
        End If
        Projects.FromString(strProjects)

        Dim strActivitiesFileFullName As String = ""
        strActivitiesFileFullName = fncClearEndSlash(getMyTimeSheetSPFolder()) & "\ProjectsCached.txt"
        If My.Computer.FileSystem.FileExists(strActivitiesFileFullName) Then
            strActivities = My.Computer.FileSystem.ReadAllText(strActivitiesFileFullName)
        End If
        ' Both caches must be parsed before LoadTasksProjectsCollection runs at the end.
        Tasks.FromString(strActivities)


        Me.ProjectMandatory = ReadSettingFromRegistry("", "ProjectMandatory", "0")
        Me.TaskMandatory = ReadSettingFromRegistry("", "TaskMandatory", "0")
        Me.AllowAutoComplete = ReadSettingFromRegistry("", "AllowAutoComplete", "1")

        Dim strCustomFields As String = ""
        strCustomFields = ReadSettingFromRegistry("", "tCustomFields", "")
        objCustomFields.FromString(strCustomFields)

        Dim strCustomLists As String = ""
        strCustomLists = ReadSettingFromRegistry("", "tCustomLists", "")
        objCustomLists.FromString(strCustomLists)

        ' Relies on New having created DefaultValuesCustomFields; otherwise this line would fail
        ' and end the load.
        Me.DefaultValuesCustomFields.FromString(ReadSettingFromRegistry("", "DefaultValuesCustomFields", ""))
        Me.InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
        Me.ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")


        Me.intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
        Me.intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")

        Me.AppointmentRepositoryFolder = ReadSettingFromRegistry("", "AppointmentRepositoryFolder", "")

        Me.CopyReportedAppointmentToRepository = ReadSettingFromRegistry("", "CopyReportedAppointmentToRepository", "0")
        Me.CopyReportedTaskToRepository = ReadSettingFromRegistry("", "CopyReportedTaskToRepository", "0")
        Me.TaskRepositoryFolder = ReadSettingFromRegistry("", "TaskRepositoryFolder", "")

        sNotificationTemplates = ReadSettingFromRegistry("", "NotificationTemplates", "")
        ' Applied to the templates that New already filled with defaults.
        MessageTemplates.FromString(sNotificationTemplates)
        Me.intUseRateFrom = ReadSettingFromRegistry("", "intUseRateFrom", "0")
        ' Goes through fNZ with VariantType.Double instead of a direct assignment.
        Me.intCustomRate = fNZ(ReadSettingFromRegistry("", "intCustomRate", "0"), VariantType.Double, False)
        Me.intRateIntervalMode = ReadSettingFromRegistry("", "intRateIntervalMode", "0")
        Me.intRateIntervalCustomValue = ReadSettingFromRegistry("", "intRateIntervalCustomValue", "0")
        Me.intPreventWorkTimeLessThan = ReadSettingFromRegistry("", "intPreventWorkTimeLessThan", "0")
        Me.intMinimumWorkTimeRequired = ReadSettingFromRegistry("", "intMinimumWorkTimeRequired", "0")
        Me.intUploadOutlookMSGFile = ReadSettingFromRegistry("", "intUploadOutlookMSGFile", "0")

        Me.FieldsToUseForRecurringItemMaster = ReadSettingFromRegistry("", "FieldsToUseForRecurringItemMaster", "0")

        Me.intNotifyManagerWhenMemberReports = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberReports", "0")
        Me.intNotifyManagerWhenMemberUpdates = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberUpdates", "0")
        Me.intNotifyManagerWhenMemberDeletes = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberDeletes", "0")
        ' The default subject texts include the tokens #PRO_REPORTED_ID and PRO_MEMBER exactly as
        ' written.
        Me.strNotifyManagerWhenMemberReportsSubject = ReadSettingFromRegistry("", "strNotifyManagerWhenMemberReportsSubject", "Notification: New Timesheet (#PRO_REPORTED_ID) submitted by PRO_MEMBER")
        Me.strNotifyManagerWhenMemberUpdatesSubject = ReadSettingFromRegistry("", "strNotifyManagerWhenMemberUpdatesSubject", "Notification: Existing Timesheet (#PRO_REPORTED_ID) revised by PRO_MEMBER")
        Me.strNotifyManagerWhenMemberDeletesSubject = ReadSettingFromRegistry("", "strNotifyManagerWhenMemberDeletesSubject", "Notification: Timesheet (#PRO_REPORTED_ID) removed by PRO_MEMBER")

        ' Runs last because it reads both Projects and Tasks.
        LoadTasksProjectsCollection()
        ' Reached only if no error jumped to L1.
        ReadSettings = True
        Exit Function
L1:
        Call subGlobalErrorHandler(Err, Erl(), "MySettings.ReadSettings", "")
    End Function
    ''' <summary>
    ''' Creates every collection object so that ReadSettings and the save methods can call
    ''' FromString and ToText on them. It also fills the shared template display labels and loads
    ''' default message templates before any registry data is applied.
    ''' </summary>
    Public Sub New()
        On Error GoTo L0
        Projects = New cProjects
        Tasks = New cTasks

        objCustomFields = New cCustomFields
        objCustomLists = New cCustomLists

        MappingAppointments = New cMappings
        MappingTasks = New cMappings

        Members = New cMembers
        DefaultValuesCustomFields = New cGeneralSettings

        ' ReDim with an upper bound of 3 gives four slots, indexes 0 to 3, one for each label
        ' below.
        ReDim TTO_MESSAGETEMPLATE_DISPLAY(3)
        TTO_MESSAGETEMPLATE_DISPLAY(0) = "Email Manager when new timesheet is reported"
        TTO_MESSAGETEMPLATE_DISPLAY(1) = "Email Manager when timesheet is withdrawn"
        TTO_MESSAGETEMPLATE_DISPLAY(2) = "Email Manager when timesheet is revised"
        TTO_MESSAGETEMPLATE_DISPLAY(3) = "Print"
        MessageTemplates = New cMessageTemplates
        ' Default templates come first; ReadSettings later applies the registry text on top of
        ' them through FromString.
        subLoadDefaultTemplates(MessageTemplates)
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl(), "MySettings.New", "")
    End Sub

    ''' <summary>
    ''' Fills strCurrentUserName and strCurrentUserEmail through GetCurrentUser only when either one
    ''' is blank, so later calls reuse the values already found. Errors are ignored and cleared, so
    ''' an unresolved user leaves both values as they were.
    ''' </summary>
    Public Sub subGetCurrentUser()
        On Error GoTo L0

        'Safe coding ... just in case the user do not want to include his email address
        'in the Alert rule, we will search using his name instead
        On Error Resume Next
        ' A DBNull name is turned into an empty string so that the Trim test below can work on it.
        If IsDBNull(strCurrentUserName) Then
            strCurrentUserName = ""
        End If
        ' A blank name or a blank email alone is enough to trigger a lookup of both.
        If Trim(strCurrentUserName) = "" Or Trim(strCurrentUserEmail) = "" Then
            Call GetCurrentUser(strCurrentUserName, strCurrentUserEmail)
        End If

        Err.Clear()
        Exit Sub
L0:
        Call subGlobalErrorHandler(Err, Erl(), "MySettings.GetCurrentUser", "")
    End Sub
End Class
