Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.PTSClientSettingsMenu = New AddinExpress.MSO.ADXBackstageView(Me.components)
        Me.PTSClientSettingsTab = New AddinExpress.MSO.ADXBackstageTab(Me.components)
        Me.GroupPTSSettingsToolsClient1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.cmdFormOptions = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdMyReportingOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAdvancedOptions = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdManagers = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdProjectsList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTasksList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdCustomFields1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAppointmentsReportingSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTasksReportingSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdTemplatesManager1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.AdxBackstageGroup1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.cmdHelpTopics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVideoTutorials1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdLicense1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdKB1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdCheckUpdates1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVisitHomepage1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAbout1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSearchCases1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdStatistics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSummaryReports1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.objPTSExplorerCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objPTSExplorerCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSExplorerCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptA1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdMappingA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMappingTaskA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTasksA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCustomFieldsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdManagersListA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdFormOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdvancedOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparator2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdSearchA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptA2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdLicenseA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTutorialsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdatesA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVisitHomepageA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStaticFieldsEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportBatchEC = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdPublishMenuEC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdPublishTodayEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishYesterday = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisWeekEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastWeekEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisMonthEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastMonthEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisQuarterEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastQuarterEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisYearEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastYearEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdUntagEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRevewEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsEC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.objPTSExplorerTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objPTSExplorerTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSExplorerTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdMappingAppointmentT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMappingTasksT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTasksT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCustomFieldsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdManagersT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdFormOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdvancedOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparator4 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdSearchT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdLicenseT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTutorialsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdatesT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVisitHomepageT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStaticFieldsET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportBatchET = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdReportMenuET = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdPublishTodayET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishYesterdayET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisWeekET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastWeekET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisMonthET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastMonthET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisQuarterET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastQuarterET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisYearET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastYearET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReviewET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsET = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objPTSInspectorCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSInspectorCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSInspectorCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objPTSInspectorTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSInspectorTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSInspectorTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objPTSExplorerCalTableRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objPTSExplorerCalTableRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSExplorerCalTableRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptAT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdMappingAppointmentAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMappingTaskAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyTasksAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCustomFieldsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdManagersAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdFormOptionsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdvancedOptionsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparator3 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdSearchAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptAT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdLicenseAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTutorialsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdatesAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVisitHomepageAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStaticFieldsECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportBatchECT = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdReportBatchMenuECT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdPublishTodayECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishYesterdayECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisWeekECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastWeekECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisMonthECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastMonthECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisQuarterECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastQuarterECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisYearECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastYearECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReviewECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objPTSExplorerCalContextualRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objPTSExplorerCalContextualRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptCC1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdMappingAppointmentCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMappingTaskCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyTasksCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdManagersListCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCustomFieldsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdFormOptionsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdvancedOptionsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonMenuSeparator1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdSearchCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptCC2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdLicenseCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTutorialsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdatesCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVisitHomepageCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStaticFieldsECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportBatchECC = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdReportBatchMenuECC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdPublishTodayECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishYesterdayECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisWeekECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastWeekECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisMonthECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastMonthECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisQuarterECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastQuarter = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishThisYearECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdPublishLastYearECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReviewECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.AppointmentForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AppointmentPreviewForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskPreviewForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        '
        'PTSClientSettingsMenu
        '
        Me.PTSClientSettingsMenu.Controls.Add(Me.PTSClientSettingsTab)
        Me.PTSClientSettingsMenu.Id = "adxBackstageView_b300f8f294d84d918dc0177c7f256f31"
        Me.PTSClientSettingsMenu.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'PTSClientSettingsTab
        '
        Me.PTSClientSettingsTab.Caption = "Personal TimeSheet SP"
        Me.PTSClientSettingsTab.FirstColumn.Add(Me.GroupPTSSettingsToolsClient1)
        Me.PTSClientSettingsTab.Id = "adxBackstageTab_b3fdba70ba384f5483acd51ae017af00"
        Me.PTSClientSettingsTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.PTSClientSettingsTab.SecondColumn.Add(Me.AdxBackstageGroup1)
        '
        'GroupPTSSettingsToolsClient1
        '
        Me.GroupPTSSettingsToolsClient1.BottomItems.Add(Me.cmdFormOptions)
        Me.GroupPTSSettingsToolsClient1.BottomItems.Add(Me.cmdMyReportingOptions1)
        Me.GroupPTSSettingsToolsClient1.BottomItems.Add(Me.cmdAdvancedOptions)
        Me.GroupPTSSettingsToolsClient1.Caption = "Settings"
        Me.GroupPTSSettingsToolsClient1.Id = "adxBackstageGroup_5e8ed518347648cfa1464d3170d46326"
        Me.GroupPTSSettingsToolsClient1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdManagers)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdProjectsList1)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdTasksList1)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdCustomFields1)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdAppointmentsReportingSettings1)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdTasksReportingSettings1)
        Me.GroupPTSSettingsToolsClient1.TopItems.Add(Me.cmdTemplatesManager1)
        '
        'cmdFormOptions
        '
        Me.cmdFormOptions.Caption = "Form Options"
        Me.cmdFormOptions.Id = "adxBackstageGroupButton_927f76af9a7c4488b3298bd403334d76"
        Me.cmdFormOptions.ImageMso = "AccessFormWizard"
        Me.cmdFormOptions.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptions.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdFormOptions.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdMyReportingOptions1
        '
        Me.cmdMyReportingOptions1.Caption = "Reporting Options"
        Me.cmdMyReportingOptions1.Id = "adxBackstageGroupButton_5633fac403ab4ef0b9ba9ded64f48006"
        Me.cmdMyReportingOptions1.ImageMso = "GanttDataImport"
        Me.cmdMyReportingOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptions1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdMyReportingOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdAdvancedOptions
        '
        Me.cmdAdvancedOptions.Caption = "Advanced Options"
        Me.cmdAdvancedOptions.Id = "adxBackstageGroupButton_6fac28972468422b993bd962ba79d9d8"
        Me.cmdAdvancedOptions.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptions.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptions.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdAdvancedOptions.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdManagers
        '
        Me.cmdManagers.Caption = "Managers List"
        Me.cmdManagers.Id = "adxBackstageGroupButton_4d5e7eb7713e406e84c9e24aba6d0d55"
        Me.cmdManagers.ImageMso = "AddOrRemoveAttendees"
        Me.cmdManagers.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdManagers.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdManagers.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdProjectsList1
        '
        Me.cmdProjectsList1.Caption = "My Projects List"
        Me.cmdProjectsList1.Id = "adxBackstageGroupButton_191f004e31214036ae0988a98aeb97f0"
        Me.cmdProjectsList1.ImageMso = "GroupProjectMove"
        Me.cmdProjectsList1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectsList1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdProjectsList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdTasksList1
        '
        Me.cmdTasksList1.Caption = "My Activities List"
        Me.cmdTasksList1.Id = "adxBackstageGroupButton_4be0adc9cd434b139136a678b98a18fa"
        Me.cmdTasksList1.ImageMso = "NewTasksCurrentDate"
        Me.cmdTasksList1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksList1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdTasksList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdCustomFields1
        '
        Me.cmdCustomFields1.Caption = "Custom Fields"
        Me.cmdCustomFields1.Id = "adxBackstageGroupButton_b6fe1a26f732437caea197534e9e957c"
        Me.cmdCustomFields1.ImageMso = "FieldsManage"
        Me.cmdCustomFields1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFields1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdCustomFields1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdAppointmentsReportingSettings1
        '
        Me.cmdAppointmentsReportingSettings1.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdAppointmentsReportingSettings1.Id = "adxBackstageGroupButton_1dbb0ddaab1a4eeab0800a3f69d1b017"
        Me.cmdAppointmentsReportingSettings1.ImageMso = "DesignXml"
        Me.cmdAppointmentsReportingSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAppointmentsReportingSettings1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTasksReportingSettings1
        '
        Me.cmdTasksReportingSettings1.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdTasksReportingSettings1.Id = "adxBackstageGroupButton_ffb776d2dca842c7b492ba01e6548119"
        Me.cmdTasksReportingSettings1.ImageMso = "DesignXml"
        Me.cmdTasksReportingSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksReportingSettings1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesManager1
        '
        Me.cmdTemplatesManager1.Caption = "Templates Manager"
        Me.cmdTemplatesManager1.Id = "adxBackstageGroupButton_a692f0c16d0241c2a459b68867a38e57"
        Me.cmdTemplatesManager1.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesManager1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesManager1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdTemplatesManager1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'AdxBackstageGroup1
        '
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdHelpTopics1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdVideoTutorials1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdLicense1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdKB1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdCheckUpdates1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdVisitHomepage1)
        Me.AdxBackstageGroup1.BottomItems.Add(Me.cmdAbout1)
        Me.AdxBackstageGroup1.Caption = "Tools"
        Me.AdxBackstageGroup1.Id = "adxBackstageGroup_86f1f379e0114be997bae86c81d8c5b1"
        Me.AdxBackstageGroup1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.AdxBackstageGroup1.TopItems.Add(Me.cmdSearchCases1)
        Me.AdxBackstageGroup1.TopItems.Add(Me.cmdStatistics1)
        Me.AdxBackstageGroup1.TopItems.Add(Me.cmdSummaryReports1)
        '
        'cmdHelpTopics1
        '
        Me.cmdHelpTopics1.Caption = "Help Topics"
        Me.cmdHelpTopics1.Id = "adxBackstageGroupButton_f901f87209f345d8954622b3f0c320dc"
        Me.cmdHelpTopics1.ImageMso = "Help"
        Me.cmdHelpTopics1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopics1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdHelpTopics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdVideoTutorials1
        '
        Me.cmdVideoTutorials1.Caption = "Video Tutorials"
        Me.cmdVideoTutorials1.Id = "adxBackstageGroupButton_1a95960dd8c549d9917dbfac3419049f"
        Me.cmdVideoTutorials1.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorials1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorials1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdVideoTutorials1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdLicense1
        '
        Me.cmdLicense1.Caption = "License Information"
        Me.cmdLicense1.Id = "adxBackstageGroupButton_2bcbd729d22049739253222f46862e78"
        Me.cmdLicense1.ImageMso = "NeedPassword"
        Me.cmdLicense1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicense1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdLicense1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdKB1
        '
        Me.cmdKB1.Caption = "Knowledgebase Site"
        Me.cmdKB1.Id = "adxBackstageGroupButton_3ba129917e5642478a45d4e5ca9de65d"
        Me.cmdKB1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKB1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdKB1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdCheckUpdates1
        '
        Me.cmdCheckUpdates1.Caption = "Check Updates"
        Me.cmdCheckUpdates1.Id = "adxBackstageGroupButton_f2334acf3e1946309b2fa9770e40725f"
        Me.cmdCheckUpdates1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdates1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdCheckUpdates1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdVisitHomepage1
        '
        Me.cmdVisitHomepage1.Caption = "Visit Home page"
        Me.cmdVisitHomepage1.Id = "adxBackstageGroupButton_adcf0d041f264c3bb7cf073cf4699a4b"
        Me.cmdVisitHomepage1.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepage1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepage1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdVisitHomepage1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Borderless
        '
        'cmdAbout1
        '
        Me.cmdAbout1.Caption = "About Personal TimeSheet"
        Me.cmdAbout1.Id = "adxBackstageGroupButton_d604cbf02d674cc482d20d3b7d831104"
        Me.cmdAbout1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAbout1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdAbout1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdSearchCases1
        '
        Me.cmdSearchCases1.Caption = "Search TimeSheets in SharePoint"
        Me.cmdSearchCases1.Id = "adxBackstageGroupButton_b0d489021c3049ef8ee5bf3e63a807a2"
        Me.cmdSearchCases1.ImageMso = "RulesInspector"
        Me.cmdSearchCases1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCases1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSearchCases1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdStatistics1
        '
        Me.cmdStatistics1.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatistics1.Id = "adxBackstageGroupButton_0febd48b91644e48bb5ea2134f7ba02d"
        Me.cmdStatistics1.ImageMso = "Chart3DColumnChart"
        Me.cmdStatistics1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatistics1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStatistics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'cmdSummaryReports1
        '
        Me.cmdSummaryReports1.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReports1.Id = "adxBackstageGroupButton_7090f6ebd04b4b3ca98e52d8d688e1c5"
        Me.cmdSummaryReports1.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReports1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReports1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSummaryReports1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.Large
        '
        'objPTSExplorerCalRibbonTab
        '
        Me.objPTSExplorerCalRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalRibbonTab.Controls.Add(Me.objPTSExplorerCalRibbonTabGroup)
        Me.objPTSExplorerCalRibbonTab.Id = "adxRibbonTab_0b17b41dc73b498ba1b8d6b2b1b21b0c"
        Me.objPTSExplorerCalRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalRibbonTabGroup
        '
        Me.objPTSExplorerCalRibbonTabGroup.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalRibbonTabGroup.Controls.Add(Me.objPTSExplorerCalRibbonTabGroupBox)
        Me.objPTSExplorerCalRibbonTabGroup.Id = "adxRibbonGroup_8e81df0e9fee4e6e889eb7855e09e6d5"
        Me.objPTSExplorerCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objPTSExplorerCalRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalRibbonTabGroupBox
        '
        Me.objPTSExplorerCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSettingsA)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdOpenEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdRevewEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.dnViewsEC)
        Me.objPTSExplorerCalRibbonTabGroupBox.Id = "adxRibbonBox_a20e9b4a619a4f02ada2b64511c47b39"
        Me.objPTSExplorerCalRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSettingsA
        '
        Me.cmdSettingsA.Caption = "My Settings"
        Me.cmdSettingsA.Controls.Add(Me.cmdSeptA1)
        Me.cmdSettingsA.Controls.Add(Me.cmdMappingA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMappingTaskA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMyProjectsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdTasksA)
        Me.cmdSettingsA.Controls.Add(Me.cmdCustomFieldsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdManagersListA)
        Me.cmdSettingsA.Controls.Add(Me.cmdFormOptionsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMyReportingOptionsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdAdvancedOptionsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdTemplatesA)
        Me.cmdSettingsA.Controls.Add(Me.AdxRibbonMenuSeparator2)
        Me.cmdSettingsA.Controls.Add(Me.cmdSearchA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSummaryReportsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdStatisticsReportedA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSeptA2)
        Me.cmdSettingsA.Controls.Add(Me.cmdHelpTopicsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdKBA)
        Me.cmdSettingsA.Controls.Add(Me.cmdLicenseA)
        Me.cmdSettingsA.Controls.Add(Me.cmdVideoTutorialsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdCheckUpdatesA)
        Me.cmdSettingsA.Controls.Add(Me.cmdVisitHomepageA)
        Me.cmdSettingsA.Controls.Add(Me.cmdAboutA)
        Me.cmdSettingsA.Id = "adxRibbonMenu_a8556ba1addc4437a9cd74cecfabf983"
        Me.cmdSettingsA.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptA1
        '
        Me.cmdSeptA1.Caption = "Settings"
        Me.cmdSeptA1.Id = "adxRibbonMenuSeparator_5df105eeda8e46b982ef5353da327187"
        Me.cmdSeptA1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingA
        '
        Me.cmdMappingA.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdMappingA.Id = "adxRibbonButton_b3c17dc8343e4d06a2c0c29c05959577"
        Me.cmdMappingA.ImageMso = "DesignXml"
        Me.cmdMappingA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingTaskA
        '
        Me.cmdMappingTaskA.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdMappingTaskA.Id = "adxRibbonButton_24139753403540ee86d22f65409f01c0"
        Me.cmdMappingTaskA.ImageMso = "DesignXml"
        Me.cmdMappingTaskA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingTaskA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsA
        '
        Me.cmdMyProjectsA.Caption = "My Projects List"
        Me.cmdMyProjectsA.Id = "adxRibbonButton_520c29d618344c12bac5751754ceecbb"
        Me.cmdMyProjectsA.ImageMso = "GroupProjectMove"
        Me.cmdMyProjectsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTasksA
        '
        Me.cmdTasksA.Caption = "My Activities List"
        Me.cmdTasksA.Id = "adxRibbonButton_28e78138faaf4ce7bcc26c0be785bca1"
        Me.cmdTasksA.ImageMso = "NewTasksCurrentDate"
        Me.cmdTasksA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCustomFieldsA
        '
        Me.cmdCustomFieldsA.Caption = "Custom Fields"
        Me.cmdCustomFieldsA.Id = "adxRibbonButton_2808bd79e7ea4d24832642be82181692"
        Me.cmdCustomFieldsA.ImageMso = "FieldsManage"
        Me.cmdCustomFieldsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFieldsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdManagersListA
        '
        Me.cmdManagersListA.Caption = "Managers List"
        Me.cmdManagersListA.Id = "adxRibbonButton_7894478ca6ac4c36bddbb0b1ba227266"
        Me.cmdManagersListA.ImageMso = "AddOrRemoveAttendees"
        Me.cmdManagersListA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdManagersListA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdFormOptionsA
        '
        Me.cmdFormOptionsA.Caption = "Form Options"
        Me.cmdFormOptionsA.Id = "adxRibbonButton_2c8f6f010a3e46eb9799f2dbe56b00ba"
        Me.cmdFormOptionsA.ImageMso = "AccessFormWizard"
        Me.cmdFormOptionsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsA
        '
        Me.cmdMyReportingOptionsA.Caption = "Reporting Options"
        Me.cmdMyReportingOptionsA.Id = "adxRibbonButton_67a0388287b0423eb57b6da41f581cf0"
        Me.cmdMyReportingOptionsA.ImageMso = "GanttDataImport"
        Me.cmdMyReportingOptionsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdvancedOptionsA
        '
        Me.cmdAdvancedOptionsA.Caption = "Advanced Options"
        Me.cmdAdvancedOptionsA.Id = "adxRibbonButton_a27343402ed14df284c0cf2992d0fa0e"
        Me.cmdAdvancedOptionsA.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptionsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesA
        '
        Me.cmdTemplatesA.Caption = "Templates Manager"
        Me.cmdTemplatesA.Id = "adxRibbonButton_679e05b205e9432ba58842ed853c419e"
        Me.cmdTemplatesA.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonMenuSeparator2
        '
        Me.AdxRibbonMenuSeparator2.Caption = "Tools"
        Me.AdxRibbonMenuSeparator2.Id = "adxRibbonMenuSeparator_d03e0fc615654123b58bf58f6464081b"
        Me.AdxRibbonMenuSeparator2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchA
        '
        Me.cmdSearchA.Caption = "Search TimeSheets in SharePoint"
        Me.cmdSearchA.Id = "adxRibbonButton_fc1e6c97deda46e68f6722883780c827"
        Me.cmdSearchA.ImageMso = "RulesInspector"
        Me.cmdSearchA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsA
        '
        Me.cmdSummaryReportsA.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReportsA.Id = "adxRibbonButton_a7a2274d2c9a496db59b47dc0682fffb"
        Me.cmdSummaryReportsA.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedA
        '
        Me.cmdStatisticsReportedA.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedA.Id = "adxRibbonButton_11d2876ad3bf4c759b8d0fd31f1bded4"
        Me.cmdStatisticsReportedA.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptA2
        '
        Me.cmdSeptA2.Caption = "Other Information"
        Me.cmdSeptA2.Id = "adxRibbonMenuSeparator_509477863f4c45c192a39683c46d14fc"
        Me.cmdSeptA2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsA
        '
        Me.cmdHelpTopicsA.Caption = "Help Topics"
        Me.cmdHelpTopicsA.Id = "adxRibbonButton_bfdb1f000a47406ab4d9b76308300381"
        Me.cmdHelpTopicsA.ImageMso = "Help"
        Me.cmdHelpTopicsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBA
        '
        Me.cmdKBA.Caption = "Knowledge Base Site"
        Me.cmdKBA.Id = "adxRibbonButton_2777e6aefb694008a414f0cb1e2f88ed"
        Me.cmdKBA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdLicenseA
        '
        Me.cmdLicenseA.Caption = "License Information"
        Me.cmdLicenseA.Id = "adxRibbonButton_36ac09c55b44444383275319ed4faca3"
        Me.cmdLicenseA.ImageMso = "NeedPassword"
        Me.cmdLicenseA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicenseA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsA
        '
        Me.cmdVideoTutorialsA.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsA.Id = "adxRibbonButton_27492107714b4de49eedb99caebd878a"
        Me.cmdVideoTutorialsA.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesA
        '
        Me.cmdCheckUpdatesA.Caption = "Check Updates"
        Me.cmdCheckUpdatesA.Id = "adxRibbonButton_d8d9caa130fa46909c0046fd6d3d5658"
        Me.cmdCheckUpdatesA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageA
        '
        Me.cmdVisitHomepageA.Caption = "Visit Home page"
        Me.cmdVisitHomepageA.Id = "adxRibbonButton_f928f3b8ea374cacad076f5134f5939b"
        Me.cmdVisitHomepageA.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutA
        '
        Me.cmdAboutA.Caption = "About Personal TimeSheet"
        Me.cmdAboutA.Id = "adxRibbonButton_fcf2250114eb46df9c249e19338bd6c0"
        Me.cmdAboutA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsEC
        '
        Me.cmdStaticFieldsEC.Caption = "All Fields..."
        Me.cmdStaticFieldsEC.Id = "adxRibbonButton_824617c502194186b39c0c982c7abf40"
        Me.cmdStaticFieldsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportEC
        '
        Me.cmdReportEC.Caption = "Publish"
        Me.cmdReportEC.Id = "adxRibbonButton_d46d054a8850412c871a58e87e32096f"
        Me.cmdReportEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchEC
        '
        Me.cmdReportBatchEC.Caption = "Group Publish"
        Me.cmdReportBatchEC.Controls.Add(Me.cmdPublishMenuEC)
        Me.cmdReportBatchEC.Id = "adxRibbonSplitButton_03804aa44b9d4569aca20dde68c4ed5c"
        Me.cmdReportBatchEC.ImageMso = "GroupExport"
        Me.cmdReportBatchEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdPublishMenuEC
        '
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishTodayEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishYesterday)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishThisWeekEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishLastWeekEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishThisMonthEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishLastMonthEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishThisQuarterEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishLastQuarterEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishThisYearEC)
        Me.cmdPublishMenuEC.Controls.Add(Me.cmdPublishLastYearEC)
        Me.cmdPublishMenuEC.Id = "adxRibbonMenu_f6b5d67839754f6d8a27e3e4644ceda1"
        Me.cmdPublishMenuEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishMenuEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishTodayEC
        '
        Me.cmdPublishTodayEC.Caption = "Today"
        Me.cmdPublishTodayEC.Id = "adxRibbonButton_23b00403481a414a9dc801e548cbd89e"
        Me.cmdPublishTodayEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishYesterday
        '
        Me.cmdPublishYesterday.Caption = "Yesterday"
        Me.cmdPublishYesterday.Id = "adxRibbonButton_f27ca53409974095a08942941d5ce9d7"
        Me.cmdPublishYesterday.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterday.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisWeekEC
        '
        Me.cmdPublishThisWeekEC.Caption = "This Week"
        Me.cmdPublishThisWeekEC.Id = "adxRibbonButton_5666db0e04ee4e6498589644d9e907a9"
        Me.cmdPublishThisWeekEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastWeekEC
        '
        Me.cmdPublishLastWeekEC.Caption = "Last Week"
        Me.cmdPublishLastWeekEC.Id = "adxRibbonButton_4671c4df3dc743faab9e82ef30fd1455"
        Me.cmdPublishLastWeekEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisMonthEC
        '
        Me.cmdPublishThisMonthEC.Caption = "This Month"
        Me.cmdPublishThisMonthEC.Id = "adxRibbonButton_56f73970ab3b486084fb56d16d75693b"
        Me.cmdPublishThisMonthEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastMonthEC
        '
        Me.cmdPublishLastMonthEC.Caption = "Last Month"
        Me.cmdPublishLastMonthEC.Id = "adxRibbonButton_7d019107773142d59db7d7c271439f07"
        Me.cmdPublishLastMonthEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisQuarterEC
        '
        Me.cmdPublishThisQuarterEC.Caption = "This Quater"
        Me.cmdPublishThisQuarterEC.Id = "adxRibbonButton_e915e6ead4344070a211324c4e5abb79"
        Me.cmdPublishThisQuarterEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastQuarterEC
        '
        Me.cmdPublishLastQuarterEC.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterEC.Id = "adxRibbonButton_02a47521290c43998f2b70616c350407"
        Me.cmdPublishLastQuarterEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisYearEC
        '
        Me.cmdPublishThisYearEC.Caption = "This Year"
        Me.cmdPublishThisYearEC.Id = "adxRibbonButton_c36f92b634b4456f940217d183df3747"
        Me.cmdPublishThisYearEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastYearEC
        '
        Me.cmdPublishLastYearEC.Caption = "Last Year"
        Me.cmdPublishLastYearEC.Id = "adxRibbonButton_f51afd9ff1214d2990d791a7d5f2c366"
        Me.cmdPublishLastYearEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdWithdrawReportEC
        '
        Me.cmdWithdrawReportEC.Caption = "Withdraw"
        Me.cmdWithdrawReportEC.Id = "adxRibbonButton_0badf155f8e5405398fa3d9e4edcef65"
        Me.cmdWithdrawReportEC.ImageList = Me.il
        Me.cmdWithdrawReportEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Transparent
        Me.il.Images.SetKeyName(0, "Report")
        Me.il.Images.SetKeyName(1, "Withdraw")
        '
        'cmdUntagEC
        '
        Me.cmdUntagEC.Caption = "Untag"
        Me.cmdUntagEC.Id = "adxRibbonButton_8cd1a9a1ee8044cf8481713491ea266d"
        Me.cmdUntagEC.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenEC
        '
        Me.cmdOpenEC.Caption = "Open"
        Me.cmdOpenEC.Id = "adxRibbonButton_1337d87c6aec4ac4ad7f6e7542e5ec11"
        Me.cmdOpenEC.ImageMso = "WebPagePreview"
        Me.cmdOpenEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdRevewEC
        '
        Me.cmdRevewEC.Caption = "Review Publish"
        Me.cmdRevewEC.Id = "adxRibbonButton_b96dadea89d84ea0b98bd8b231431f5e"
        Me.cmdRevewEC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdRevewEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRevewEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdRevewEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsEC
        '
        Me.dnViewsEC.Caption = "Current View"
        Me.dnViewsEC.Dynamic = True
        Me.dnViewsEC.Id = "adxRibbonMenu_3f556ae7b20145948fad05e1c16fae1e"
        Me.dnViewsEC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objPTSExplorerTaskRibbonTab
        '
        Me.objPTSExplorerTaskRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerTaskRibbonTab.Controls.Add(Me.objPTSExplorerTaskRibbonTabGroup)
        Me.objPTSExplorerTaskRibbonTab.Id = "adxRibbonTab_07ceef1c10384eaaa894d47ea27090cc"
        Me.objPTSExplorerTaskRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerTaskRibbonTabGroup
        '
        Me.objPTSExplorerTaskRibbonTabGroup.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerTaskRibbonTabGroup.Controls.Add(Me.objPTSExplorerTaskRibbonTabGroupBox)
        Me.objPTSExplorerTaskRibbonTabGroup.Id = "adxRibbonGroup_e8b3d13c00db41a28a29d7cd66c417d9"
        Me.objPTSExplorerTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objPTSExplorerTaskRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerTaskRibbonTabGroupBox
        '
        Me.objPTSExplorerTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSettingsT)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdOpenET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReviewET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.dnViewsET)
        Me.objPTSExplorerTaskRibbonTabGroupBox.Id = "adxRibbonBox_63b82be7c9274e40b531d8aa3e92e305"
        Me.objPTSExplorerTaskRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSettingsT
        '
        Me.cmdSettingsT.Caption = "My Settings"
        Me.cmdSettingsT.Controls.Add(Me.cmdSeptT1)
        Me.cmdSettingsT.Controls.Add(Me.cmdMappingAppointmentT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMappingTasksT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMyProjectsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdTasksT)
        Me.cmdSettingsT.Controls.Add(Me.cmdCustomFieldsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdManagersT)
        Me.cmdSettingsT.Controls.Add(Me.cmdFormOptionsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdAdvancedOptionsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMyReportingOptionsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdTemplatesT)
        Me.cmdSettingsT.Controls.Add(Me.AdxRibbonMenuSeparator4)
        Me.cmdSettingsT.Controls.Add(Me.cmdSearchT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSummaryReportsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdStatisticsReportedT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSeptT2)
        Me.cmdSettingsT.Controls.Add(Me.cmdHelpTopicsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdLicenseT)
        Me.cmdSettingsT.Controls.Add(Me.cmdKBT)
        Me.cmdSettingsT.Controls.Add(Me.cmdVideoTutorialsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdCheckUpdatesT)
        Me.cmdSettingsT.Controls.Add(Me.cmdVisitHomepageT)
        Me.cmdSettingsT.Controls.Add(Me.cmdAboutT)
        Me.cmdSettingsT.Id = "adxRibbonMenu_847b9815f52047068bdacfd401233ff0"
        Me.cmdSettingsT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptT1
        '
        Me.cmdSeptT1.Caption = "Settings"
        Me.cmdSeptT1.Id = "adxRibbonMenuSeparator_4e1909697bd5444ab70e232b4a8cea97"
        Me.cmdSeptT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingAppointmentT
        '
        Me.cmdMappingAppointmentT.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdMappingAppointmentT.Id = "adxRibbonButton_3dfe7d0885de40b09e3f6f5e7a27c209"
        Me.cmdMappingAppointmentT.ImageMso = "DesignXml"
        Me.cmdMappingAppointmentT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingAppointmentT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingTasksT
        '
        Me.cmdMappingTasksT.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdMappingTasksT.Id = "adxRibbonButton_07ee924928d741a091f8ddb4caeb5628"
        Me.cmdMappingTasksT.ImageMso = "DesignXml"
        Me.cmdMappingTasksT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingTasksT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsT
        '
        Me.cmdMyProjectsT.Caption = "My Projects List"
        Me.cmdMyProjectsT.Id = "adxRibbonButton_32b49d17698c405a8734d6e0a27387e4"
        Me.cmdMyProjectsT.ImageMso = "GroupProjectMove"
        Me.cmdMyProjectsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTasksT
        '
        Me.cmdTasksT.Caption = "My Activities List"
        Me.cmdTasksT.Id = "adxRibbonButton_28ce63b375f34fa99f2b62579bbbaaf8"
        Me.cmdTasksT.ImageMso = "NewTasksCurrentDate"
        Me.cmdTasksT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTasksT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCustomFieldsT
        '
        Me.cmdCustomFieldsT.Caption = "Custom Fields"
        Me.cmdCustomFieldsT.Id = "adxRibbonButton_203755cf79d44c6fa0f366918e6c3b35"
        Me.cmdCustomFieldsT.ImageMso = "FieldsManage"
        Me.cmdCustomFieldsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFieldsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdManagersT
        '
        Me.cmdManagersT.Caption = "Managers List"
        Me.cmdManagersT.Id = "adxRibbonButton_d3dee6ade05f43a69e4499ed8f1bb06c"
        Me.cmdManagersT.ImageMso = "AddOrRemoveAttendees"
        Me.cmdManagersT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdManagersT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdFormOptionsT
        '
        Me.cmdFormOptionsT.Caption = "Form Options"
        Me.cmdFormOptionsT.Id = "adxRibbonButton_c16d734d65d341bb92bb06013c68f4f0"
        Me.cmdFormOptionsT.ImageMso = "AccessFormWizard"
        Me.cmdFormOptionsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdvancedOptionsT
        '
        Me.cmdAdvancedOptionsT.Caption = "Advanced Options"
        Me.cmdAdvancedOptionsT.Id = "adxRibbonButton_6a565e4e968a4f4bbbcc559c7db247f9"
        Me.cmdAdvancedOptionsT.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptionsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsT
        '
        Me.cmdMyReportingOptionsT.Caption = "Reporting Options"
        Me.cmdMyReportingOptionsT.Id = "adxRibbonButton_2f2ed7d57d5e47d3ac405cb3ae3bd7f7"
        Me.cmdMyReportingOptionsT.ImageMso = "GanttDataImport"
        Me.cmdMyReportingOptionsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesT
        '
        Me.cmdTemplatesT.Caption = "Templates Manager"
        Me.cmdTemplatesT.Id = "adxRibbonButton_c841ccfd290a4f46b0e6b1767cf6c27a"
        Me.cmdTemplatesT.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonMenuSeparator4
        '
        Me.AdxRibbonMenuSeparator4.Caption = "Tools"
        Me.AdxRibbonMenuSeparator4.Id = "adxRibbonMenuSeparator_db268825ca22433b8b2b08c2886774a5"
        Me.AdxRibbonMenuSeparator4.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchT
        '
        Me.cmdSearchT.Caption = "Search TimeSheets in SharePoint"
        Me.cmdSearchT.Id = "adxRibbonButton_7b6af9b3fde74fafb94b9e2081b0f1d6"
        Me.cmdSearchT.ImageMso = "RulesInspector"
        Me.cmdSearchT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsT
        '
        Me.cmdSummaryReportsT.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReportsT.Id = "adxRibbonButton_cdba479c281740c994064bebcd5bedcd"
        Me.cmdSummaryReportsT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedT
        '
        Me.cmdStatisticsReportedT.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedT.Id = "adxRibbonButton_c226bd82648443c1bcc168a50653ce65"
        Me.cmdStatisticsReportedT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptT2
        '
        Me.cmdSeptT2.Caption = "Other Information"
        Me.cmdSeptT2.Id = "adxRibbonMenuSeparator_50ebf00d2f4f4ec29e0275843493b5c1"
        Me.cmdSeptT2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsT
        '
        Me.cmdHelpTopicsT.Caption = "Help Topics"
        Me.cmdHelpTopicsT.Id = "adxRibbonButton_c1321a4fe6c546a99609d6e3d0318ff3"
        Me.cmdHelpTopicsT.ImageMso = "Help"
        Me.cmdHelpTopicsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdLicenseT
        '
        Me.cmdLicenseT.Caption = "License Information"
        Me.cmdLicenseT.Id = "adxRibbonButton_278ec6e807d34dcfb107577308b3480e"
        Me.cmdLicenseT.ImageMso = "NeedPassword"
        Me.cmdLicenseT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicenseT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBT
        '
        Me.cmdKBT.Caption = "Knowledgebase Site"
        Me.cmdKBT.Id = "adxRibbonButton_86cb04e1b7684370b5cf1a84c8718eb6"
        Me.cmdKBT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsT
        '
        Me.cmdVideoTutorialsT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsT.Id = "adxRibbonButton_2b46a5be8a79493d8af2d00a01343bde"
        Me.cmdVideoTutorialsT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesT
        '
        Me.cmdCheckUpdatesT.Caption = "Check Updates"
        Me.cmdCheckUpdatesT.Id = "adxRibbonButton_2eae38e05a0349e490e8a836988b9867"
        Me.cmdCheckUpdatesT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageT
        '
        Me.cmdVisitHomepageT.Caption = "Visit Home page"
        Me.cmdVisitHomepageT.Id = "adxRibbonButton_84d5f18e3aa44a26afce9101259b00aa"
        Me.cmdVisitHomepageT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutT
        '
        Me.cmdAboutT.Caption = "About Personal TimeSheet"
        Me.cmdAboutT.Id = "adxRibbonButton_ab9b111592a042279360c743e39cb02a"
        Me.cmdAboutT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsET
        '
        Me.cmdStaticFieldsET.Caption = "All Fields..."
        Me.cmdStaticFieldsET.Id = "adxRibbonButton_f2b51dd868a14e93b7f9590f3ae7ca36"
        Me.cmdStaticFieldsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportET
        '
        Me.cmdReportET.Caption = "Publish"
        Me.cmdReportET.Id = "adxRibbonButton_ada6cdf8a7054c658ac4eb1f16c1cf53"
        Me.cmdReportET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchET
        '
        Me.cmdReportBatchET.Caption = "Group Publish"
        Me.cmdReportBatchET.Controls.Add(Me.cmdReportMenuET)
        Me.cmdReportBatchET.Id = "adxRibbonSplitButton_935018a385dc427299815eda128d8e23"
        Me.cmdReportBatchET.ImageMso = "GroupExport"
        Me.cmdReportBatchET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportMenuET
        '
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishTodayET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishYesterdayET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishThisWeekET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishLastWeekET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishThisMonthET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishLastMonthET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishThisQuarterET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishLastQuarterET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishThisYearET)
        Me.cmdReportMenuET.Controls.Add(Me.cmdPublishLastYearET)
        Me.cmdReportMenuET.Id = "adxRibbonMenu_0c33b5b0ccba46cfbdf3ac9b4e00b28f"
        Me.cmdReportMenuET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportMenuET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishTodayET
        '
        Me.cmdPublishTodayET.Caption = "Today"
        Me.cmdPublishTodayET.Id = "adxRibbonButton_e02c18fc15d94847a5f64452d1aee3da"
        Me.cmdPublishTodayET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishYesterdayET
        '
        Me.cmdPublishYesterdayET.Caption = "Yesterday"
        Me.cmdPublishYesterdayET.Id = "adxRibbonButton_7547961ce2894b64a44c99f62cfb14e3"
        Me.cmdPublishYesterdayET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisWeekET
        '
        Me.cmdPublishThisWeekET.Caption = "This Week"
        Me.cmdPublishThisWeekET.Id = "adxRibbonButton_d417598b70614847a5be8398410d36c2"
        Me.cmdPublishThisWeekET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastWeekET
        '
        Me.cmdPublishLastWeekET.Caption = "Last Week"
        Me.cmdPublishLastWeekET.Id = "adxRibbonButton_87b18fde908e473693f55a241e866acb"
        Me.cmdPublishLastWeekET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisMonthET
        '
        Me.cmdPublishThisMonthET.Caption = "This Month"
        Me.cmdPublishThisMonthET.Id = "adxRibbonButton_6d97d159159143ecb09a07f76baa9e76"
        Me.cmdPublishThisMonthET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastMonthET
        '
        Me.cmdPublishLastMonthET.Caption = "Last Month"
        Me.cmdPublishLastMonthET.Id = "adxRibbonButton_d474f60425314022b0c0a384fb2c5696"
        Me.cmdPublishLastMonthET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisQuarterET
        '
        Me.cmdPublishThisQuarterET.Caption = "This Quarter"
        Me.cmdPublishThisQuarterET.Id = "adxRibbonButton_edd7f05335024005b8ef72e631b98848"
        Me.cmdPublishThisQuarterET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastQuarterET
        '
        Me.cmdPublishLastQuarterET.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterET.Id = "adxRibbonButton_4f6b79108aba43d694a170d04b1d55dd"
        Me.cmdPublishLastQuarterET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisYearET
        '
        Me.cmdPublishThisYearET.Caption = "This Year"
        Me.cmdPublishThisYearET.Id = "adxRibbonButton_b7f7b2567fa345d689e5cf9ec8b121dd"
        Me.cmdPublishThisYearET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastYearET
        '
        Me.cmdPublishLastYearET.Caption = "Last Year"
        Me.cmdPublishLastYearET.Id = "adxRibbonButton_167a710676fb4038be2364df768bdc31"
        Me.cmdPublishLastYearET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdWithdrawReportET
        '
        Me.cmdWithdrawReportET.Caption = "Withdraw"
        Me.cmdWithdrawReportET.Id = "adxRibbonButton_9757c490a20a4d9b8e66bcda4b4ed256"
        Me.cmdWithdrawReportET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUntagET
        '
        Me.cmdUntagET.Caption = "Untag"
        Me.cmdUntagET.Id = "adxRibbonButton_c68b7310ae424ad78bac478e08e44ed3"
        Me.cmdUntagET.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenET
        '
        Me.cmdOpenET.Caption = "Open"
        Me.cmdOpenET.Id = "adxRibbonButton_6ac523f45346427a91566c4c8b94081c"
        Me.cmdOpenET.ImageMso = "WebPagePreview"
        Me.cmdOpenET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReviewET
        '
        Me.cmdReviewET.Caption = "Review Published"
        Me.cmdReviewET.Id = "adxRibbonButton_fe51256efcc74c81ad3ddb31c46b6c30"
        Me.cmdReviewET.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsET
        '
        Me.dnViewsET.Caption = "Current View"
        Me.dnViewsET.Dynamic = True
        Me.dnViewsET.Id = "adxRibbonMenu_046cedf12cdd413f804828255f519118"
        Me.dnViewsET.ImageMso = "TaskAllViewsGallery"
        Me.dnViewsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objPTSInspectorCalRibbonTab
        '
        Me.objPTSInspectorCalRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSInspectorCalRibbonTab.Controls.Add(Me.objTTSInspectorCalRibbonTabGroup)
        Me.objPTSInspectorCalRibbonTab.Id = "adxRibbonTab_72ff9cf1edbc482bb3a7d6af37ebd9dd"
        Me.objPTSInspectorCalRibbonTab.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorCalRibbonTabGroup
        '
        Me.objTTSInspectorCalRibbonTabGroup.Caption = "Personal TimeSeet SP"
        Me.objTTSInspectorCalRibbonTabGroup.Controls.Add(Me.objPTSInspectorCalRibbonTabGroupBox)
        Me.objTTSInspectorCalRibbonTabGroup.Id = "adxRibbonGroup_6566931a928b41abb0e7df672e458943"
        Me.objTTSInspectorCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSInspectorCalRibbonTabGroup.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'objPTSInspectorCalRibbonTabGroupBox
        '
        Me.objPTSInspectorCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIC)
        Me.objPTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdReportIC)
        Me.objPTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIC)
        Me.objPTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdOpenIC)
        Me.objPTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagIC)
        Me.objPTSInspectorCalRibbonTabGroupBox.Id = "adxRibbonBox_33a03acaf7bd4e5691e24e06bdc0926d"
        Me.objPTSInspectorCalRibbonTabGroupBox.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsIC
        '
        Me.cmdStaticFieldsIC.Caption = "All Fields"
        Me.cmdStaticFieldsIC.Id = "adxRibbonButton_9ac464862d9a45749a048ff7b9e973aa"
        Me.cmdStaticFieldsIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportIC
        '
        Me.cmdReportIC.Caption = "Publish"
        Me.cmdReportIC.Id = "adxRibbonButton_96fb3107d6e14efaaf435103c1a980bd"
        Me.cmdReportIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdWithdrawReportIC
        '
        Me.cmdWithdrawReportIC.Caption = "Withdraw"
        Me.cmdWithdrawReportIC.Id = "adxRibbonButton_22a18a9082b14fbd8dd61269d077526e"
        Me.cmdWithdrawReportIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenIC
        '
        Me.cmdOpenIC.Caption = "Open"
        Me.cmdOpenIC.Id = "adxRibbonButton_bfb8754bd9ad497196cccb3fcf78f15c"
        Me.cmdOpenIC.ImageMso = "WebPagePreview"
        Me.cmdOpenIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagIC
        '
        Me.cmdUntagIC.Caption = "Untag"
        Me.cmdUntagIC.Id = "adxRibbonButton_5c1bb386c3734b178f09f3e5c97227f4"
        Me.cmdUntagIC.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'objPTSInspectorTaskRibbonTab
        '
        Me.objPTSInspectorTaskRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSInspectorTaskRibbonTab.Controls.Add(Me.objTTSInspectorTaskRibbonTabGroup)
        Me.objPTSInspectorTaskRibbonTab.Id = "adxRibbonTab_1391e186206f40d383155335b4b9d23d"
        Me.objPTSInspectorTaskRibbonTab.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorTaskRibbonTabGroup
        '
        Me.objTTSInspectorTaskRibbonTabGroup.Caption = "Personal TimeSeet SP"
        Me.objTTSInspectorTaskRibbonTabGroup.Controls.Add(Me.objPTSInspectorTaskRibbonTabGroupBox)
        Me.objTTSInspectorTaskRibbonTabGroup.Id = "adxRibbonGroup_f095242a832c490a952833c92d42c489"
        Me.objTTSInspectorTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSInspectorTaskRibbonTabGroup.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'objPTSInspectorTaskRibbonTabGroupBox
        '
        Me.objPTSInspectorTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIT)
        Me.objPTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportIT)
        Me.objPTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIT)
        Me.objPTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagIT)
        Me.objPTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdOpenIT)
        Me.objPTSInspectorTaskRibbonTabGroupBox.Id = "adxRibbonBox_fbe498d81c334e0aae45b3a7fd8498e0"
        Me.objPTSInspectorTaskRibbonTabGroupBox.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsIT
        '
        Me.cmdStaticFieldsIT.Caption = "All Fields"
        Me.cmdStaticFieldsIT.Id = "adxRibbonButton_90fa31aac6524019ba1a7ab232eb7dc3"
        Me.cmdStaticFieldsIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportIT
        '
        Me.cmdReportIT.Caption = "Publish"
        Me.cmdReportIT.Id = "adxRibbonButton_739166d43cdc424d9016ad144ae54f43"
        Me.cmdReportIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdWithdrawReportIT
        '
        Me.cmdWithdrawReportIT.Caption = "Withdraw"
        Me.cmdWithdrawReportIT.Id = "adxRibbonButton_db2ee6f094584edbabc15ca67cec0c3b"
        Me.cmdWithdrawReportIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagIT
        '
        Me.cmdUntagIT.Caption = "Untag"
        Me.cmdUntagIT.Id = "adxRibbonButton_f5403d7b91d8421ab3494b9dfd468a77"
        Me.cmdUntagIT.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenIT
        '
        Me.cmdOpenIT.Caption = "Open"
        Me.cmdOpenIT.Id = "adxRibbonButton_ac3261e220184847a871070a41c8d40f"
        Me.cmdOpenIT.ImageMso = "WebPagePreview"
        Me.cmdOpenIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'objPTSExplorerCalTableRibbonTab
        '
        Me.objPTSExplorerCalTableRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalTableRibbonTab.Controls.Add(Me.objPTSExplorerCalTableRibbonTabGroup)
        Me.objPTSExplorerCalTableRibbonTab.Id = "adxRibbonTab_9bf838d8d02b49d5903562ce4d0fd4df"
        Me.objPTSExplorerCalTableRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalTableRibbonTabGroup
        '
        Me.objPTSExplorerCalTableRibbonTabGroup.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalTableRibbonTabGroup.Controls.Add(Me.objPTSExplorerCalTableRibbonTabGroupBox)
        Me.objPTSExplorerCalTableRibbonTabGroup.Id = "adxRibbonGroup_57fe6809bec0489caa28fd5bdbfbf1c2"
        Me.objPTSExplorerCalTableRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objPTSExplorerCalTableRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalTableRibbonTabGroupBox
        '
        Me.objPTSExplorerCalTableRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSettingsAT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdUntagECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdOpenECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReviewECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.dnViewsECT)
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Id = "adxRibbonBox_8f5f24ab03a247589bd0167d9c4c5af7"
        Me.objPTSExplorerCalTableRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSettingsAT
        '
        Me.cmdSettingsAT.Caption = "My Settings"
        Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT1)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMappingAppointmentAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMappingTaskAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyProjectsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyTasksAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdCustomFieldsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdManagersAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdFormOptionsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdAdvancedOptionsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyReportingOptionsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdTemplatesAT)
        Me.cmdSettingsAT.Controls.Add(Me.AdxRibbonMenuSeparator3)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSearchAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSummaryReportsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdStatisticsReportedAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT2)
        Me.cmdSettingsAT.Controls.Add(Me.cmdHelpTopicsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdLicenseAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdKBAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdVideoTutorialsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdCheckUpdatesAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdVisitHomepageAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdAboutAT)
        Me.cmdSettingsAT.Id = "adxRibbonMenu_b3e440fbefc2460ea1d34f53c2c05d5b"
        Me.cmdSettingsAT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptAT1
        '
        Me.cmdSeptAT1.Caption = "Settings"
        Me.cmdSeptAT1.Id = "adxRibbonMenuSeparator_bb4d85bac7b04556a655446c7b443b29"
        Me.cmdSeptAT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingAppointmentAT
        '
        Me.cmdMappingAppointmentAT.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdMappingAppointmentAT.Id = "adxRibbonButton_7b8d137eff8d4cab80ae2db0dc2fde44"
        Me.cmdMappingAppointmentAT.ImageMso = "DesignXml"
        Me.cmdMappingAppointmentAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingAppointmentAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingTaskAT
        '
        Me.cmdMappingTaskAT.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdMappingTaskAT.Id = "adxRibbonButton_31ffde70ce184745827026ce72d9ee1e"
        Me.cmdMappingTaskAT.ImageMso = "DesignXml"
        Me.cmdMappingTaskAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingTaskAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsAT
        '
        Me.cmdMyProjectsAT.Caption = "My Projects List"
        Me.cmdMyProjectsAT.Id = "adxRibbonButton_3c3659fdd15b4972a2167c7ae69e6395"
        Me.cmdMyProjectsAT.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyTasksAT
        '
        Me.cmdMyTasksAT.Caption = "My Activities List"
        Me.cmdMyTasksAT.Id = "adxRibbonButton_5886ea6474064d6e8a20c8622b8d7439"
        Me.cmdMyTasksAT.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyTasksAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyTasksAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCustomFieldsAT
        '
        Me.cmdCustomFieldsAT.Caption = "Custom Fields"
        Me.cmdCustomFieldsAT.Id = "adxRibbonButton_f52f31fc94184f28a3d9f0e827484fb5"
        Me.cmdCustomFieldsAT.ImageMso = "FieldsManage"
        Me.cmdCustomFieldsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFieldsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdManagersAT
        '
        Me.cmdManagersAT.Caption = "Managers List"
        Me.cmdManagersAT.Id = "adxRibbonButton_945f0d7a6d5442dba877ccddcd7965dd"
        Me.cmdManagersAT.ImageMso = "AddOrRemoveAttendees"
        Me.cmdManagersAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdManagersAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdFormOptionsAT
        '
        Me.cmdFormOptionsAT.Caption = "Form Options"
        Me.cmdFormOptionsAT.Id = "adxRibbonButton_081a3d4b4f53484db8a09c17aa95dc77"
        Me.cmdFormOptionsAT.ImageMso = "AccessFormWizard"
        Me.cmdFormOptionsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptionsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdvancedOptionsAT
        '
        Me.cmdAdvancedOptionsAT.Caption = "Advanced Options"
        Me.cmdAdvancedOptionsAT.Id = "adxRibbonButton_b4da0d646b094c0ebe0c9d3a413a39b1"
        Me.cmdAdvancedOptionsAT.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptionsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptionsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsAT
        '
        Me.cmdMyReportingOptionsAT.Caption = "Reporting Options"
        Me.cmdMyReportingOptionsAT.Id = "adxRibbonButton_e20c8432ca394f77b92537b02358f28a"
        Me.cmdMyReportingOptionsAT.ImageMso = "GanttDataImport"
        Me.cmdMyReportingOptionsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesAT
        '
        Me.cmdTemplatesAT.Caption = "Templates Manager"
        Me.cmdTemplatesAT.Id = "adxRibbonButton_b9887c3199364bd6ba0edd677bfabefe"
        Me.cmdTemplatesAT.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonMenuSeparator3
        '
        Me.AdxRibbonMenuSeparator3.Caption = "Tools"
        Me.AdxRibbonMenuSeparator3.Id = "adxRibbonMenuSeparator_b5550337cafc4ff8ba55d5ef79a778af"
        Me.AdxRibbonMenuSeparator3.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchAT
        '
        Me.cmdSearchAT.Caption = "Search TimeSheets in SharePoint"
        Me.cmdSearchAT.Id = "adxRibbonButton_ea11b37928fb4849a38a7a179a24e611"
        Me.cmdSearchAT.ImageMso = "RulesInspector"
        Me.cmdSearchAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsAT
        '
        Me.cmdSummaryReportsAT.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReportsAT.Id = "adxRibbonButton_e24ccff4b43b4d83ae372888ecf6dbaf"
        Me.cmdSummaryReportsAT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedAT
        '
        Me.cmdStatisticsReportedAT.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedAT.Id = "adxRibbonButton_a0d8d36ca07a49fe8c6857e485d430c5"
        Me.cmdStatisticsReportedAT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptAT2
        '
        Me.cmdSeptAT2.Caption = "Other Information"
        Me.cmdSeptAT2.Id = "adxRibbonMenuSeparator_e50ff3ad642d44a7865eef593bc5a407"
        Me.cmdSeptAT2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsAT
        '
        Me.cmdHelpTopicsAT.Caption = "Help Topics"
        Me.cmdHelpTopicsAT.Id = "adxRibbonButton_601fbcf0bd41471f9f081bbb2c107bfe"
        Me.cmdHelpTopicsAT.ImageMso = "Help"
        Me.cmdHelpTopicsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdLicenseAT
        '
        Me.cmdLicenseAT.Caption = "License Information"
        Me.cmdLicenseAT.Id = "adxRibbonButton_a142fe7f9b2844c4b45d14e6b695db88"
        Me.cmdLicenseAT.ImageMso = "NeedPassword"
        Me.cmdLicenseAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicenseAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBAT
        '
        Me.cmdKBAT.Caption = "Knowledgebase Site"
        Me.cmdKBAT.Id = "adxRibbonButton_2b276aa8dea2484bab2c97073a5ea3e9"
        Me.cmdKBAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsAT
        '
        Me.cmdVideoTutorialsAT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsAT.Id = "adxRibbonButton_17ac75fa226042fcbdf46a7af9a65c97"
        Me.cmdVideoTutorialsAT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesAT
        '
        Me.cmdCheckUpdatesAT.Caption = "Check Updates"
        Me.cmdCheckUpdatesAT.Id = "adxRibbonButton_ea801e8af6504002b6edb5744fe89581"
        Me.cmdCheckUpdatesAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageAT
        '
        Me.cmdVisitHomepageAT.Caption = "Visit Home page"
        Me.cmdVisitHomepageAT.Id = "adxRibbonButton_86ebb8d1dfe64b79acb309419cf38cab"
        Me.cmdVisitHomepageAT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutAT
        '
        Me.cmdAboutAT.Caption = "About Personal TimeSheet"
        Me.cmdAboutAT.Id = "adxRibbonButton_e19dd42fc4c44e4b9d564ee7e1d26634"
        Me.cmdAboutAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsECT
        '
        Me.cmdStaticFieldsECT.Caption = "All Fields"
        Me.cmdStaticFieldsECT.Id = "adxRibbonButton_989382abf2c84fbf9d7b137d45aa1fe5"
        Me.cmdStaticFieldsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportECT
        '
        Me.cmdReportECT.Caption = "Publish"
        Me.cmdReportECT.Id = "adxRibbonButton_46292c12e34c467c8b28244538e7d12d"
        Me.cmdReportECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchECT
        '
        Me.cmdReportBatchECT.Caption = "Group Publish..."
        Me.cmdReportBatchECT.Controls.Add(Me.cmdReportBatchMenuECT)
        Me.cmdReportBatchECT.Id = "adxRibbonSplitButton_ea7cccf1be854098a9de49bf20ae8911"
        Me.cmdReportBatchECT.ImageMso = "GroupExport"
        Me.cmdReportBatchECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchMenuECT
        '
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishTodayECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishYesterdayECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishThisWeekECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishLastWeekECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishThisMonthECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishLastMonthECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishThisQuarterECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishLastQuarterECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishThisYearECT)
        Me.cmdReportBatchMenuECT.Controls.Add(Me.cmdPublishLastYearECT)
        Me.cmdReportBatchMenuECT.Id = "adxRibbonMenu_1750871be70146feb2ac5cfba1667259"
        Me.cmdReportBatchMenuECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchMenuECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishTodayECT
        '
        Me.cmdPublishTodayECT.Caption = "Today"
        Me.cmdPublishTodayECT.Id = "adxRibbonButton_9ac1d51bf6bd43eeb11fea2482bef438"
        Me.cmdPublishTodayECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishYesterdayECT
        '
        Me.cmdPublishYesterdayECT.Caption = "Yesterday"
        Me.cmdPublishYesterdayECT.Id = "adxRibbonButton_d43860869c0d48ffa5024e181c213014"
        Me.cmdPublishYesterdayECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisWeekECT
        '
        Me.cmdPublishThisWeekECT.Caption = "This Week"
        Me.cmdPublishThisWeekECT.Id = "adxRibbonButton_e299d168f4044e469854d3fa833102f4"
        Me.cmdPublishThisWeekECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastWeekECT
        '
        Me.cmdPublishLastWeekECT.Caption = "Last Week"
        Me.cmdPublishLastWeekECT.Id = "adxRibbonButton_81718c0264d5453c93bd1db952cef452"
        Me.cmdPublishLastWeekECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisMonthECT
        '
        Me.cmdPublishThisMonthECT.Caption = "This Month"
        Me.cmdPublishThisMonthECT.Id = "adxRibbonButton_f478d7ec44694f6697aaec2634cfdc3b"
        Me.cmdPublishThisMonthECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastMonthECT
        '
        Me.cmdPublishLastMonthECT.Caption = "Last Month"
        Me.cmdPublishLastMonthECT.Id = "adxRibbonButton_6b03b0ff5bda42a480bedb6ff2846930"
        Me.cmdPublishLastMonthECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisQuarterECT
        '
        Me.cmdPublishThisQuarterECT.Caption = "This Quarter"
        Me.cmdPublishThisQuarterECT.Id = "adxRibbonButton_1206cc4a569b4e519eb8d8783bf4b6a1"
        Me.cmdPublishThisQuarterECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastQuarterECT
        '
        Me.cmdPublishLastQuarterECT.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterECT.Id = "adxRibbonButton_c0f2b376aecc460889ab325866e83102"
        Me.cmdPublishLastQuarterECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisYearECT
        '
        Me.cmdPublishThisYearECT.Caption = "This Year"
        Me.cmdPublishThisYearECT.Id = "adxRibbonButton_59304228a55547d085897a38bf1c9572"
        Me.cmdPublishThisYearECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastYearECT
        '
        Me.cmdPublishLastYearECT.Caption = "Last Year"
        Me.cmdPublishLastYearECT.Id = "adxRibbonButton_1d4852d6595c4af4a23b043e5fd8c359"
        Me.cmdPublishLastYearECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdWithdrawReportECT
        '
        Me.cmdWithdrawReportECT.Caption = "Withdraw"
        Me.cmdWithdrawReportECT.Id = "adxRibbonButton_2da2b80043334fd0b6cb61f04b9950eb"
        Me.cmdWithdrawReportECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUntagECT
        '
        Me.cmdUntagECT.Caption = "Untag"
        Me.cmdUntagECT.Id = "adxRibbonButton_e093145933114fb4a9ae4b555b0d181d"
        Me.cmdUntagECT.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenECT
        '
        Me.cmdOpenECT.Caption = "Open"
        Me.cmdOpenECT.Id = "adxRibbonButton_c466fe63f92149659b2fdd3a965ecd0d"
        Me.cmdOpenECT.ImageMso = "WebPagePreview"
        Me.cmdOpenECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReviewECT
        '
        Me.cmdReviewECT.Caption = "Review Published"
        Me.cmdReviewECT.Id = "adxRibbonButton_996a3b0054534f2e898336c8e4293c8b"
        Me.cmdReviewECT.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsECT
        '
        Me.dnViewsECT.Caption = "Current View"
        Me.dnViewsECT.Dynamic = True
        Me.dnViewsECT.Id = "adxRibbonMenu_35544bfdafe04e8fa7f2806f6d91734c"
        Me.dnViewsECT.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objPTSExplorerCalContextualRibbonTab
        '
        Me.objPTSExplorerCalContextualRibbonTab.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalContextualRibbonTab.Context = "Outlook.TabSetAppointment"
        Me.objPTSExplorerCalContextualRibbonTab.Controls.Add(Me.objPTSExplorerCalContextualRibbonTabGroup)
        Me.objPTSExplorerCalContextualRibbonTab.Id = "adxRibbonTab_615d546eb7174f5e92890fc3c82aca6d"
        Me.objPTSExplorerCalContextualRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalContextualRibbonTabGroup
        '
        Me.objPTSExplorerCalContextualRibbonTabGroup.Caption = "Personal TimeSheet SP"
        Me.objPTSExplorerCalContextualRibbonTabGroup.Controls.Add(Me.objPTSExplorerCalContextualRibbonTabGroupBox)
        Me.objPTSExplorerCalContextualRibbonTabGroup.Id = "adxRibbonGroup_285648b991dc4e988610fb1940f3a71d"
        Me.objPTSExplorerCalContextualRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objPTSExplorerCalContextualRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objPTSExplorerCalContextualRibbonTabGroupBox
        '
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSettingsCC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdUntagECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdOpenECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReviewECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.dnViewsECC)
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Id = "adxRibbonBox_24bd2ed97d4b4e439b7f2abcd976d516"
        Me.objPTSExplorerCalContextualRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSettingsCC
        '
        Me.cmdSettingsCC.Caption = "My Settings"
        Me.cmdSettingsCC.Controls.Add(Me.cmdSeptCC1)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMappingAppointmentCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMappingTaskCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyProjectsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyTasksCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdManagersListCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdCustomFieldsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdFormOptionsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyReportingOptionsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdAdvancedOptionsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdTemplatesCC)
        Me.cmdSettingsCC.Controls.Add(Me.AdxRibbonMenuSeparator1)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSearchCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSummaryReportsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdStatisticsReportedCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSeptCC2)
        Me.cmdSettingsCC.Controls.Add(Me.cmdHelpTopicsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdLicenseCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdVideoTutorialsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdCheckUpdatesCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdVisitHomepageCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdAboutCC)
        Me.cmdSettingsCC.Id = "adxRibbonMenu_99012c0e626846c5b7de46246d0585ca"
        Me.cmdSettingsCC.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptCC1
        '
        Me.cmdSeptCC1.Caption = "Settings"
        Me.cmdSeptCC1.Id = "adxRibbonMenuSeparator_2fbd8600e9c548dba29fe7ee95bcebd9"
        Me.cmdSeptCC1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingAppointmentCC
        '
        Me.cmdMappingAppointmentCC.Caption = "SharePoint Mapping - Appointment Fields"
        Me.cmdMappingAppointmentCC.Id = "adxRibbonButton_011e6b0db3f14d67a84246e39f2816bb"
        Me.cmdMappingAppointmentCC.ImageMso = "DesignXml"
        Me.cmdMappingAppointmentCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingAppointmentCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMappingTaskCC
        '
        Me.cmdMappingTaskCC.Caption = "SharePoint Mapping - Task Fields"
        Me.cmdMappingTaskCC.Id = "adxRibbonButton_fb0ad228df4f424792f1cc772f0681b1"
        Me.cmdMappingTaskCC.ImageMso = "DesignXml"
        Me.cmdMappingTaskCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMappingTaskCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsCC
        '
        Me.cmdMyProjectsCC.Caption = "My Projects List"
        Me.cmdMyProjectsCC.Id = "adxRibbonButton_69d85c7e1d184277bca3680db5a13a19"
        Me.cmdMyProjectsCC.ImageMso = "GroupProjectMove"
        Me.cmdMyProjectsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyTasksCC
        '
        Me.cmdMyTasksCC.Caption = "My Activities List"
        Me.cmdMyTasksCC.Id = "adxRibbonButton_b07c238ced12450a83561123be15720d"
        Me.cmdMyTasksCC.ImageMso = "NewTasksCurrentDate"
        Me.cmdMyTasksCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyTasksCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdManagersListCC
        '
        Me.cmdManagersListCC.Caption = "Managers List"
        Me.cmdManagersListCC.Id = "adxRibbonButton_5407a1795cf9497a938bfcc2a3b203bf"
        Me.cmdManagersListCC.ImageMso = "AddOrRemoveAttendees"
        Me.cmdManagersListCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdManagersListCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCustomFieldsCC
        '
        Me.cmdCustomFieldsCC.Caption = "Custom Fields"
        Me.cmdCustomFieldsCC.Id = "adxRibbonButton_b1c0491eb220443fb56dbfafd4e66be4"
        Me.cmdCustomFieldsCC.ImageMso = "FieldsManage"
        Me.cmdCustomFieldsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCustomFieldsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdFormOptionsCC
        '
        Me.cmdFormOptionsCC.Caption = "Form Options"
        Me.cmdFormOptionsCC.Id = "adxRibbonButton_b9ba68445ec8496291db744f2e2e68fa"
        Me.cmdFormOptionsCC.ImageMso = "AccessFormWizard"
        Me.cmdFormOptionsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdFormOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsCC
        '
        Me.cmdMyReportingOptionsCC.Caption = "Reporting Options"
        Me.cmdMyReportingOptionsCC.Id = "adxRibbonButton_df406d3b033744aa946e9d2ebeb2e638"
        Me.cmdMyReportingOptionsCC.ImageMso = "GanttDataImport"
        Me.cmdMyReportingOptionsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdvancedOptionsCC
        '
        Me.cmdAdvancedOptionsCC.Caption = "Advanced Options"
        Me.cmdAdvancedOptionsCC.Id = "adxRibbonButton_48409f9b27554ceea6cfa6c17ab1cf19"
        Me.cmdAdvancedOptionsCC.ImageMso = "ControlSetControlDefaults"
        Me.cmdAdvancedOptionsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdvancedOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesCC
        '
        Me.cmdTemplatesCC.Caption = "Templates Manager"
        Me.cmdTemplatesCC.Id = "adxRibbonButton_b2fcfe9c8e1645cd83e15050172c353e"
        Me.cmdTemplatesCC.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AdxRibbonMenuSeparator1
        '
        Me.AdxRibbonMenuSeparator1.Caption = "Tools"
        Me.AdxRibbonMenuSeparator1.Id = "adxRibbonMenuSeparator_c1969809d1684c84b5f77b2b0852c288"
        Me.AdxRibbonMenuSeparator1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchCC
        '
        Me.cmdSearchCC.Caption = "Search TimeSheets in SharePoint"
        Me.cmdSearchCC.Id = "adxRibbonButton_34eab037e39d413bb7dee481a815c20a"
        Me.cmdSearchCC.ImageMso = "RulesInspector"
        Me.cmdSearchCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsCC
        '
        Me.cmdSummaryReportsCC.Caption = "TimeSheet Summary Reports"
        Me.cmdSummaryReportsCC.Id = "adxRibbonButton_343582b9e86848b18094c1b587a4b8a0"
        Me.cmdSummaryReportsCC.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedCC
        '
        Me.cmdStatisticsReportedCC.Caption = "TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedCC.Id = "adxRibbonButton_cecf5adaf23f44cebfdb4020a4bde444"
        Me.cmdStatisticsReportedCC.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptCC2
        '
        Me.cmdSeptCC2.Caption = "Other Information"
        Me.cmdSeptCC2.Id = "adxRibbonMenuSeparator_c7a8ec5e6f5248e1931319082989365d"
        Me.cmdSeptCC2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsCC
        '
        Me.cmdHelpTopicsCC.Caption = "Help Topics"
        Me.cmdHelpTopicsCC.Id = "adxRibbonButton_4459f3b57d084d07ab7cd93bd547d982"
        Me.cmdHelpTopicsCC.ImageMso = "Help"
        Me.cmdHelpTopicsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdLicenseCC
        '
        Me.cmdLicenseCC.Caption = "License Information"
        Me.cmdLicenseCC.Id = "adxRibbonButton_39a394175d7c44b8933f23939dac18ba"
        Me.cmdLicenseCC.ImageMso = "NeedPassword"
        Me.cmdLicenseCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdLicenseCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsCC
        '
        Me.cmdVideoTutorialsCC.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsCC.Id = "adxRibbonButton_d2c027b0b387440faa77f8de149dbdd9"
        Me.cmdVideoTutorialsCC.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesCC
        '
        Me.cmdCheckUpdatesCC.Caption = "Check Updates"
        Me.cmdCheckUpdatesCC.Id = "adxRibbonButton_b04d34a210924113b6239f79c045d84a"
        Me.cmdCheckUpdatesCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageCC
        '
        Me.cmdVisitHomepageCC.Caption = "Visit Home page"
        Me.cmdVisitHomepageCC.Id = "adxRibbonButton_bfcdd86dd5484eb08f81e672353b5f28"
        Me.cmdVisitHomepageCC.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutCC
        '
        Me.cmdAboutCC.Caption = "About Personal TimeSheet"
        Me.cmdAboutCC.Id = "adxRibbonButton_276aaadb6a254c96bc4ee0389036e6b3"
        Me.cmdAboutCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsECC
        '
        Me.cmdStaticFieldsECC.Caption = "All Fields"
        Me.cmdStaticFieldsECC.Id = "adxRibbonButton_56c94b98b084443d8b6eaeb51152bd0c"
        Me.cmdStaticFieldsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportECC
        '
        Me.cmdReportECC.Caption = "Publish"
        Me.cmdReportECC.Id = "adxRibbonButton_ec22617137b749598960333bed10c4a1"
        Me.cmdReportECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchECC
        '
        Me.cmdReportBatchECC.Caption = "Group Publish"
        Me.cmdReportBatchECC.Controls.Add(Me.cmdReportBatchMenuECC)
        Me.cmdReportBatchECC.Id = "adxRibbonSplitButton_25399c0d85534ae59b781b0ac61724db"
        Me.cmdReportBatchECC.ImageMso = "GroupExport"
        Me.cmdReportBatchECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchMenuECC
        '
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishTodayECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishYesterdayECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishThisWeekECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishLastWeekECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishThisMonthECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishLastMonthECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishThisQuarterECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishLastQuarter)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishThisYearECC)
        Me.cmdReportBatchMenuECC.Controls.Add(Me.cmdPublishLastYearECC)
        Me.cmdReportBatchMenuECC.Id = "adxRibbonMenu_44fa65e27f6140bd86e63885b1d4d662"
        Me.cmdReportBatchMenuECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchMenuECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishTodayECC
        '
        Me.cmdPublishTodayECC.Caption = "Today"
        Me.cmdPublishTodayECC.Id = "adxRibbonButton_dcf6ad25889246cbb7cd6e29d42a5bf9"
        Me.cmdPublishTodayECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishYesterdayECC
        '
        Me.cmdPublishYesterdayECC.Caption = "Yesterday"
        Me.cmdPublishYesterdayECC.Id = "adxRibbonButton_4a4febf7d1604d62badee4f3a2aa8863"
        Me.cmdPublishYesterdayECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisWeekECC
        '
        Me.cmdPublishThisWeekECC.Caption = "This Week"
        Me.cmdPublishThisWeekECC.Id = "adxRibbonButton_c57e53ee4ae84cf08002bbf7edbe7ca1"
        Me.cmdPublishThisWeekECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastWeekECC
        '
        Me.cmdPublishLastWeekECC.Caption = "Last Week"
        Me.cmdPublishLastWeekECC.Id = "adxRibbonButton_ab61e9e18bae4644b7056952eece15f7"
        Me.cmdPublishLastWeekECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisMonthECC
        '
        Me.cmdPublishThisMonthECC.Caption = "This Month"
        Me.cmdPublishThisMonthECC.Id = "adxRibbonButton_dd2d8676f11945caa445bbbe50412277"
        Me.cmdPublishThisMonthECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastMonthECC
        '
        Me.cmdPublishLastMonthECC.Caption = "Last Month"
        Me.cmdPublishLastMonthECC.Id = "adxRibbonButton_97254041b2ef4f999a00c26658047673"
        Me.cmdPublishLastMonthECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisQuarterECC
        '
        Me.cmdPublishThisQuarterECC.Caption = "This Quarter"
        Me.cmdPublishThisQuarterECC.Id = "adxRibbonButton_d8f826bd920140d98bb04853dd7861c0"
        Me.cmdPublishThisQuarterECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastQuarter
        '
        Me.cmdPublishLastQuarter.Caption = "Last Quarter"
        Me.cmdPublishLastQuarter.Id = "adxRibbonButton_961ceab0993641d5a3b962ead3285912"
        Me.cmdPublishLastQuarter.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarter.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishThisYearECC
        '
        Me.cmdPublishThisYearECC.Caption = "This Year"
        Me.cmdPublishThisYearECC.Id = "adxRibbonButton_649638473c80494a8ac83998958b40ab"
        Me.cmdPublishThisYearECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdPublishLastYearECC
        '
        Me.cmdPublishLastYearECC.Caption = "Last Year"
        Me.cmdPublishLastYearECC.Id = "adxRibbonButton_f158ee4208834908a3f5e3a4cdf367ce"
        Me.cmdPublishLastYearECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdWithdrawReportECC
        '
        Me.cmdWithdrawReportECC.Caption = "Withdraw"
        Me.cmdWithdrawReportECC.Id = "adxRibbonButton_31c82aa3e97e4ad6bd45a61fb5f2d5ee"
        Me.cmdWithdrawReportECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUntagECC
        '
        Me.cmdUntagECC.Caption = "Untag"
        Me.cmdUntagECC.Id = "adxRibbonButton_074e3970b8d54f91a429d808089ef989"
        Me.cmdUntagECC.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenECC
        '
        Me.cmdOpenECC.Caption = "Open"
        Me.cmdOpenECC.Id = "adxRibbonButton_bacc1585b66f44498d3bdeee9147dc54"
        Me.cmdOpenECC.ImageMso = "WebPagePreview"
        Me.cmdOpenECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReviewECC
        '
        Me.cmdReviewECC.Caption = "Review Published"
        Me.cmdReviewECC.Id = "adxRibbonButton_94484dd49de344e990c6e51df1784b60"
        Me.cmdReviewECC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsECC
        '
        Me.dnViewsECC.Caption = "Current View"
        Me.dnViewsECC.Dynamic = True
        Me.dnViewsECC.Id = "adxRibbonMenu_4c7e0fab368a4967af753a731d0bac47"
        Me.dnViewsECC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'FM
        '
        Me.FM.Items.Add(Me.AppointmentForm)
        Me.FM.Items.Add(Me.TaskForm)
        Me.FM.Items.Add(Me.AppointmentPreviewForm)
        Me.FM.Items.Add(Me.TaskPreviewForm)
        Me.FM.SetOwner(Me)
        '
        'AppointmentForm
        '
        Me.AppointmentForm.AlwaysShowHeader = True
        Me.AppointmentForm.Cached = AddinExpress.OL.ADXOlCachingStrategy.OneInstanceForAllFolders
        Me.AppointmentForm.FormClassName = "PeldeNor.PersonalTimeSheetAddinSP.adxAppointmentForm"
        Me.AppointmentForm.InspectorAllowedDropRegions = CType(31, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.AppointmentForm.InspectorItemTypes = CType(6, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.AppointmentForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.AppointmentForm.IsDragDropAllowed = True
        Me.AppointmentForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.AppointmentForm.UseOfficeThemeForBackground = False
        '
        'TaskForm
        '
        Me.TaskForm.AlwaysShowHeader = True
        Me.TaskForm.Cached = AddinExpress.OL.ADXOlCachingStrategy.OneInstanceForAllFolders
        Me.TaskForm.FormClassName = "PeldeNor.PersonalTimeSheetAddinSP.adxTaskForm"
        Me.TaskForm.InspectorAllowedDropRegions = CType(31, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.TaskForm.InspectorItemTypes = CType(2048, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.TaskForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.TaskForm.IsDragDropAllowed = True
        Me.TaskForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.TaskForm.UseOfficeThemeForBackground = False
        '
        'AppointmentPreviewForm
        '
        Me.AppointmentPreviewForm.AlwaysShowHeader = True
        Me.AppointmentPreviewForm.Cached = AddinExpress.OL.ADXOlCachingStrategy.OneInstanceForAllFolders
        Me.AppointmentPreviewForm.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.AppointmentPreviewForm.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
        Me.AppointmentPreviewForm.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AppointmentPreviewForm.FormClassName = "PeldeNor.PersonalTimeSheetAddinSP.adxAppointmentPreviewFormSP"
        Me.AppointmentPreviewForm.UseOfficeThemeForBackground = False
        '
        'TaskPreviewForm
        '
        Me.TaskPreviewForm.AlwaysShowHeader = True
        Me.TaskPreviewForm.Cached = AddinExpress.OL.ADXOlCachingStrategy.OneInstanceForAllFolders
        Me.TaskPreviewForm.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.TaskPreviewForm.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olTaskItem
        Me.TaskPreviewForm.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.TaskPreviewForm.FormClassName = "PeldeNor.PersonalTimeSheetAddinSP.adxTaskPreviewFormSP"
        Me.TaskPreviewForm.UseOfficeThemeForBackground = False
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Personal TimeSheet SP Add-in"
        Me.Description = "Prepare timesheet and project deliverables in Outlook and publish to SharePoint"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

End Class
