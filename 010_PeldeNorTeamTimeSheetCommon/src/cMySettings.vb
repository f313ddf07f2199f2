Imports System.IO
''' <summary>
''' Holds the admin and user options of the time-sheet add-in. ReadSettings loads them from the
''' registry and the cached project list, and SaveSettings writes them back.
''' </summary>
Public Class cMySettings
    Public strLicenseXML As String
    Public DBChoice As enReportTo
    ''' <summary>
    ''' For Access this holds the folder path rather than a connection string. For SQL Server and
    ''' Azure it is rebuilt from the server fields on every read.
    ''' </summary>
    Public DBConnectionString As String
    ''' <summary>
    ''' Saved under the registry name "DBConnectionString".
    ''' </summary>
    Public AccessFolderPath As String
    Private DatabaseInfo As String
    Public Server As String
    Public Database As String
    Public UserName As String
    Public Password As String
    ''' <summary>
    ''' Non-zero selects Windows authentication; it is stored as the third DatabaseInfo field.
    ''' </summary>
    Public IntegratedSecurity As Integer

    Public LastReported As Date


    'Admin settings
    Public Members As cMembers
    Public DefaultValuesCustomFields As cGeneralSettings
    Public AllowMemberViewAllSummaryReports As Integer = 0

    Public AllowPrivate As Integer  'Allow Private
    Public AllowRecurring As Integer 'Allow recurring

    Public ReportedItemsToSubFolder As Integer
    Public ReportIemsOnDueDateLapsedAutomatically As Integer
    Public ReportCompletedTaskItemsAutomatically As Integer
    Public MarkCompleteForReportedTasks As Integer
    Public AskForConfirmationBeforeReporting As Integer
    Public DontAllowMultipleItemsReporting As Integer
    Public DontAllowChangesToReportedItem As Integer

    Public intNotifyManagerWhenMemberReports As Integer
    Public intNotifyManagerWhenMemberUpdates As Integer
    Public intNotifyManagerWhenMemberDeletes As Integer

    Public strLogoPath As String

    Public ProjectsTasksList As String
    ''' <summary>
    ''' Projects is derived from this list in ReadSettings.
    ''' </summary>
    Public MyProjectsTasks As cTasksPerProjectList
    Public Projects As cSingleList


    'Admin settings
    Public ProjectTitle As String
    Public ActivityTitle As String
    Public ProjectMandatory As Integer  'Is project mandatory?
    Public TaskMandatory As Integer  'Is task mandatory?
    Public CustomFieldsTitle As String
    Public AllowAutoComplete As Integer
    ' manager-controlled (tpoProjectActivityCustomizable): may the member choose his own projects/activities
    Public ProjectTaskCustomizable As Integer
    ' manager-controlled (tpoUserNameForSharedCalendar): report appointments under the organizer
    Public PublisherName As Integer

    Public NotifyProjectManagerOnEveryReport As Integer
    Public DisableNotification As Integer
    Public TagTaskToCategories As Integer
    Public TagProjectToCategories As Integer
    Public AddProjectColorCodes As Integer
    Public ShowConfirmationWhenSyncSuccess As Integer

    Public EnableDefaultValueForProjectTask As Integer
    Public DefaultValueForProject As String
    Public DefaultValueForActivity As String
    Public EnableDefaultValueForCustomFields As Integer

    Public UpdateStartDateWithProjectStartDate As Integer
    Public UpdateAppointmentEndDateWith As Integer
    Public UpdateTaskDueDateWith As Integer
    Public AppointmentEndDateFrom As Integer
    Public TaskDueDateFrom As Integer
    Public WhichWorkFieldToUseForTaskItem As Integer
    ' synchronise the manager's settings from the database when Outlook starts (local setting)
    Public AutoSyncToDB As Integer
    ' write the reported entry's reference into the Outlook item (local reporting option)
    Public EmbedURLToItem As Integer
    ' members may report Outlook tasks as well as appointments (manager's access control)
    Public AllowTaskItems As Integer


    Public HideBillableHoursInForm As Integer
    Public CostBillableOrDuration As Integer
    Public intShowDurationIn As Integer
    Public UseDefaultCalendarFolderOnly As Integer
    Public UseDefaultTaskFolderOnly As Integer

    Public AllowUpdateToReportedData As Integer
    Public AllowWithdrawalOfReportedData As Integer

    Public intUseDedicatedRibbonTabExplorer As Integer
    Public intUseDedicatedRibbonTabInspector As Integer

    Public InspectorRibbonPlacement As Integer
    Public ExplorerRibbonPlacement As Integer

    Public intCheckUpdate As Integer
    ''' <summary>
    ''' New creates a fresh instance that replaces this one.
    ''' </summary>
    Public objCustomFields As cCustomFields = New cCustomFields
    Public objCustomLists As cCustomLists = New cCustomLists

    Public AppointmentRepositoryFolder As String
    Public CopyReportedAppointmentToRepository As Integer
    Public CopyReportedTaskToRepository As Integer
    Public TaskRepositoryFolder As String

    Public Sub WriteRegLicense(ByVal strXML As String)
        On Error Resume Next
        strLicenseXML = strXML
        ' The field keeps the plain XML; only the registry copy goes through fncEncrypt, which
        ' ReadSettings reverses with fncDecrypt. Any error here is cleared and not reported.
        WriteSettingToRegistry("", "linfo", fncEncrypt(strXML))
        Err.Clear()
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "WriteRegLicense", "")
    End Sub

    ''' <summary>
    ''' To only save Admin settings in case project, activity labels name or mandatory or update reported data are changed
    ''' </summary>
    ''' <remarks>To combine with subGlobalSaveSettings</remarks>
    Sub SaveAdminSettingsOnly()
        ' Writes only the labels, the mandatory flags and the reported-data permissions, under the
        ' same keys SaveSettings uses, so both stay consistent.
        On Error GoTo ErrorHandler

        WriteSettingToRegistry("", "ProjectTitle", ProjectTitle)
        WriteSettingToRegistry("", "ActivityTitle", ActivityTitle)
        WriteSettingToRegistry("", "AllowUpdateToReportedData", AllowUpdateToReportedData)
        WriteSettingToRegistry("", "AllowWithdrawalOfReportedData", AllowWithdrawalOfReportedData)
        WriteSettingToRegistry("", "ProjectMandatory", ProjectMandatory)
        WriteSettingToRegistry("", "TaskMandatory", TaskMandatory)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.SaveAdminSettingsOnly", "")
    End Sub

    ''' <summary>
    ''' Put all settings to a centralized object and save all registry from them
    ''' </summary>
    ''' <remarks></remarks>
    Sub SaveSettings()
        ' Writes every setting to the registry and the project and activity list to a cache file
        ' in the folder from getMyTimeSheetSPFolder.
        On Error GoTo ErrorHandler
        '-----------------------------------------------------------------------------
        '30Sep2012
        '-----------------------------------------------------------------------------

        WriteSettingToRegistry("", "tpoAllowMemberViewAllSummaryReports", AllowMemberViewAllSummaryReports)

        'New options for appointment item
        WriteSettingToRegistry("", "UpdateStartDateWithProjectStartDate", UpdateStartDateWithProjectStartDate)
        WriteSettingToRegistry("", "UpdateAppointmentEndDateWith", UpdateAppointmentEndDateWith)
        WriteSettingToRegistry("", "UpdateTaskDueDateWith", UpdateTaskDueDateWith)
        WriteSettingToRegistry("", "AppointmentEndDateFrom", AppointmentEndDateFrom)
        WriteSettingToRegistry("", "TaskDueDateFrom", TaskDueDateFrom)
        WriteSettingToRegistry("", "WhichWorkFieldToUseForTaskItem", WhichWorkFieldToUseForTaskItem)
        WriteSettingToRegistry("", "AutoSyncToDB", AutoSyncToDB)
        WriteSettingToRegistry("", "EmbedURLToItem", EmbedURLToItem)
        WriteSettingToRegistry("", "AllowTaskItems", AllowTaskItems)

        WriteSettingToRegistry("", "HideBillableHoursInForm", HideBillableHoursInForm)
        WriteSettingToRegistry("", "CostBillableOrDuration", CostBillableOrDuration)
        WriteSettingToRegistry("", "intShowDurationIn", intShowDurationIn)
        WriteSettingToRegistry("", "UseDefaultCalendarFolderOnly", UseDefaultCalendarFolderOnly)
        WriteSettingToRegistry("", "UseDefaultTaskFolderOnly", UseDefaultTaskFolderOnly)

        WriteSettingToRegistry("", "AllowWithdrawalOfReportedData", AllowWithdrawalOfReportedData)
        WriteSettingToRegistry("", "AllowUpdateToReportedData", AllowUpdateToReportedData)

        WriteSettingToRegistry("", "strLogoPath", strLogoPath)

        WriteSettingToRegistry("", "AllowPrivate", AllowPrivate)
        WriteSettingToRegistry("", "AllowRecurring", AllowRecurring)

        WriteSettingToRegistry("", "ReportedItemsToSubFolder", ReportedItemsToSubFolder)
        WriteSettingToRegistry("", "ReportIemsOnDueDateLapsedAutomatically", ReportIemsOnDueDateLapsedAutomatically)
        WriteSettingToRegistry("", "ReportCompletedTaskItemsAutomatically", ReportCompletedTaskItemsAutomatically)
        WriteSettingToRegistry("", "MarkCompleteForReportedTasks", MarkCompleteForReportedTasks)

        WriteSettingToRegistry("", "AskForConfirmationBeforeReporting", AskForConfirmationBeforeReporting)
        WriteSettingToRegistry("", "DontAllowMultipleItemsReporting", DontAllowMultipleItemsReporting)
        WriteSettingToRegistry("", "DontAllowChangesToReportedItem", DontAllowChangesToReportedItem)

        ' WriteDatabaseInfo also refreshes the DatabaseInfo field while it builds the value.
        WriteSettingToRegistry("", "DatabaseInfo", WriteDatabaseInfo)

        ' For Access, DBConnectionString holds the folder path itself, so it is copied back before
        ' saving. For SQL Server or Azure the stored path is left as it was, so switching back to
        ' Access restores it.
        If DBChoice = enReportTo.ReportToAccess Then
            AccessFolderPath = DBConnectionString
        End If
        WriteSettingToRegistry("", "DBConnectionString", AccessFolderPath)

        WriteSettingToRegistry("", "DBChoice", DBChoice)
        WriteSettingToRegistry("", "LastReported", LastReported)

        'Admin settings
        WriteSettingToRegistry("", "ProjectTitle", ProjectTitle)
        WriteSettingToRegistry("", "ActivityTitle", ActivityTitle)
        WriteSettingToRegistry("", "CustomFieldsTitle", CustomFieldsTitle)

        'Save ProjectsTasksList to text file
        ProjectsTasksList = MyProjectsTasks.ToText
        Dim strFile As String = ""
        strFile = fncClearEndSlash(getMyTimeSheetSPFolder) & "\projectsActivitiesCached.txt"
        ' A failed file write is skipped, so the registry settings after it are still saved.
        On Error Resume Next
        My.Computer.FileSystem.WriteAllText(strFile, ProjectsTasksList, False)
        Err.Clear()
        On Error GoTo ErrorHandler
        'End of save ProjectsTasksList to text file

        WriteSettingToRegistry("", "ProjectMandatory", ProjectMandatory)
        WriteSettingToRegistry("", "TaskMandatory", TaskMandatory)
        WriteSettingToRegistry("", "AllowAutoComplete", AllowAutoComplete)
        WriteSettingToRegistry("", "intNotifyManagerWhenMemberReports", intNotifyManagerWhenMemberReports)
        WriteSettingToRegistry("", "intNotifyManagerWhenMemberUpdates", intNotifyManagerWhenMemberUpdates)
        WriteSettingToRegistry("", "intNotifyManagerWhenMemberDeletes", intNotifyManagerWhenMemberDeletes)
        WriteSettingToRegistry("", "tCustomFields", objCustomFields.ToText)
        WriteSettingToRegistry("", "tCustomLists", objCustomLists.ToText)

        WriteSettingToRegistry("", "DisableNotification", DisableNotification)
        WriteSettingToRegistry("", "TagTaskToCategories", TagTaskToCategories)
        WriteSettingToRegistry("", "TagProjectToCategories", TagProjectToCategories)
        WriteSettingToRegistry("", "AddProjectColorCodes", AddProjectColorCodes)
        WriteSettingToRegistry("", "ShowConfirmationWhenSyncSuccess", ShowConfirmationWhenSyncSuccess)

        WriteSettingToRegistry("", "EnableDefaultValueForProjectTask", EnableDefaultValueForProjectTask)
        WriteSettingToRegistry("", "DefaultValueForProject", DefaultValueForProject)
        WriteSettingToRegistry("", "DefaultValueForActivity", DefaultValueForActivity)
        WriteSettingToRegistry("", "DefaultValuesCustomFields", DefaultValuesCustomFields.ToText)
        WriteSettingToRegistry("", "EnableDefaultValueForCustomFields", EnableDefaultValueForCustomFields)

        WriteSettingToRegistry("", "intUseDedicatedRibbonTabExplorer", intUseDedicatedRibbonTabExplorer)
        WriteSettingToRegistry("", "intUseDedicatedRibbonTabInspector", intUseDedicatedRibbonTabInspector)
        WriteSettingToRegistry("", "InspectorRibbonPlacement", InspectorRibbonPlacement)
        WriteSettingToRegistry("", "ExplorerRibbonPlacement", ExplorerRibbonPlacement)


        WriteSettingToRegistry("", "intCheckUpdate", intCheckUpdate)


        WriteSettingToRegistry("", "Members", Members.ToText)

        '-----------------------------------------------------------------------------
        '30Sep2012
        '-----------------------------------------------------------------------------

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.SaveSettings", "")
    End Sub

    Private Sub ReadDatabaseInfo()
        On Error GoTo ErrorHandler
        If DatabaseInfo <> "" Then
            ' DatabaseInfo is split as Server|Database|IntegratedSecurity|UserName|Password. At
            ' least two fields are required. A missing trailing field raises an index error that
            ' Resume Next skips, so that member keeps its earlier value. For example,
            ' "sql01|TimeDB" sets only Server and Database.
            Dim s As Object = Split(DatabaseInfo, "|")
            If UBound(s) > 0 Then
                On Error Resume Next
                Server = s(0)
                Database = s(1)
                IntegratedSecurity = s(2)
                UserName = s(3)
                Password = s(4)
                Err.Clear()
            End If
        End If
        DBConnectionString = BuildConnectionString(DBChoice)
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.ReadDatabaseInfo", "")
    End Sub

    ''' <summary>
    ''' Returns "" when Server is empty for SQL Server or Azure, and for any other choice. An empty
    ''' Database is set to "TeamTimeSheetDB" on the field itself, so the next save stores that
    ''' name.
    ''' </summary>
    Private Function BuildConnectionString(ByVal DBChoice As enReportTo) As String
        On Error GoTo ErrorHandler
        Dim s As String = ""
        Select Case DBChoice
            Case enReportTo.ReportToAccess
                s = AccessFolderPath
            Case enReportTo.ReportToAzure
                If Server <> "" Then
                    ' Server holds only the short name here; the Azure host suffix and port are
                    ' appended. For example, "myserver" gives
                    ' "Server=tcp:myserver.database.windows.net,1433".
                    s = "Server=tcp:" & Server & ".database.windows.net,1433"
                    s = s & ";Password=" & Password & ";User ID=" & UserName
                    s = s & ";Trusted_Connection=False"
                    s = s & ";Encrypt=True"

                    If Database = "" Then
                        Database = "TeamTimeSheetDB"
                    End If
                    s = s & ";Database=" & Database
                End If
            Case enReportTo.ReportToMSSQL
                If Server <> "" Then
                    s = "Server=" & Server
                    If Database = "" Then
                        Database = "TeamTimeSheetDB"
                    End If
                    ' Any non-zero value selects Windows authentication, and then no user name or
                    ' password is added.
                    If IntegratedSecurity Then
                        s = s & ";Trusted_Connection=True"
                    Else
                        s = s & ";Password=" & Password & ";User ID=" & UserName
                    End If

                    s = s & ";Database=" & Database
                End If

        End Select
        Return s
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.BuildConnectionString", "")
        Return Nothing
    End Function

    ''' <summary>
    ''' The field order must match the indices read in ReadDatabaseInfo. No field may contain "|",
    ''' because reading splits on it. For example, Server "sql01", Database "TimeDB",
    ''' IntegratedSecurity 1 and an empty user and password give "sql01|TimeDB|1||".
    ''' </summary>
    Private Function WriteDatabaseInfo() As String
        On Error GoTo ErrorHandler
        DatabaseInfo = Server
        DatabaseInfo = DatabaseInfo & "|" & Database
        DatabaseInfo = DatabaseInfo & "|" & IntegratedSecurity
        DatabaseInfo = DatabaseInfo & "|" & UserName
        DatabaseInfo = DatabaseInfo & "|" & Password
        Return DatabaseInfo
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.WriteDatabaseInfo", "")
        Return Nothing
    End Function

    Sub ReadSettings(Optional ByVal blnQueryUserName As Boolean = True)
        ' Each missing registry value gets the default passed as the third argument. Most defaults
        ' are "0", but ShowConfirmationWhenSyncSuccess, AllowPrivate, AllowRecurring and
        ' AskForConfirmationBeforeReporting default to "1". Pass False to skip the user lookup.
        On Error GoTo ErrorHandler
        ' The team line keeps its licence in the database (tpoLinfo, read by cDBSettings), not here.

        AllowMemberViewAllSummaryReports = ReadSettingFromRegistry("", "tpoAllowMemberViewAllSummaryReports", "0")
        Members.FromString(ReadSettingFromRegistry("", "Members", ""))

        UpdateStartDateWithProjectStartDate = ReadSettingFromRegistry("", "UpdateStartDateWithProjectStartDate", "0")
        UpdateAppointmentEndDateWith = ReadSettingFromRegistry("", "UpdateAppointmentEndDateWith", "0")
        UpdateTaskDueDateWith = ReadSettingFromRegistry("", "UpdateTaskDueDateWith", "0")
        AppointmentEndDateFrom = ReadSettingFromRegistry("", "AppointmentEndDateFrom", "0")
        TaskDueDateFrom = ReadSettingFromRegistry("", "TaskDueDateFrom", "0")
        WhichWorkFieldToUseForTaskItem = ReadSettingFromRegistry("", "WhichWorkFieldToUseForTaskItem", "0")
        AutoSyncToDB = ReadSettingFromRegistry("", "AutoSyncToDB", "1")
        EmbedURLToItem = ReadSettingFromRegistry("", "EmbedURLToItem", "1")
        AllowTaskItems = ReadSettingFromRegistry("", "AllowTaskItems", "1")

        HideBillableHoursInForm = ReadSettingFromRegistry("", "HideBillableHoursInForm", "0")
        CostBillableOrDuration = ReadSettingFromRegistry("", "CostBillableOrDuration", "0")
        intShowDurationIn = ReadSettingFromRegistry("", "intShowDurationIn", "0")
        UseDefaultCalendarFolderOnly = ReadSettingFromRegistry("", "UseDefaultCalendarFolderOnly", "0")
        UseDefaultTaskFolderOnly = ReadSettingFromRegistry("", "UseDefaultTaskFolderOnly", "0")

        AllowUpdateToReportedData = ReadSettingFromRegistry("", "AllowUpdateToReportedData", "0")
        AllowWithdrawalOfReportedData = ReadSettingFromRegistry("", "AllowWithdrawalOfReportedData", "0")

        strLogoPath = Trim(ReadSettingFromRegistry("", "strLogoPath", ""))
        intNotifyManagerWhenMemberReports = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberReports", "0")
        intNotifyManagerWhenMemberUpdates = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberUpdates", "0")
        intNotifyManagerWhenMemberDeletes = ReadSettingFromRegistry("", "intNotifyManagerWhenMemberDeletes", "0")

        DisableNotification = ReadSettingFromRegistry("", "DisableNotification", "0")
        ShowConfirmationWhenSyncSuccess = ReadSettingFromRegistry("", "ShowConfirmationWhenSyncSuccess", "1")
        TagTaskToCategories = ReadSettingFromRegistry("", "TagTaskToCategories", "0")
        TagProjectToCategories = ReadSettingFromRegistry("", "TagProjectToCategories", "0")

        AddProjectColorCodes = ReadSettingFromRegistry("", "AddProjectColorCodes", "0")

        AllowPrivate = ReadSettingFromRegistry("", "AllowPrivate", "1")
        AllowRecurring = ReadSettingFromRegistry("", "AllowRecurring", "1")

        ReportedItemsToSubFolder = ReadSettingFromRegistry("", "ReportedItemsToSubFolder", "0")
        ReportIemsOnDueDateLapsedAutomatically = ReadSettingFromRegistry("", "ReportIemsOnDueDateLapsedAutomatically", "0")
        ReportCompletedTaskItemsAutomatically = ReadSettingFromRegistry("", "ReportCompletedTaskItemsAutomatically", "0")
        MarkCompleteForReportedTasks = ReadSettingFromRegistry("", "MarkCompleteForReportedTasks", "0")

        AskForConfirmationBeforeReporting = ReadSettingFromRegistry("", "AskForConfirmationBeforeReporting", "1")
        DontAllowMultipleItemsReporting = ReadSettingFromRegistry("", "DontAllowMultipleItemsReporting", "0")
        DontAllowChangesToReportedItem = ReadSettingFromRegistry("", "DontAllowChangesToReportedItem", "0")

        EnableDefaultValueForProjectTask = ReadSettingFromRegistry("", "EnableDefaultValueForProjectTask", "0")
        DefaultValueForProject = ReadSettingFromRegistry("", "DefaultValueForProject", "")
        DefaultValueForActivity = ReadSettingFromRegistry("", "DefaultValueForActivity", "")
        EnableDefaultValueForCustomFields = ReadSettingFromRegistry("", "EnableDefaultValueForCustomFields", "0")
        On Error Resume Next
        ' DBChoice and AccessFolderPath must be loaded before ReadDatabaseInfo, because it builds
        ' DBConnectionString from both. Errors in this block are skipped, so a bad stored value
        ' does not stop the remaining settings from loading.
        DBChoice = ReadSettingFromRegistry("", "DBChoice", "0")
        AccessFolderPath = ReadSettingFromRegistry("", "DBConnectionString", "")
        DatabaseInfo = ReadSettingFromRegistry("", "DatabaseInfo", "")
        ReadDatabaseInfo()
        ' With no stored value, as on first run, LastReported starts at the current time.
        LastReported = ReadSettingFromRegistry("", "LastReported", Now)
        Err.Clear()
        On Error GoTo ErrorHandler
        ProjectTitle = Trim(ReadSettingFromRegistry("", "ProjectTitle", ""))
        ' A blank or whitespace-only title falls back to the built-in label.
        If ProjectTitle = "" Then ProjectTitle = "Project"
        ActivityTitle = Trim(ReadSettingFromRegistry("", "ActivityTitle", ""))
        If ActivityTitle = "" Then ActivityTitle = "Activity"
        CustomFieldsTitle = Trim(ReadSettingFromRegistry("", "CustomFieldsTitle", ""))
        If CustomFieldsTitle = "" Then CustomFieldsTitle = "Additional Fields"

        'Read ProjectsTasksList from the text file
        On Error Resume Next
        Dim strFile As String = ""
        strFile = fncClearEndSlash(getMyTimeSheetSPFolder) & "\projectsActivitiesCached.txt"
        If My.Computer.FileSystem.FileExists(strFile) Then
            ProjectsTasksList = My.Computer.FileSystem.ReadAllText(strFile)
        End If
        Err.Clear()
        'End of Read ProjectsTasksList from the text file

        On Error GoTo ErrorHandler
        MyProjectsTasks.FromString(ProjectsTasksList)
        ' Projects is rebuilt from the parsed list, so it must come after FromString.
        Projects = MyProjectsTasks.GetProjectsList

        ProjectMandatory = ReadSettingFromRegistry("", "ProjectMandatory", "0")
        TaskMandatory = ReadSettingFromRegistry("", "TaskMandatory", "0")

        AllowAutoComplete = ReadSettingFromRegistry("", "AllowAutoComplete", "0")

        Dim temp As String = ""
        temp = ReadSettingFromRegistry("", "tCustomFields", "")
        objCustomFields.FromString(temp)

        Dim strtemp As String = ""
        strtemp = ReadSettingFromRegistry("", "tCustomLists", "")
        objCustomLists.FromString(strtemp)
        DefaultValuesCustomFields.FromString(ReadSettingFromRegistry("", "DefaultValuesCustomFields", ""))


        If blnQueryUserName Then
            subGetCurrentUser() 'Uses subGetCurrentUser, which doesn't need the outlook object, to keep the response fast
        End If


        InspectorRibbonPlacement = ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0")
        ExplorerRibbonPlacement = ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0")
        intUseDedicatedRibbonTabExplorer = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0")
        intUseDedicatedRibbonTabInspector = ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0")

        intCheckUpdate = ReadSettingFromRegistry("", "intCheckUpdate", "0")

        AppointmentRepositoryFolder = ReadSettingFromRegistry("", "AppointmentRepositoryFolder", "")
        CopyReportedAppointmentToRepository = ReadSettingFromRegistry("", "CopyReportedAppointmentToRepository", "0")
        CopyReportedTaskToRepository = ReadSettingFromRegistry("", "CopyReportedTaskToRepository", "0")
        TaskRepositoryFolder = ReadSettingFromRegistry("", "TaskRepositoryFolder", "")

        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.ReadSettings", "")
    End Sub
    Public Sub New()
        ' Creates the child objects that ReadSettings and SaveSettings call FromString and ToText
        ' on; they must exist before either method runs.
        On Error Resume Next

        MyProjectsTasks = New cTasksPerProjectList
        objCustomFields = New cCustomFields
        objCustomLists = New cCustomLists

        Members = New cMembers
        DefaultValuesCustomFields = New cGeneralSettings

    End Sub

    ''' <summary>
    ''' Get logged-on outlook user name and email address
    ''' </summary>
    ''' <remarks></remarks>
    ''' <summary>
    ''' The member entry of the current Outlook user in the members list copied from the database
    ''' (SynchNonCustomizableSettingsFromDBToLocal); a bare entry with the user's name when the
    ''' user is not (yet) in the list.
    ''' </summary>
    Public ReadOnly Property currentMember() As cMember
        Get
            If Members IsNot Nothing AndAlso Members.dicList.ContainsKey(Trim(strCurrentUserName)) Then
                Return Members.dicList(Trim(strCurrentUserName))
            End If
            Dim objMember As New cMember
            objMember.Name = Trim(strCurrentUserName)
            objMember.Email = Trim(strCurrentUserEmail)
            Return objMember
        End Get
    End Property

    Public Sub subGetCurrentUser()
        On Error GoTo ErrorHandler
        'Check login user for each startup
        On Error Resume Next
        ' Turns a DBNull name into "" so the Trim below can run.
        If (IsDBNull(strCurrentUserName)) Then
            strCurrentUserName = ""
        End If
        ' The lookup runs only while the name or the email is blank, so once both are set later
        ' calls do nothing. Errors are skipped.
        If (Trim(strCurrentUserName) = "") Or Trim(strCurrentUserEmail) = "" Then


            Call GetCurrentUser(strCurrentUserName, strCurrentUserEmail)
        End If
        Err.Clear()
        '----------------------------------------------
        Exit Sub
ErrorHandler:
        subGlobalErrorHandler(Err, Erl, "MySettings.GetCurrentUser", "")
    End Sub
End Class
