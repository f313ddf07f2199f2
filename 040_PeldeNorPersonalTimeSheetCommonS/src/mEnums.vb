''' <summary>
''' Enums of the Personal TimeSheet SharePoint line (PTS) that no part defined. eAdminSections is the one
''' list that the add-in (sender, 012), the ManagerSP (097) and the ClientSP (061) and this library
''' (cMySettings.SaveIndividualSettings) agree on: the add-in writes the number on the child's command
''' line, so each group of names below that opens the same section carries the same value.
''' </summary>
Public Module mEnums

    Public Const vbChar As VariantType = VariantType.Char
    ' the trial length the licence form shows (mLicense's trial, in days)
    Public Const c_intMaxEvaldays As Integer = intTotalTrialDays

    Public Enum eAdminSections
        All = 0
        ' projects (ManagerSP list manager; cached file of the projects)
        Projects = 2
        MyProjects = 2
        AdminProjects = 2
        ' activities
        Tasks = 3
        MyTasks = 3
        AdminActivities = 3
        ' members / managers
        Members = 4
        Managers = 4
        AdminMembers = 4
        ' manager notification templates
        EmailTemplates = 5
        AllTemplates = 5
        ' search reported time sheets
        Search = 6
        ' form options, reporting options, custom fields and lists, advanced, support
        FormOptions = 8
        Reporting = 9
        CustomFields = 10
        CustomLists = 11
        AdvancedOptions = 12
        SupportSettings = 13
        ' the SharePoint list and field mapping of appointments / of tasks
        SharePointSettingsAppointment = 14
        MappingAppointment = 14
        SharePointSettingsTask = 15
        MappingTask = 15
        ' sections of the ClientSP program
        AutoUpgrade_Check = 20
        CheckUpdates = 20
        ReportOverdueAutomatically = 21
    End Enum

    ''' <summary>frmSearch's windows: reported time sheets, summary report, detailed report.</summary>
    Public Enum enSearchMode
        Search = 0
        SummaryReport = 1
        Detailed = 2
    End Enum

    ''' <summary>Which notification mail goes to the manager.</summary>
    Public Enum enNotification
        EmailManagerWhenMemberReports = 0
        EmailManagerWhenMemberUpdates = 1
        EmailManagerWhenReportIsWithdrawn = 2
    End Enum

    ''' <summary>What ToSharePoint / PerformSharePointOperation does with a list item.</summary>
    Public Enum SharePointActionMode
        AddItem = 0
        Publish = 1
        UpdateListItem = 2
        DeleteItem = 3
    End Enum

    ''' <summary>ClientSP command (the first field of the add-in's command line): report, or withdraw.</summary>
    Public Enum enActionMode
        ReportItem = 0
        WithdrawReportedItem2 = 2
    End Enum

    ''' <summary>objMySettings.intShowDurationIn: durations in minutes or in hours.</summary>
    Public Enum DurationCountMode
        Minutes = 0
        Hours = 1
    End Enum

    ''' <summary>Which work field of a task gives its billable time (WhichWorkFieldToUseForTaskItem).</summary>
    Public Enum outlookWorkFields
        TotalWork = 0
        ActualWork = 1
    End Enum

    ''' <summary>How the manager is told of a report (intNotifyManagerWhen…; the registry default 0 is none).</summary>
    Public Enum enManagerNotificationMethod
        NoNotifications = 0
        SendAutomatically = 1
        DisplayBeforeSending = 2
    End Enum

    ''' <summary>The period of Outlook items that the add-in reports in one batch (the s… names are the ribbon's).</summary>
    Public Enum ePublishDuration
        eNoSpecificDuration = 0
        eToday = 1
        eYesterday = 2
        sYesterday = 2
        eCurrentWeek = 3
        sThisWeek = 3
        ePreviousweek = 4
        sLastWeek = 4
        eCurrentMonth = 5
        ePreviousmonth = 6
        sLastMonth = 6
        eCurrentQuarter = 7
        sThisQuarter = 7
        ePreviousQuarter = 8
        sLastQuarter = 8
        eCurrentYear = 9
        sThisYear = 9
        ePreviousYear = 10
        sLastYear = 10
    End Enum

    ''' <summary>objMySettings.AllowAutoComplete: may the form regions complete project and activity names.</summary>
    Public Enum AutoCompleteOptions
        No = 0
        Yes = 1
    End Enum

    ''' <summary>How a reported item's cost is figured (cMySettings.CostBillableOrDuration).</summary>
    Public Enum eCostOrDuration
        None = 0
        BillableHours = 1
        Duration = 2
    End Enum

End Module
