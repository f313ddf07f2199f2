''' <summary>
''' Enums of the Personal TimeSheet database line that no part defined. eAdminSections is the one
''' list that the add-in (sender, 038), the Manager (receiver, 048) and this library agree on: the
''' add-in writes the number on the Manager's command line, so each group of names below that opens
''' the same section carries the same value.
''' </summary>
Public Module mEnums

    Public Const vbChar As VariantType = VariantType.Char
    ' the trial length the licence form shows (mLicense's trial, in days)
    Public Const c_intMaxEvaldays As Integer = intTotalTrialDays

    Public Enum eAdminSections
        All = 0
        ' database settings (Projects Data Source), also the first configuration
        DatabaseSettings = 1
        OptionsProjectDataSource = 1
        eConfigureAddin = 1
        asMigrateLocalDBToServer = 1
        ' list manager: projects
        Projects = 2
        asProjects = 2
        asListManagerProjects = 2
        eMainProjectList = 2
        ' list manager: activities
        Activities = 3
        asActivities = 3
        asListManagerList = 3
        eTasksList = 3
        Tasks = 3
        eAllProjectTasksList = 3
        ' list manager: members
        Users = 4
        asMembers = 4
        asListManagerMembers = 4
        Members = 4
        eManagersList = 4
        ' manager notification templates
        Templates = 5
        asTemplates = 5
        eTemplatesList = 5
        NotificationTemplates = 5
        EmailTemplates = 5
        ' search reported items
        Search = 6
        asSearchTasks = 6
        eSearchCases = 6
        ' summary reports of time sheets
        SummaryReports = 7
        asSearchTimeSheets = 7
        eReportPage = 7
        ' form options
        FormOptions = 8
        eFormOption = 8
        ' reporting options
        OptionsReporting = 9
        Reporting = 9
        lngSectionReporting = 9
        ' custom fields and lists
        CustomFields = 10
        eCustomFields = 10
        ' advanced options
        OptionsAdvanced = 11
        eAdvancedOptions = 11
        eFTPConfiguration = 12
        GeneralSettings = 13
        asHubspot = 14
        ' sections of the Client program
        eCheckUpdate = 20
        eReportedLapsedItemsAutomatically = 21
    End Enum

    Public Enum enReportTo
        ReportToAccess = 0
        ReportToMSSQL = 1
        ReportToAzure = 2
        eOutlook = 3
    End Enum

    Public Enum enSearchMode
        Search = 0
        SummaryReport = 1
        ' the Manager's names for the same two modes
        smTasks = 0
        smTimeSheets = 1
    End Enum

    Public Enum enNotification
        EmailManagerWhenMemberReports = 0
        EmailManagerWhenMemberUpdates = 1
        EmailManagerWhenReportIsWithdrawn = 2
    End Enum

End Module
