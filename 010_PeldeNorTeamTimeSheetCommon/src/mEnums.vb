''' <summary>
''' Enums of the Team TimeSheet database line (TTO) that no part defined. eAdminSections is the one
''' list that the add-ins (senders: 086 client, 060 manager), the processes (receivers: 084 client,
''' 056 manager) and this library agree on: an add-in writes the number on the process's command
''' line, so each group of names below that opens the same section carries the same value.
''' </summary>
Public Module mEnums

    Public Const vbChar As VariantType = VariantType.Char
    ' the trial length the licence form shows (mLicense's trial, in days)
    Public Const c_intMaxEvaldays As Integer = intTotalTrialDays

    ''' <summary>tMembers.AdminAccess: an assistant administrator may use the manager's member actions.</summary>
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
        ' --- manager (060 sends scr*, 056 receives) ---
        ' database settings
        ChangeDatabase = 1
        scrProjDataSource = 1
        DatabaseSettings = 1
        ' list manager: projects, members, activities (021 frmManagerList picks by Projects/Members/Tasks)
        Projects = 2
        scrProjectsList = 2
        SecurityAreas = 2
        Members = 3
        scrMembersList = 3
        Workgroups = 3
        ' access control saves the members' AdminAccess flags
        eAccessControl = 3
        Tasks = 4
        scrTasksList = 4
        Reminders_DefaultTT = 4
        CustomFields = 5
        scrCustomFields = 5
        CUSTOM_LISTS = 5
        AccessControl = 6
        scrProjMemberGroups = 6
        Templates = 7
        AdminMessageTemplates = 7
        GlobalMessageTemplates = 7
        EmailTemplates = 7
        scrTemplateManuals = 7
        NotificationOptions = 8
        scrEmailTagSections = 8
        ReportingOptions = 9
        scrReportIntegratedSegment = 9
        AdvancedOptions = 10
        scrAdvancedOptions = 10
        UpgradeOption = 11
        scrUpgradeManager = 11
        AuditOptions = 12
        scrAuditOptions = 12
        FormOptions = 13
        scrFormOptions = 13
        ' search of all members' reported items
        DesktopReportDefaults = 14
        scrSearchTSV1 = 14
        ' summary reports
        ManagerReportDefaults = 15
        scrOLAPGraphicSummary = 15
        ' audit
        SharedFilters_ReportingVaults = 16
        scrAuditManager = 16
        License = 17
        scrLicenseOptions = 17
        SupportSubscription = 18
        GeneralSettings = 19
        eGeneral = 19
        Upgrade = 19
        MyTimeSheetFieldList = 20
        siteReportedItems = 21
        ' --- client (086 sends, 084 receives) ---
        DBConfiguration = 30
        giAdminConnectivity = 30
        SynchSettings = 31
        ProjectsSync = 31
        SYNCPROJECTSETTINGS = 31
        QuickSynchSettings = 32
        giAdminSynchronize = 32
        ProcessAutoReportOverdueItems = 33
        giAdminCheckOverDueTasks = 33
        CheckForUpgrade = 34
        giAdminUploadEntries = 34
        UpgradeLicense = 35
        UpdateEmail = 35
        GlobalSettings = 36
        giAdminSettings = 36
        DataSourceSettings = 37
        ProjectDataSource = 37
        MyProjectActivityList = 38
        MapProjectTasks = 38
        LocalSettings = 39
        LocalConfig = 39
        My_Reporting_Options = 40
        ReportCategory = 40
        AllDataSearch = 41
        SummaryReports = 41
        OutlookDataSearch = 42
        SearchExchange = 42
    End Enum

    Public Enum enReportTo
        ReportToAccess = 0
        MSAccess = 0
        ReportToMSSQL = 1
        ReportToAzure = 2
    End Enum

    ''' <summary>frmSearch's three windows; the processes' names for them.</summary>
    Public Enum enSearchMode
        Search = 0
        DBSearch = 0
        TeamTimesheets = 0
        SummaryReport = 1
        OutlookFolders = 1
        Audit = 2
        FilterFolders = 2
        ' the client's search of the member's own reported Outlook items
        OutlookSearch = 0
    End Enum

    ''' <summary>Client process command: report selected items, or withdraw them.</summary>
    Public Enum enActionMode
        ReportMode = 0
        WithdrawMode = 1
    End Enum

    Public Enum ePublishDuration
        PublishAll = 0
        Today = 1
        Yesterday = 2
        ThisWeek = 3
        LastWeek = 4
        ThisMonth = 5
        LastMonth = 6
        ThisQuarter = 7
        LastQuarter = 8
        ThisYear = 9
        LastYear = 10
        BatchReport = 11
        ' the items selected in the explorer
        SelectedItems = 12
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

    ''' <summary>
    ''' Numeric messages a process sends to its add-in over the pipe (subSendMessage); the add-in's
    ''' InterProcessMessages: 0 re-reads the settings, 1 opens the settings, 2 and 4 refresh the ribbons.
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

End Module
