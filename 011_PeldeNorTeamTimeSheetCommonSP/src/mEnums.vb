''' <summary>
''' Enums of the Team TimeSheet SharePoint line (TTS) that no part defined. eAdminSections is the one
''' list that the add-ins (senders: 064 client, 063 manager), the processes (receivers: 034 client,
''' 021 manager) and this library agree on: an add-in writes the number on the process's command
''' line, so each group of names below that opens the same section carries the same value.
''' </summary>
Public Module mEnums

    Public Const vbChar As VariantType = VariantType.Char
    ' the trial length the licence form shows (mLicense's trial, in days)
    Public Const c_intMaxEvaldays As Integer = intTotalTrialDays

    ''' <summary>Member's AdminAccess: an assistant administrator may use the manager's member actions.</summary>
    Public Enum MemberAdminAccess
        NoAccess = 0
        AssistAdmin = 1
    End Enum

    ''' <summary>tpoProjectActivityCustomizable: may a member pick his own projects and activities.</summary>
    Public Enum EnumAllowSubdivisionCustomisation
        DisallowCustomize = 0
        AllowCustomize = 1
    End Enum

    ''' <summary>Which work field of a task gives its billable hours.</summary>
    Public Enum EnumTaskDurationInfoSource
        TotalWork = 0
        ActualWork = 1
    End Enum

    Public Enum eAdminSections
        All = 0
        ' --- manager (063 sends as*, 021 receives); also the sections of the settings list item ---
        ManagerSettings = 1
        asSharePointSettings = 1
        DataSettings = 1
        ' the client add-in's (064) name for the data source settings
        AdminSettings = 1
        Projects = 2
        asProjectList = 2
        Members = 3
        Users = 3
        asMemberList = 3
        Tasks = 4
        asTaskList = 4
        CustomFields = 5
        asCustomFields = 5
        CustomLists = 6
        CUSTOM_LISTS = 6
        MyLists = 6
        AccessControl = 7
        eAccessControl = 7
        asTIMMaintenance = 7
        EmailTemplates = 8
        AdminMessageTemplates = 8
        GlobalMessageTemplates = 8
        asTemplatesManager = 8
        NotificationOptions = 9
        asNotificationSettings = 9
        ReportingOptions = 10
        tpoReporting = 10
        asReportingSettings = 10
        AdvancedOptions = 11
        tpAdvancedOptions = 11
        asAdvancedTools = 11
        UpgradeOptions = 12
        Upgrade = 12
        asUpgradeSettings = 12
        AuditOptions = 13
        asAuditReviewing = 13
        FormOptions = 14
        asFormSettings = 14
        ' list field mapping of appointments / of tasks
        FieldsMapping = 15
        asReportingAppointment = 15
        asReportingTask = 16
        asSystemData = 17
        asSummaryReports = 18
        asAuditManager = 19
        asLicense = 20
        GeneralSettings = 21
        eGeneral = 21
        BasicSettingsMember = 22
        ' --- client (064 sends, 034 receives) ---
        UpdateProjects = 31
        SyncSettings = 31
        UpdateTimeSheetConfigSettings = 32
        SyncProjectSettings = 32
        AutoUpgradeCheck = 33
        Synch_Upgrade = 34
        ReportOverdue = 35
        ' the client add-in's (064) start-up calls: silent sync, overdue report, and the third start-up
        ' call, which 034 answers with the silent upgrade check (as 010 maps its twin giAdminUploadEntries)
        AuditChangesToDb = 32
        ExecuteTimeSheetReportDatabaseScript = 35
        ExecuteOLAPDataRefreshConsoleApp = 33
        SearchReportedItems = 36
        SearchReportableItems = 37
        myProjects = 38
        MySettings = 39
        LocalSettings = 39
        MyReportingSettings = 40
    End Enum

    ' the status text of a completed task in the list
    Public LANG_STATUS_COMPLETED As String = "Completed"

    ''' <summary>Which Outlook items a report lists.</summary>
    Public Enum enumTimeSheetType
        Appointment = 0
        Task = 1
    End Enum

    ''' <summary>objMySettings.intShowDurationIn: durations in minutes or in hours.</summary>
    Public Enum DurationCountMode
        Minutes = 0
        Hours = 1
    End Enum

    ''' <summary>frmSearch's windows: the team's reported items, summary reports, audit; the member's own.</summary>
    Public Enum enSearchMode
        Search = 0
        ReportedItems = 0
        SummaryReport = 1
        Audit = 2
        ReportableItems = 3
    End Enum

    ''' <summary>frmSearch's choice of whose time sheets it lists.</summary>
    Public Enum enMyTeam
        My = 0
        Team = 1
    End Enum

    ''' <summary>Client process command: publish selected items, or withdraw them.</summary>
    Public Enum enActionMode
        ReportItems = 0
        WithdrawItems = 1
    End Enum

    ''' <summary>What ToSharePoint / PerformSharePointOperation does with a list item.</summary>
    Public Enum SharePointActionMode
        Add = 0
        Update = 1
        Withdraw = 2
        UpdateListItem = 3
    End Enum

    ''' <summary>Period of Outlook items that the add-in publishes in one batch.</summary>
    Public Enum ePublishDuration
        ecycCalenderEcustom = 0
        ecpTodayOnly = 1
        ecpYesterDay = 2
        ecpThisWeek = 3
        ecpLastWeek = 4
        ecpThisMonth = 5
        ecpLastMonth = 6
        ecpThisQuarter = 7
        ecpLastQuarter = 8
        ecpThisYear = 9
        ecpLastYear = 10
    End Enum

    ''' <summary>
    ''' Numeric messages a process sends to its add-in over the pipe (subSendMessage): 0 re-reads
    ''' the settings, 1 opens the settings, 2 and 4 refresh the ribbons.
    ''' </summary>
    Public Enum eMessageTypes
        mtReloadSettings = 0
        mtOpenSettings = 1
        mtUpdateRibbons = 2
        mtMandatoryFieldChecking = 4
    End Enum

    ''' <summary>tpoUpgradeChoice: how the members' add-ins are upgraded.</summary>
    Public Enum eUpgradeChoices
        Upgrade_None = 0
        Upgrade_Site = 1
        Upgrade_Share = 2
    End Enum

    Public Enum enNotification
        EmailManagerWhenMemberReports = 0
        EmailManagerWhenMemberUpdates = 1
        EmailManagerWhenReportIsWithdrawn = 2
        EmailCoordinatorWhenMemberReports = 3
        EmailCoordinatorWhenMemberUpdates = 4
        EmailCoordinatorWhenReportIsWithdrawn = 5
        EmailMemberWhenReportIsApproved = 6
        EmailMemberWhenReportIsDeclined = 7
        EmailManagerWhenAssignedProject = 8
        EmailCoordintatorWhenAssignedTask = 9
        EmailMembersWhenNewProjectsAreAdded = 10
        EmailMembersWhenNewTasksAreAdded = 11
        EmailMembersToReportOnProject = 12
        EmailMembersToReportOnTask = 13
        EmailMemberToReport = 14
        EmailMembersToReportWhenOverdue = 15
    End Enum

End Module
