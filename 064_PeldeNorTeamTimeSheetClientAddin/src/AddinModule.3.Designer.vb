Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.TTSClientSettingsMenu = New AddinExpress.MSO.ADXBackstageView(Me.components)
        Me.TTSClientSettingsTab = New AddinExpress.MSO.ADXBackstageTab(Me.components)
        Me.GroupTTSSettingsToolsClient1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
        Me.cmdMyProjectsTasks1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdMyLocalSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdMyReportingOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdSummaryReports1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdStatisticsReported1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdHelpTopics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVideoTutorials1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdCheckUpdates1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdVisitHomepage1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdAbout1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.cmdProjectDataSource1 = New AddinExpress.MSO.ADXBackstageRegularButton(Me.components)
        Me.cmdSyncProjectSettings1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
        Me.objTTSExplorerCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSExplorerCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSExplorerCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptA1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdProjectDataSourceA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsTasksA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyLocalSettingsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSearchA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptA2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdSyncProjectSettingsEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsEC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.objTTSExplorerTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSExplorerTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSExplorerTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdProjectDataSourceT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsTasksT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyLocalSettingsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSearchT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdSyncProjectSettingsET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsET = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objTTSInspectorCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSInspectorCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSInspectorCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objTTSInspectorTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSInspectorTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSInspectorTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objTTSExplorerCalTableRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSExplorerCalTableRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSExplorerCalTableRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptAT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdProjectDataSourceAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsTasksAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyLocalSettingsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSearchAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptAT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdSyncProjectSettingsECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objTTSExplorerCalContextualRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTSExplorerCalContextualRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdSettingsCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdSeptCC1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdProjectDataSourceCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyProjectsTasksCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyLocalSettingsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdMyReportingOptionsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSearchCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsReportedCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSeptCC2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdHelpTopicsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdSyncProjectSettingsECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.AppointmentForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AppointmentPreviewForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskPreviewForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        '
        'TTSClientSettingsMenu
        '
        Me.TTSClientSettingsMenu.Controls.Add(Me.TTSClientSettingsTab)
        Me.TTSClientSettingsMenu.Id = "adxBackstageView_b300f8f294d84d918dc0177c7f256f31"
        Me.TTSClientSettingsMenu.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'TTSClientSettingsTab
        '
        Me.TTSClientSettingsTab.Caption = "Team TimeSheet Client SP"
        Me.TTSClientSettingsTab.FirstColumn.Add(Me.GroupTTSSettingsToolsClient1)
        Me.TTSClientSettingsTab.Id = "adxBackstageTab_b3fdba70ba384f5483acd51ae017af00"
        Me.TTSClientSettingsTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'GroupTTSSettingsToolsClient1
        '
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdMyProjectsTasks1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdMyLocalSettings1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdMyReportingOptions1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdSummaryReports1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdStatisticsReported1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdHelpTopics1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdVideoTutorials1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdCheckUpdates1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdVisitHomepage1)
        Me.GroupTTSSettingsToolsClient1.BottomItems.Add(Me.cmdAbout1)
        Me.GroupTTSSettingsToolsClient1.Caption = "My Tools"
        Me.GroupTTSSettingsToolsClient1.Id = "adxBackstageGroup_5e8ed518347648cfa1464d3170d46326"
        Me.GroupTTSSettingsToolsClient1.PrimaryItem.Add(Me.cmdProjectDataSource1)
        Me.GroupTTSSettingsToolsClient1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.GroupTTSSettingsToolsClient1.TopItems.Add(Me.cmdSyncProjectSettings1)
        '
        'cmdMyProjectsTasks1
        '
        Me.cmdMyProjectsTasks1.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasks1.Id = "adxBackstageGroupButton_927f76af9a7c4488b3298bd403334d76"
        Me.cmdMyProjectsTasks1.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasks1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasks1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdMyProjectsTasks1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdMyLocalSettings1
        '
        Me.cmdMyLocalSettings1.Caption = "My Local Settings"
        Me.cmdMyLocalSettings1.Id = "adxBackstageGroupButton_6fac28972468422b993bd962ba79d9d8"
        Me.cmdMyLocalSettings1.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettings1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdMyLocalSettings1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdMyReportingOptions1
        '
        Me.cmdMyReportingOptions1.Caption = "My Reporting Options"
        Me.cmdMyReportingOptions1.Id = "adxBackstageGroupButton_5633fac403ab4ef0b9ba9ded64f48006"
        Me.cmdMyReportingOptions1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptions1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdMyReportingOptions1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdSummaryReports1
        '
        Me.cmdSummaryReports1.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReports1.Id = "adxBackstageGroupButton_b6ca0eda9c9644b696a81154ace0524d"
        Me.cmdSummaryReports1.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReports1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReports1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSummaryReports1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdStatisticsReported1
        '
        Me.cmdStatisticsReported1.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReported1.Id = "adxBackstageGroupButton_1d6d4f13e148433bb2db913135b9868b"
        Me.cmdStatisticsReported1.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReported1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReported1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStatisticsReported1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdHelpTopics1
        '
        Me.cmdHelpTopics1.Caption = "Help Topics"
        Me.cmdHelpTopics1.Id = "adxBackstageGroupButton_f901f87209f345d8954622b3f0c320dc"
        Me.cmdHelpTopics1.ImageMso = "Help"
        Me.cmdHelpTopics1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopics1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdHelpTopics1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdVideoTutorials1
        '
        Me.cmdVideoTutorials1.Caption = "Video Tutorials"
        Me.cmdVideoTutorials1.Id = "adxBackstageGroupButton_1a95960dd8c549d9917dbfac3419049f"
        Me.cmdVideoTutorials1.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorials1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorials1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdVideoTutorials1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdCheckUpdates1
        '
        Me.cmdCheckUpdates1.Caption = "Check Updates"
        Me.cmdCheckUpdates1.Id = "adxBackstageGroupButton_f2334acf3e1946309b2fa9770e40725f"
        Me.cmdCheckUpdates1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdates1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdCheckUpdates1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdVisitHomepage1
        '
        Me.cmdVisitHomepage1.Caption = "Visit Home page"
        Me.cmdVisitHomepage1.Id = "adxBackstageGroupButton_adcf0d041f264c3bb7cf073cf4699a4b"
        Me.cmdVisitHomepage1.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepage1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepage1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdVisitHomepage1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdAbout1
        '
        Me.cmdAbout1.Caption = "About Team TimeSheet"
        Me.cmdAbout1.Id = "adxBackstageGroupButton_d604cbf02d674cc482d20d3b7d831104"
        Me.cmdAbout1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAbout1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdAbout1.Style = CType(2, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'cmdProjectDataSource1
        '
        Me.cmdProjectDataSource1.Caption = "My Project Data Source"
        Me.cmdProjectDataSource1.Id = "adxBackstageRegularButton_f2935337143f43cfa8f6e733e771a70b"
        Me.cmdProjectDataSource1.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSource1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSource1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncProjectSettings1
        '
        Me.cmdSyncProjectSettings1.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettings1.Id = "adxBackstageGroupButton_f457d4b6a23544728023853d164414fc"
        Me.cmdSyncProjectSettings1.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettings1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettings1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncProjectSettings1.Style = CType(1, AddinExpress.MSO.ADXBackstageGroupButtonStyle)
        '
        'objTTSExplorerCalRibbonTab
        '
        Me.objTTSExplorerCalRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalRibbonTab.Controls.Add(Me.objTTSExplorerCalRibbonTabGroup)
        Me.objTTSExplorerCalRibbonTab.Id = "adxRibbonTab_0b17b41dc73b498ba1b8d6b2b1b21b0c"
        Me.objTTSExplorerCalRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalRibbonTabGroup
        '
        Me.objTTSExplorerCalRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalRibbonTabGroup.Controls.Add(Me.objTTSExplorerCalRibbonTabGroupBox)
        Me.objTTSExplorerCalRibbonTabGroup.Id = "adxRibbonGroup_8e81df0e9fee4e6e889eb7855e09e6d5"
        Me.objTTSExplorerCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSExplorerCalRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalRibbonTabGroupBox
        '
        Me.objTTSExplorerCalRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSettingsA)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdOpenEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdRevewEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Controls.Add(Me.dnViewsEC)
        Me.objTTSExplorerCalRibbonTabGroupBox.Id = "adxRibbonBox_a20e9b4a619a4f02ada2b64511c47b39"
        Me.objTTSExplorerCalRibbonTabGroupBox.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSettingsA
        '
        Me.cmdSettingsA.Caption = "My Settings"
        Me.cmdSettingsA.Controls.Add(Me.cmdSeptA1)
        Me.cmdSettingsA.Controls.Add(Me.cmdProjectDataSourceA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSyncProjectSettingsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMyProjectsTasksA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMyLocalSettingsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdMyReportingOptionsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSearchA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSummaryReportsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdStatisticsReportedA)
        Me.cmdSettingsA.Controls.Add(Me.cmdSeptA2)
        Me.cmdSettingsA.Controls.Add(Me.cmdHelpTopicsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdVideoTutorialsA)
        Me.cmdSettingsA.Controls.Add(Me.cmdCheckUpdatesA)
        Me.cmdSettingsA.Controls.Add(Me.cmdVisitHomepageA)
        Me.cmdSettingsA.Controls.Add(Me.cmdAboutA)
        Me.cmdSettingsA.Id = "adxRibbonMenu_a8556ba1addc4437a9cd74cecfabf983"
        Me.cmdSettingsA.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSettingsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptA1
        '
        Me.cmdSeptA1.Caption = "My Tools"
        Me.cmdSeptA1.Id = "adxRibbonMenuSeparator_5df105eeda8e46b982ef5353da327187"
        Me.cmdSeptA1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProjectDataSourceA
        '
        Me.cmdProjectDataSourceA.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceA.Id = "adxRibbonButton_b3c17dc8343e4d06a2c0c29c05959577"
        Me.cmdProjectDataSourceA.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncProjectSettingsA
        '
        Me.cmdSyncProjectSettingsA.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsA.Id = "adxRibbonButton_24139753403540ee86d22f65409f01c0"
        Me.cmdSyncProjectSettingsA.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyProjectsTasksA
        '
        Me.cmdMyProjectsTasksA.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksA.Id = "adxRibbonButton_520c29d618344c12bac5751754ceecbb"
        Me.cmdMyProjectsTasksA.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyLocalSettingsA
        '
        Me.cmdMyLocalSettingsA.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsA.Id = "adxRibbonButton_28e78138faaf4ce7bcc26c0be785bca1"
        Me.cmdMyLocalSettingsA.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyReportingOptionsA
        '
        Me.cmdMyReportingOptionsA.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsA.Id = "adxRibbonButton_67a0388287b0423eb57b6da41f581cf0"
        Me.cmdMyReportingOptionsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchA
        '
        Me.cmdSearchA.Caption = "Search My TimeSheets in SharePoint"
        Me.cmdSearchA.Id = "adxRibbonButton_fc1e6c97deda46e68f6722883780c827"
        Me.cmdSearchA.ImageMso = "RulesInspector"
        Me.cmdSearchA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsA
        '
        Me.cmdSummaryReportsA.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsA.Id = "adxRibbonButton_a7a2274d2c9a496db59b47dc0682fffb"
        Me.cmdSummaryReportsA.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsReportedA
        '
        Me.cmdStatisticsReportedA.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedA.Id = "adxRibbonButton_11d2876ad3bf4c759b8d0fd31f1bded4"
        Me.cmdStatisticsReportedA.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSeptA2
        '
        Me.cmdSeptA2.Caption = "Other Information"
        Me.cmdSeptA2.Id = "adxRibbonMenuSeparator_509477863f4c45c192a39683c46d14fc"
        Me.cmdSeptA2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdHelpTopicsA
        '
        Me.cmdHelpTopicsA.Caption = "Help Topics"
        Me.cmdHelpTopicsA.Id = "adxRibbonButton_bfdb1f000a47406ab4d9b76308300381"
        Me.cmdHelpTopicsA.ImageMso = "Help"
        Me.cmdHelpTopicsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTutorialsA
        '
        Me.cmdVideoTutorialsA.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsA.Id = "adxRibbonButton_27492107714b4de49eedb99caebd878a"
        Me.cmdVideoTutorialsA.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdatesA
        '
        Me.cmdCheckUpdatesA.Caption = "Check Updates"
        Me.cmdCheckUpdatesA.Id = "adxRibbonButton_d8d9caa130fa46909c0046fd6d3d5658"
        Me.cmdCheckUpdatesA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVisitHomepageA
        '
        Me.cmdVisitHomepageA.Caption = "Visit Home page"
        Me.cmdVisitHomepageA.Id = "adxRibbonButton_f928f3b8ea374cacad076f5134f5939b"
        Me.cmdVisitHomepageA.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutA
        '
        Me.cmdAboutA.Caption = "About Team TimeSheet"
        Me.cmdAboutA.Id = "adxRibbonButton_fcf2250114eb46df9c249e19338bd6c0"
        Me.cmdAboutA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutA.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsEC
        '
        Me.cmdStaticFieldsEC.Caption = "All Fields..."
        Me.cmdStaticFieldsEC.Id = "adxRibbonButton_824617c502194186b39c0c982c7abf40"
        Me.cmdStaticFieldsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportEC
        '
        Me.cmdReportEC.Caption = "Publish"
        Me.cmdReportEC.Id = "adxRibbonButton_d46d054a8850412c871a58e87e32096f"
        Me.cmdReportEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchEC
        '
        Me.cmdReportBatchEC.Caption = "Group Publish"
        Me.cmdReportBatchEC.Controls.Add(Me.cmdPublishMenuEC)
        Me.cmdReportBatchEC.Id = "adxRibbonSplitButton_03804aa44b9d4569aca20dde68c4ed5c"
        Me.cmdReportBatchEC.ImageMso = "GroupExport"
        Me.cmdReportBatchEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdPublishMenuEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishTodayEC
        '
        Me.cmdPublishTodayEC.Caption = "Today"
        Me.cmdPublishTodayEC.Id = "adxRibbonButton_23b00403481a414a9dc801e548cbd89e"
        Me.cmdPublishTodayEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishYesterday
        '
        Me.cmdPublishYesterday.Caption = "Yesterday"
        Me.cmdPublishYesterday.Id = "adxRibbonButton_f27ca53409974095a08942941d5ce9d7"
        Me.cmdPublishYesterday.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterday.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisWeekEC
        '
        Me.cmdPublishThisWeekEC.Caption = "This Week"
        Me.cmdPublishThisWeekEC.Id = "adxRibbonButton_5666db0e04ee4e6498589644d9e907a9"
        Me.cmdPublishThisWeekEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastWeekEC
        '
        Me.cmdPublishLastWeekEC.Caption = "Last Week"
        Me.cmdPublishLastWeekEC.Id = "adxRibbonButton_4671c4df3dc743faab9e82ef30fd1455"
        Me.cmdPublishLastWeekEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisMonthEC
        '
        Me.cmdPublishThisMonthEC.Caption = "This Month"
        Me.cmdPublishThisMonthEC.Id = "adxRibbonButton_56f73970ab3b486084fb56d16d75693b"
        Me.cmdPublishThisMonthEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastMonthEC
        '
        Me.cmdPublishLastMonthEC.Caption = "Last Month"
        Me.cmdPublishLastMonthEC.Id = "adxRibbonButton_7d019107773142d59db7d7c271439f07"
        Me.cmdPublishLastMonthEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisQuarterEC
        '
        Me.cmdPublishThisQuarterEC.Caption = "This Quater"
        Me.cmdPublishThisQuarterEC.Id = "adxRibbonButton_e915e6ead4344070a211324c4e5abb79"
        Me.cmdPublishThisQuarterEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastQuarterEC
        '
        Me.cmdPublishLastQuarterEC.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterEC.Id = "adxRibbonButton_02a47521290c43998f2b70616c350407"
        Me.cmdPublishLastQuarterEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisYearEC
        '
        Me.cmdPublishThisYearEC.Caption = "This Year"
        Me.cmdPublishThisYearEC.Id = "adxRibbonButton_c36f92b634b4456f940217d183df3747"
        Me.cmdPublishThisYearEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastYearEC
        '
        Me.cmdPublishLastYearEC.Caption = "Last Year"
        Me.cmdPublishLastYearEC.Id = "adxRibbonButton_f51afd9ff1214d2990d791a7d5f2c366"
        Me.cmdPublishLastYearEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdWithdrawReportEC
        '
        Me.cmdWithdrawReportEC.Caption = "Withdraw"
        Me.cmdWithdrawReportEC.Id = "adxRibbonButton_0badf155f8e5405398fa3d9e4edcef65"
        Me.cmdWithdrawReportEC.ImageList = Me.il
        Me.cmdWithdrawReportEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdUntagEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenEC
        '
        Me.cmdOpenEC.Caption = "Open"
        Me.cmdOpenEC.Id = "adxRibbonButton_1337d87c6aec4ac4ad7f6e7542e5ec11"
        Me.cmdOpenEC.ImageMso = "WebPagePreview"
        Me.cmdOpenEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRevewEC
        '
        Me.cmdRevewEC.Caption = "Review Publish"
        Me.cmdRevewEC.Id = "adxRibbonButton_b96dadea89d84ea0b98bd8b231431f5e"
        Me.cmdRevewEC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdRevewEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRevewEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdRevewEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSyncProjectSettingsEC
        '
        Me.cmdSyncProjectSettingsEC.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsEC.Id = "adxRibbonButton_e01b9b050bf8430a9f35ef5505bab1e2"
        Me.cmdSyncProjectSettingsEC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncProjectSettingsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsEC
        '
        Me.dnViewsEC.Caption = "Current View"
        Me.dnViewsEC.Dynamic = True
        Me.dnViewsEC.Id = "adxRibbonMenu_3f556ae7b20145948fad05e1c16fae1e"
        Me.dnViewsEC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objTTSExplorerTaskRibbonTab
        '
        Me.objTTSExplorerTaskRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerTaskRibbonTab.Controls.Add(Me.objTTSExplorerTaskRibbonTabGroup)
        Me.objTTSExplorerTaskRibbonTab.Id = "adxRibbonTab_07ceef1c10384eaaa894d47ea27090cc"
        Me.objTTSExplorerTaskRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerTaskRibbonTabGroup
        '
        Me.objTTSExplorerTaskRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerTaskRibbonTabGroup.Controls.Add(Me.objTTSExplorerTaskRibbonTabGroupBox)
        Me.objTTSExplorerTaskRibbonTabGroup.Id = "adxRibbonGroup_e8b3d13c00db41a28a29d7cd66c417d9"
        Me.objTTSExplorerTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSExplorerTaskRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerTaskRibbonTabGroupBox
        '
        Me.objTTSExplorerTaskRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSettingsT)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdOpenET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReviewET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Controls.Add(Me.dnViewsET)
        Me.objTTSExplorerTaskRibbonTabGroupBox.Id = "adxRibbonBox_63b82be7c9274e40b531d8aa3e92e305"
        Me.objTTSExplorerTaskRibbonTabGroupBox.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSettingsT
        '
        Me.cmdSettingsT.Caption = "My Settings"
        Me.cmdSettingsT.Controls.Add(Me.cmdSeptT1)
        Me.cmdSettingsT.Controls.Add(Me.cmdProjectDataSourceT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSyncProjectSettingsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMyProjectsTasksT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMyLocalSettingsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdMyReportingOptionsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSearchT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSummaryReportsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdStatisticsReportedT)
        Me.cmdSettingsT.Controls.Add(Me.cmdSeptT2)
        Me.cmdSettingsT.Controls.Add(Me.cmdHelpTopicsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdVideoTutorialsT)
        Me.cmdSettingsT.Controls.Add(Me.cmdCheckUpdatesT)
        Me.cmdSettingsT.Controls.Add(Me.cmdVisitHomepageT)
        Me.cmdSettingsT.Controls.Add(Me.cmdAboutT)
        Me.cmdSettingsT.Id = "adxRibbonMenu_847b9815f52047068bdacfd401233ff0"
        Me.cmdSettingsT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSettingsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptT1
        '
        Me.cmdSeptT1.Caption = "My Tools"
        Me.cmdSeptT1.Id = "adxRibbonMenuSeparator_4e1909697bd5444ab70e232b4a8cea97"
        Me.cmdSeptT1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProjectDataSourceT
        '
        Me.cmdProjectDataSourceT.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceT.Id = "adxRibbonButton_3dfe7d0885de40b09e3f6f5e7a27c209"
        Me.cmdProjectDataSourceT.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncProjectSettingsT
        '
        Me.cmdSyncProjectSettingsT.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsT.Id = "adxRibbonButton_07ee924928d741a091f8ddb4caeb5628"
        Me.cmdSyncProjectSettingsT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyProjectsTasksT
        '
        Me.cmdMyProjectsTasksT.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksT.Id = "adxRibbonButton_32b49d17698c405a8734d6e0a27387e4"
        Me.cmdMyProjectsTasksT.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyLocalSettingsT
        '
        Me.cmdMyLocalSettingsT.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsT.Id = "adxRibbonButton_28ce63b375f34fa99f2b62579bbbaaf8"
        Me.cmdMyLocalSettingsT.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyReportingOptionsT
        '
        Me.cmdMyReportingOptionsT.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsT.Id = "adxRibbonButton_2f2ed7d57d5e47d3ac405cb3ae3bd7f7"
        Me.cmdMyReportingOptionsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchT
        '
        Me.cmdSearchT.Caption = "Search My TimeSheets in SharePoint"
        Me.cmdSearchT.Id = "adxRibbonButton_7b6af9b3fde74fafb94b9e2081b0f1d6"
        Me.cmdSearchT.ImageMso = "RulesInspector"
        Me.cmdSearchT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsT
        '
        Me.cmdSummaryReportsT.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsT.Id = "adxRibbonButton_cdba479c281740c994064bebcd5bedcd"
        Me.cmdSummaryReportsT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsReportedT
        '
        Me.cmdStatisticsReportedT.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedT.Id = "adxRibbonButton_c226bd82648443c1bcc168a50653ce65"
        Me.cmdStatisticsReportedT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSeptT2
        '
        Me.cmdSeptT2.Caption = "Other Information"
        Me.cmdSeptT2.Id = "adxRibbonMenuSeparator_50ebf00d2f4f4ec29e0275843493b5c1"
        Me.cmdSeptT2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdHelpTopicsT
        '
        Me.cmdHelpTopicsT.Caption = "Help Topics"
        Me.cmdHelpTopicsT.Id = "adxRibbonButton_c1321a4fe6c546a99609d6e3d0318ff3"
        Me.cmdHelpTopicsT.ImageMso = "Help"
        Me.cmdHelpTopicsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTutorialsT
        '
        Me.cmdVideoTutorialsT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsT.Id = "adxRibbonButton_2b46a5be8a79493d8af2d00a01343bde"
        Me.cmdVideoTutorialsT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdatesT
        '
        Me.cmdCheckUpdatesT.Caption = "Check Updates"
        Me.cmdCheckUpdatesT.Id = "adxRibbonButton_2eae38e05a0349e490e8a836988b9867"
        Me.cmdCheckUpdatesT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVisitHomepageT
        '
        Me.cmdVisitHomepageT.Caption = "Visit Home page"
        Me.cmdVisitHomepageT.Id = "adxRibbonButton_84d5f18e3aa44a26afce9101259b00aa"
        Me.cmdVisitHomepageT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutT
        '
        Me.cmdAboutT.Caption = "About Team TimeSheet"
        Me.cmdAboutT.Id = "adxRibbonButton_ab9b111592a042279360c743e39cb02a"
        Me.cmdAboutT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsET
        '
        Me.cmdStaticFieldsET.Caption = "All Fields..."
        Me.cmdStaticFieldsET.Id = "adxRibbonButton_f2b51dd868a14e93b7f9590f3ae7ca36"
        Me.cmdStaticFieldsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportET
        '
        Me.cmdReportET.Caption = "Publish"
        Me.cmdReportET.Id = "adxRibbonButton_ada6cdf8a7054c658ac4eb1f16c1cf53"
        Me.cmdReportET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchET
        '
        Me.cmdReportBatchET.Caption = "Group Publish"
        Me.cmdReportBatchET.Controls.Add(Me.cmdReportMenuET)
        Me.cmdReportBatchET.Id = "adxRibbonSplitButton_935018a385dc427299815eda128d8e23"
        Me.cmdReportBatchET.ImageMso = "GroupExport"
        Me.cmdReportBatchET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdReportMenuET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishTodayET
        '
        Me.cmdPublishTodayET.Caption = "Today"
        Me.cmdPublishTodayET.Id = "adxRibbonButton_e02c18fc15d94847a5f64452d1aee3da"
        Me.cmdPublishTodayET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishYesterdayET
        '
        Me.cmdPublishYesterdayET.Caption = "Yesterday"
        Me.cmdPublishYesterdayET.Id = "adxRibbonButton_7547961ce2894b64a44c99f62cfb14e3"
        Me.cmdPublishYesterdayET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisWeekET
        '
        Me.cmdPublishThisWeekET.Caption = "This Week"
        Me.cmdPublishThisWeekET.Id = "adxRibbonButton_d417598b70614847a5be8398410d36c2"
        Me.cmdPublishThisWeekET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastWeekET
        '
        Me.cmdPublishLastWeekET.Caption = "Last Week"
        Me.cmdPublishLastWeekET.Id = "adxRibbonButton_87b18fde908e473693f55a241e866acb"
        Me.cmdPublishLastWeekET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisMonthET
        '
        Me.cmdPublishThisMonthET.Caption = "This Month"
        Me.cmdPublishThisMonthET.Id = "adxRibbonButton_6d97d159159143ecb09a07f76baa9e76"
        Me.cmdPublishThisMonthET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastMonthET
        '
        Me.cmdPublishLastMonthET.Caption = "Last Month"
        Me.cmdPublishLastMonthET.Id = "adxRibbonButton_d474f60425314022b0c0a384fb2c5696"
        Me.cmdPublishLastMonthET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisQuarterET
        '
        Me.cmdPublishThisQuarterET.Caption = "This Quarter"
        Me.cmdPublishThisQuarterET.Id = "adxRibbonButton_edd7f05335024005b8ef72e631b98848"
        Me.cmdPublishThisQuarterET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastQuarterET
        '
        Me.cmdPublishLastQuarterET.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterET.Id = "adxRibbonButton_4f6b79108aba43d694a170d04b1d55dd"
        Me.cmdPublishLastQuarterET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisYearET
        '
        Me.cmdPublishThisYearET.Caption = "This Year"
        Me.cmdPublishThisYearET.Id = "adxRibbonButton_b7f7b2567fa345d689e5cf9ec8b121dd"
        Me.cmdPublishThisYearET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastYearET
        '
        Me.cmdPublishLastYearET.Caption = "Last Year"
        Me.cmdPublishLastYearET.Id = "adxRibbonButton_167a710676fb4038be2364df768bdc31"
        Me.cmdPublishLastYearET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdWithdrawReportET
        '
        Me.cmdWithdrawReportET.Caption = "Withdraw"
        Me.cmdWithdrawReportET.Id = "adxRibbonButton_9757c490a20a4d9b8e66bcda4b4ed256"
        Me.cmdWithdrawReportET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagET
        '
        Me.cmdUntagET.Caption = "Untag"
        Me.cmdUntagET.Id = "adxRibbonButton_c68b7310ae424ad78bac478e08e44ed3"
        Me.cmdUntagET.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenET
        '
        Me.cmdOpenET.Caption = "Open"
        Me.cmdOpenET.Id = "adxRibbonButton_6ac523f45346427a91566c4c8b94081c"
        Me.cmdOpenET.ImageMso = "WebPagePreview"
        Me.cmdOpenET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReviewET
        '
        Me.cmdReviewET.Caption = "Review Published"
        Me.cmdReviewET.Id = "adxRibbonButton_fe51256efcc74c81ad3ddb31c46b6c30"
        Me.cmdReviewET.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReviewET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSyncProjectSettingsET
        '
        Me.cmdSyncProjectSettingsET.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsET.Id = "adxRibbonButton_ebf31297908643b8a98ec32c2f7efb85"
        Me.cmdSyncProjectSettingsET.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncProjectSettingsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsET
        '
        Me.dnViewsET.Caption = "Current View"
        Me.dnViewsET.Dynamic = True
        Me.dnViewsET.Id = "adxRibbonMenu_046cedf12cdd413f804828255f519118"
        Me.dnViewsET.ImageMso = "TaskAllViewsGallery"
        Me.dnViewsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsET.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objTTSInspectorCalRibbonTab
        '
        Me.objTTSInspectorCalRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSInspectorCalRibbonTab.Controls.Add(Me.objTTSInspectorCalRibbonTabGroup)
        Me.objTTSInspectorCalRibbonTab.Id = "adxRibbonTab_72ff9cf1edbc482bb3a7d6af37ebd9dd"
        Me.objTTSInspectorCalRibbonTab.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorCalRibbonTabGroup
        '
        Me.objTTSInspectorCalRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSInspectorCalRibbonTabGroup.Controls.Add(Me.objTTSInspectorCalRibbonTabGroupBox)
        Me.objTTSInspectorCalRibbonTabGroup.Id = "adxRibbonGroup_6566931a928b41abb0e7df672e458943"
        Me.objTTSInspectorCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSInspectorCalRibbonTabGroup.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorCalRibbonTabGroupBox
        '
        Me.objTTSInspectorCalRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIC)
        Me.objTTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdReportIC)
        Me.objTTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIC)
        Me.objTTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdOpenIC)
        Me.objTTSInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagIC)
        Me.objTTSInspectorCalRibbonTabGroupBox.Id = "adxRibbonBox_33a03acaf7bd4e5691e24e06bdc0926d"
        Me.objTTSInspectorCalRibbonTabGroupBox.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsIC
        '
        Me.cmdStaticFieldsIC.Caption = "All Fields"
        Me.cmdStaticFieldsIC.Id = "adxRibbonButton_9ac464862d9a45749a048ff7b9e973aa"
        Me.cmdStaticFieldsIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIC.Ribbons = CType(16L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.cmdStaticFieldsIC.Visible = False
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
        'objTTSInspectorTaskRibbonTab
        '
        Me.objTTSInspectorTaskRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSInspectorTaskRibbonTab.Controls.Add(Me.objTTSInspectorTaskRibbonTabGroup)
        Me.objTTSInspectorTaskRibbonTab.Id = "adxRibbonTab_1391e186206f40d383155335b4b9d23d"
        Me.objTTSInspectorTaskRibbonTab.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorTaskRibbonTabGroup
        '
        Me.objTTSInspectorTaskRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSInspectorTaskRibbonTabGroup.Controls.Add(Me.objTTSInspectorTaskRibbonTabGroupBox)
        Me.objTTSInspectorTaskRibbonTabGroup.Id = "adxRibbonGroup_f095242a832c490a952833c92d42c489"
        Me.objTTSInspectorTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSInspectorTaskRibbonTabGroup.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSInspectorTaskRibbonTabGroupBox
        '
        Me.objTTSInspectorTaskRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIT)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportIT)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIT)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagIT)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdOpenIT)
        Me.objTTSInspectorTaskRibbonTabGroupBox.Id = "adxRibbonBox_fbe498d81c334e0aae45b3a7fd8498e0"
        Me.objTTSInspectorTaskRibbonTabGroupBox.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsIT
        '
        Me.cmdStaticFieldsIT.Caption = "All Fields"
        Me.cmdStaticFieldsIT.Id = "adxRibbonButton_90fa31aac6524019ba1a7ab232eb7dc3"
        Me.cmdStaticFieldsIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIT.Ribbons = CType(128L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.cmdStaticFieldsIT.Visible = False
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
        'objTTSExplorerCalTableRibbonTab
        '
        Me.objTTSExplorerCalTableRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalTableRibbonTab.Controls.Add(Me.objTTSExplorerCalTableRibbonTabGroup)
        Me.objTTSExplorerCalTableRibbonTab.Id = "adxRibbonTab_9bf838d8d02b49d5903562ce4d0fd4df"
        Me.objTTSExplorerCalTableRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalTableRibbonTabGroup
        '
        Me.objTTSExplorerCalTableRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalTableRibbonTabGroup.Controls.Add(Me.objTTSExplorerCalTableRibbonTabGroupBox)
        Me.objTTSExplorerCalTableRibbonTabGroup.Id = "adxRibbonGroup_57fe6809bec0489caa28fd5bdbfbf1c2"
        Me.objTTSExplorerCalTableRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSExplorerCalTableRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalTableRibbonTabGroupBox
        '
        Me.objTTSExplorerCalTableRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSettingsAT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdUntagECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdOpenECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReviewECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.dnViewsECT)
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Id = "adxRibbonBox_8f5f24ab03a247589bd0167d9c4c5af7"
        Me.objTTSExplorerCalTableRibbonTabGroupBox.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSettingsAT
        '
        Me.cmdSettingsAT.Caption = "My Settings"
        Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT1)
        Me.cmdSettingsAT.Controls.Add(Me.cmdProjectDataSourceAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSyncProjectSettingsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyProjectsTasksAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyLocalSettingsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdMyReportingOptionsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSearchAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSummaryReportsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdStatisticsReportedAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT2)
        Me.cmdSettingsAT.Controls.Add(Me.cmdHelpTopicsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdVideoTutorialsAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdCheckUpdatesAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdVisitHomepageAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdAboutAT)
        Me.cmdSettingsAT.Id = "adxRibbonMenu_b3e440fbefc2460ea1d34f53c2c05d5b"
        Me.cmdSettingsAT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSettingsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptAT1
        '
        Me.cmdSeptAT1.Caption = "My Tools"
        Me.cmdSeptAT1.Id = "adxRibbonMenuSeparator_bb4d85bac7b04556a655446c7b443b29"
        Me.cmdSeptAT1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProjectDataSourceAT
        '
        Me.cmdProjectDataSourceAT.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceAT.Id = "adxRibbonButton_7b8d137eff8d4cab80ae2db0dc2fde44"
        Me.cmdProjectDataSourceAT.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncProjectSettingsAT
        '
        Me.cmdSyncProjectSettingsAT.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsAT.Id = "adxRibbonButton_31ffde70ce184745827026ce72d9ee1e"
        Me.cmdSyncProjectSettingsAT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyProjectsTasksAT
        '
        Me.cmdMyProjectsTasksAT.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksAT.Id = "adxRibbonButton_3c3659fdd15b4972a2167c7ae69e6395"
        Me.cmdMyProjectsTasksAT.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyLocalSettingsAT
        '
        Me.cmdMyLocalSettingsAT.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsAT.Id = "adxRibbonButton_5886ea6474064d6e8a20c8622b8d7439"
        Me.cmdMyLocalSettingsAT.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyReportingOptionsAT
        '
        Me.cmdMyReportingOptionsAT.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsAT.Id = "adxRibbonButton_e20c8432ca394f77b92537b02358f28a"
        Me.cmdMyReportingOptionsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchAT
        '
        Me.cmdSearchAT.Caption = "Search My TimeSheets in SharePoint"
        Me.cmdSearchAT.Id = "adxRibbonButton_ea11b37928fb4849a38a7a179a24e611"
        Me.cmdSearchAT.ImageMso = "RulesInspector"
        Me.cmdSearchAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsAT
        '
        Me.cmdSummaryReportsAT.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsAT.Id = "adxRibbonButton_e24ccff4b43b4d83ae372888ecf6dbaf"
        Me.cmdSummaryReportsAT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsReportedAT
        '
        Me.cmdStatisticsReportedAT.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedAT.Id = "adxRibbonButton_a0d8d36ca07a49fe8c6857e485d430c5"
        Me.cmdStatisticsReportedAT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSeptAT2
        '
        Me.cmdSeptAT2.Caption = "Other Information"
        Me.cmdSeptAT2.Id = "adxRibbonMenuSeparator_e50ff3ad642d44a7865eef593bc5a407"
        Me.cmdSeptAT2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdHelpTopicsAT
        '
        Me.cmdHelpTopicsAT.Caption = "Help Topics"
        Me.cmdHelpTopicsAT.Id = "adxRibbonButton_601fbcf0bd41471f9f081bbb2c107bfe"
        Me.cmdHelpTopicsAT.ImageMso = "Help"
        Me.cmdHelpTopicsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTutorialsAT
        '
        Me.cmdVideoTutorialsAT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsAT.Id = "adxRibbonButton_17ac75fa226042fcbdf46a7af9a65c97"
        Me.cmdVideoTutorialsAT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdatesAT
        '
        Me.cmdCheckUpdatesAT.Caption = "Check Updates"
        Me.cmdCheckUpdatesAT.Id = "adxRibbonButton_ea801e8af6504002b6edb5744fe89581"
        Me.cmdCheckUpdatesAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVisitHomepageAT
        '
        Me.cmdVisitHomepageAT.Caption = "Visit Home page"
        Me.cmdVisitHomepageAT.Id = "adxRibbonButton_86ebb8d1dfe64b79acb309419cf38cab"
        Me.cmdVisitHomepageAT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutAT
        '
        Me.cmdAboutAT.Caption = "About Team TimeSheet"
        Me.cmdAboutAT.Id = "adxRibbonButton_e19dd42fc4c44e4b9d564ee7e1d26634"
        Me.cmdAboutAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutAT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsECT
        '
        Me.cmdStaticFieldsECT.Caption = "All Fields"
        Me.cmdStaticFieldsECT.Id = "adxRibbonButton_989382abf2c84fbf9d7b137d45aa1fe5"
        Me.cmdStaticFieldsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportECT
        '
        Me.cmdReportECT.Caption = "Publish"
        Me.cmdReportECT.Id = "adxRibbonButton_46292c12e34c467c8b28244538e7d12d"
        Me.cmdReportECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchECT
        '
        Me.cmdReportBatchECT.Caption = "Group Publish..."
        Me.cmdReportBatchECT.Controls.Add(Me.cmdReportBatchMenuECT)
        Me.cmdReportBatchECT.Id = "adxRibbonSplitButton_ea7cccf1be854098a9de49bf20ae8911"
        Me.cmdReportBatchECT.ImageMso = "GroupExport"
        Me.cmdReportBatchECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdReportBatchMenuECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishTodayECT
        '
        Me.cmdPublishTodayECT.Caption = "Today"
        Me.cmdPublishTodayECT.Id = "adxRibbonButton_9ac1d51bf6bd43eeb11fea2482bef438"
        Me.cmdPublishTodayECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishYesterdayECT
        '
        Me.cmdPublishYesterdayECT.Caption = "Yesterday"
        Me.cmdPublishYesterdayECT.Id = "adxRibbonButton_d43860869c0d48ffa5024e181c213014"
        Me.cmdPublishYesterdayECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisWeekECT
        '
        Me.cmdPublishThisWeekECT.Caption = "This Week"
        Me.cmdPublishThisWeekECT.Id = "adxRibbonButton_e299d168f4044e469854d3fa833102f4"
        Me.cmdPublishThisWeekECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastWeekECT
        '
        Me.cmdPublishLastWeekECT.Caption = "Last Week"
        Me.cmdPublishLastWeekECT.Id = "adxRibbonButton_81718c0264d5453c93bd1db952cef452"
        Me.cmdPublishLastWeekECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisMonthECT
        '
        Me.cmdPublishThisMonthECT.Caption = "This Month"
        Me.cmdPublishThisMonthECT.Id = "adxRibbonButton_f478d7ec44694f6697aaec2634cfdc3b"
        Me.cmdPublishThisMonthECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastMonthECT
        '
        Me.cmdPublishLastMonthECT.Caption = "Last Month"
        Me.cmdPublishLastMonthECT.Id = "adxRibbonButton_6b03b0ff5bda42a480bedb6ff2846930"
        Me.cmdPublishLastMonthECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisQuarterECT
        '
        Me.cmdPublishThisQuarterECT.Caption = "This Quarter"
        Me.cmdPublishThisQuarterECT.Id = "adxRibbonButton_1206cc4a569b4e519eb8d8783bf4b6a1"
        Me.cmdPublishThisQuarterECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastQuarterECT
        '
        Me.cmdPublishLastQuarterECT.Caption = "Last Quarter"
        Me.cmdPublishLastQuarterECT.Id = "adxRibbonButton_c0f2b376aecc460889ab325866e83102"
        Me.cmdPublishLastQuarterECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarterECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisYearECT
        '
        Me.cmdPublishThisYearECT.Caption = "This Year"
        Me.cmdPublishThisYearECT.Id = "adxRibbonButton_59304228a55547d085897a38bf1c9572"
        Me.cmdPublishThisYearECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastYearECT
        '
        Me.cmdPublishLastYearECT.Caption = "Last Year"
        Me.cmdPublishLastYearECT.Id = "adxRibbonButton_1d4852d6595c4af4a23b043e5fd8c359"
        Me.cmdPublishLastYearECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdWithdrawReportECT
        '
        Me.cmdWithdrawReportECT.Caption = "Withdraw"
        Me.cmdWithdrawReportECT.Id = "adxRibbonButton_2da2b80043334fd0b6cb61f04b9950eb"
        Me.cmdWithdrawReportECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagECT
        '
        Me.cmdUntagECT.Caption = "Untag"
        Me.cmdUntagECT.Id = "adxRibbonButton_e093145933114fb4a9ae4b555b0d181d"
        Me.cmdUntagECT.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenECT
        '
        Me.cmdOpenECT.Caption = "Open"
        Me.cmdOpenECT.Id = "adxRibbonButton_c466fe63f92149659b2fdd3a965ecd0d"
        Me.cmdOpenECT.ImageMso = "WebPagePreview"
        Me.cmdOpenECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReviewECT
        '
        Me.cmdReviewECT.Caption = "Review Published"
        Me.cmdReviewECT.Id = "adxRibbonButton_996a3b0054534f2e898336c8e4293c8b"
        Me.cmdReviewECT.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReviewECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSyncProjectSettingsECT
        '
        Me.cmdSyncProjectSettingsECT.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsECT.Id = "adxRibbonButton_c062294e5af84eec91f18b39281ec612"
        Me.cmdSyncProjectSettingsECT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncProjectSettingsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsECT
        '
        Me.dnViewsECT.Caption = "Current View"
        Me.dnViewsECT.Dynamic = True
        Me.dnViewsECT.Id = "adxRibbonMenu_35544bfdafe04e8fa7f2806f6d91734c"
        Me.dnViewsECT.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECT.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objTTSExplorerCalContextualRibbonTab
        '
        Me.objTTSExplorerCalContextualRibbonTab.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalContextualRibbonTab.Context = "Outlook.TabSetAppointment"
        Me.objTTSExplorerCalContextualRibbonTab.Controls.Add(Me.objTTSExplorerCalContextualRibbonTabGroup)
        Me.objTTSExplorerCalContextualRibbonTab.Id = "adxRibbonTab_615d546eb7174f5e92890fc3c82aca6d"
        Me.objTTSExplorerCalContextualRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalContextualRibbonTabGroup
        '
        Me.objTTSExplorerCalContextualRibbonTabGroup.Caption = "Team TimeSheet SP"
        Me.objTTSExplorerCalContextualRibbonTabGroup.Controls.Add(Me.objTTSExplorerCalContextualRibbonTabGroupBox)
        Me.objTTSExplorerCalContextualRibbonTabGroup.Id = "adxRibbonGroup_285648b991dc4e988610fb1940f3a71d"
        Me.objTTSExplorerCalContextualRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTSExplorerCalContextualRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objTTSExplorerCalContextualRibbonTabGroupBox
        '
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.BoxStyle = CType(1, AddinExpress.MSO.ADXRibbonXBoxStyle)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSettingsCC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdUntagECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdOpenECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReviewECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.dnViewsECC)
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Id = "adxRibbonBox_24bd2ed97d4b4e439b7f2abcd976d516"
        Me.objTTSExplorerCalContextualRibbonTabGroupBox.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSettingsCC
        '
        Me.cmdSettingsCC.Caption = "My Settings"
        Me.cmdSettingsCC.Controls.Add(Me.cmdSeptCC1)
        Me.cmdSettingsCC.Controls.Add(Me.cmdProjectDataSourceCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSyncProjectSettingsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyProjectsTasksCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyLocalSettingsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdMyReportingOptionsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSearchCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSummaryReportsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdStatisticsReportedCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdSeptCC2)
        Me.cmdSettingsCC.Controls.Add(Me.cmdHelpTopicsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdVideoTutorialsCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdCheckUpdatesCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdVisitHomepageCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdAboutCC)
        Me.cmdSettingsCC.Id = "adxRibbonMenu_99012c0e626846c5b7de46246d0585ca"
        Me.cmdSettingsCC.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSettingsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSeptCC1
        '
        Me.cmdSeptCC1.Caption = "My Tools"
        Me.cmdSeptCC1.Id = "adxRibbonMenuSeparator_2fbd8600e9c548dba29fe7ee95bcebd9"
        Me.cmdSeptCC1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProjectDataSourceCC
        '
        Me.cmdProjectDataSourceCC.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceCC.Id = "adxRibbonButton_0e4700c300b542229fde896426b751af"
        Me.cmdProjectDataSourceCC.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncProjectSettingsCC
        '
        Me.cmdSyncProjectSettingsCC.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsCC.Id = "adxRibbonButton_63991720ae83444287356532e6e96f01"
        Me.cmdSyncProjectSettingsCC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyProjectsTasksCC
        '
        Me.cmdMyProjectsTasksCC.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksCC.Id = "adxRibbonButton_69d85c7e1d184277bca3680db5a13a19"
        Me.cmdMyProjectsTasksCC.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyLocalSettingsCC
        '
        Me.cmdMyLocalSettingsCC.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsCC.Id = "adxRibbonButton_b07c238ced12450a83561123be15720d"
        Me.cmdMyLocalSettingsCC.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdMyReportingOptionsCC
        '
        Me.cmdMyReportingOptionsCC.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsCC.Id = "adxRibbonButton_df406d3b033744aa946e9d2ebeb2e638"
        Me.cmdMyReportingOptionsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchCC
        '
        Me.cmdSearchCC.Caption = "Search My TimeSheets in SharePoint"
        Me.cmdSearchCC.Id = "adxRibbonButton_34eab037e39d413bb7dee481a815c20a"
        Me.cmdSearchCC.ImageMso = "RulesInspector"
        Me.cmdSearchCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsCC
        '
        Me.cmdSummaryReportsCC.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsCC.Id = "adxRibbonButton_343582b9e86848b18094c1b587a4b8a0"
        Me.cmdSummaryReportsCC.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsReportedCC
        '
        Me.cmdStatisticsReportedCC.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedCC.Id = "adxRibbonButton_cecf5adaf23f44cebfdb4020a4bde444"
        Me.cmdStatisticsReportedCC.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSeptCC2
        '
        Me.cmdSeptCC2.Caption = "Other Information"
        Me.cmdSeptCC2.Id = "adxRibbonMenuSeparator_c7a8ec5e6f5248e1931319082989365d"
        Me.cmdSeptCC2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdHelpTopicsCC
        '
        Me.cmdHelpTopicsCC.Caption = "Help Topics"
        Me.cmdHelpTopicsCC.Id = "adxRibbonButton_4459f3b57d084d07ab7cd93bd547d982"
        Me.cmdHelpTopicsCC.ImageMso = "Help"
        Me.cmdHelpTopicsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTutorialsCC
        '
        Me.cmdVideoTutorialsCC.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsCC.Id = "adxRibbonButton_d2c027b0b387440faa77f8de149dbdd9"
        Me.cmdVideoTutorialsCC.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdatesCC
        '
        Me.cmdCheckUpdatesCC.Caption = "Check Updates"
        Me.cmdCheckUpdatesCC.Id = "adxRibbonButton_b04d34a210924113b6239f79c045d84a"
        Me.cmdCheckUpdatesCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVisitHomepageCC
        '
        Me.cmdVisitHomepageCC.Caption = "Visit Home page"
        Me.cmdVisitHomepageCC.Id = "adxRibbonButton_bfcdd86dd5484eb08f81e672353b5f28"
        Me.cmdVisitHomepageCC.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutCC
        '
        Me.cmdAboutCC.Caption = "About Team TimeSheet"
        Me.cmdAboutCC.Id = "adxRibbonButton_276aaadb6a254c96bc4ee0389036e6b3"
        Me.cmdAboutCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutCC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStaticFieldsECC
        '
        Me.cmdStaticFieldsECC.Caption = "All Fields"
        Me.cmdStaticFieldsECC.Id = "adxRibbonButton_56c94b98b084443d8b6eaeb51152bd0c"
        Me.cmdStaticFieldsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdStaticFieldsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportECC
        '
        Me.cmdReportECC.Caption = "Publish"
        Me.cmdReportECC.Id = "adxRibbonButton_ec22617137b749598960333bed10c4a1"
        Me.cmdReportECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReportECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReportBatchECC
        '
        Me.cmdReportBatchECC.Caption = "Group Publish"
        Me.cmdReportBatchECC.Controls.Add(Me.cmdReportBatchMenuECC)
        Me.cmdReportBatchECC.Id = "adxRibbonSplitButton_25399c0d85534ae59b781b0ac61724db"
        Me.cmdReportBatchECC.ImageMso = "GroupExport"
        Me.cmdReportBatchECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdReportBatchMenuECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishTodayECC
        '
        Me.cmdPublishTodayECC.Caption = "Today"
        Me.cmdPublishTodayECC.Id = "adxRibbonButton_dcf6ad25889246cbb7cd6e29d42a5bf9"
        Me.cmdPublishTodayECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishTodayECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishYesterdayECC
        '
        Me.cmdPublishYesterdayECC.Caption = "Yesterday"
        Me.cmdPublishYesterdayECC.Id = "adxRibbonButton_4a4febf7d1604d62badee4f3a2aa8863"
        Me.cmdPublishYesterdayECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishYesterdayECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisWeekECC
        '
        Me.cmdPublishThisWeekECC.Caption = "This Week"
        Me.cmdPublishThisWeekECC.Id = "adxRibbonButton_c57e53ee4ae84cf08002bbf7edbe7ca1"
        Me.cmdPublishThisWeekECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisWeekECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastWeekECC
        '
        Me.cmdPublishLastWeekECC.Caption = "Last Week"
        Me.cmdPublishLastWeekECC.Id = "adxRibbonButton_ab61e9e18bae4644b7056952eece15f7"
        Me.cmdPublishLastWeekECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastWeekECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisMonthECC
        '
        Me.cmdPublishThisMonthECC.Caption = "This Month"
        Me.cmdPublishThisMonthECC.Id = "adxRibbonButton_dd2d8676f11945caa445bbbe50412277"
        Me.cmdPublishThisMonthECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisMonthECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastMonthECC
        '
        Me.cmdPublishLastMonthECC.Caption = "Last Month"
        Me.cmdPublishLastMonthECC.Id = "adxRibbonButton_97254041b2ef4f999a00c26658047673"
        Me.cmdPublishLastMonthECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastMonthECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisQuarterECC
        '
        Me.cmdPublishThisQuarterECC.Caption = "This Quarter"
        Me.cmdPublishThisQuarterECC.Id = "adxRibbonButton_d8f826bd920140d98bb04853dd7861c0"
        Me.cmdPublishThisQuarterECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisQuarterECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastQuarter
        '
        Me.cmdPublishLastQuarter.Caption = "Last Quarter"
        Me.cmdPublishLastQuarter.Id = "adxRibbonButton_961ceab0993641d5a3b962ead3285912"
        Me.cmdPublishLastQuarter.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastQuarter.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishThisYearECC
        '
        Me.cmdPublishThisYearECC.Caption = "This Year"
        Me.cmdPublishThisYearECC.Id = "adxRibbonButton_649638473c80494a8ac83998958b40ab"
        Me.cmdPublishThisYearECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishThisYearECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdPublishLastYearECC
        '
        Me.cmdPublishLastYearECC.Caption = "Last Year"
        Me.cmdPublishLastYearECC.Id = "adxRibbonButton_f158ee4208834908a3f5e3a4cdf367ce"
        Me.cmdPublishLastYearECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPublishLastYearECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdWithdrawReportECC
        '
        Me.cmdWithdrawReportECC.Caption = "Withdraw"
        Me.cmdWithdrawReportECC.Id = "adxRibbonButton_31c82aa3e97e4ad6bd45a61fb5f2d5ee"
        Me.cmdWithdrawReportECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagECC
        '
        Me.cmdUntagECC.Caption = "Untag"
        Me.cmdUntagECC.Id = "adxRibbonButton_074e3970b8d54f91a429d808089ef989"
        Me.cmdUntagECC.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenECC
        '
        Me.cmdOpenECC.Caption = "Open"
        Me.cmdOpenECC.Id = "adxRibbonButton_bacc1585b66f44498d3bdeee9147dc54"
        Me.cmdOpenECC.ImageMso = "WebPagePreview"
        Me.cmdOpenECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReviewECC
        '
        Me.cmdReviewECC.Caption = "Review Published"
        Me.cmdReviewECC.Id = "adxRibbonButton_94484dd49de344e990c6e51df1784b60"
        Me.cmdReviewECC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReviewECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdSyncProjectSettingsECC
        '
        Me.cmdSyncProjectSettingsECC.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsECC.Id = "adxRibbonButton_e601b9491ca44bd6a4ac599e3bacf553"
        Me.cmdSyncProjectSettingsECC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncProjectSettingsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViewsECC
        '
        Me.dnViewsECC.Caption = "Current View"
        Me.dnViewsECC.Dynamic = True
        Me.dnViewsECC.Id = "adxRibbonMenu_4c7e0fab368a4967af753a731d0bac47"
        Me.dnViewsECC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.AppointmentForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AppointmentForm.FormClassName = "PeldeNor.TeamTimeSheetClientAddinSP.adxAppointmentForm"
        Me.AppointmentForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.AppointmentForm.InspectorItemTypes = CType(6, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.AppointmentForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.AppointmentForm.IsDragDropAllowed = True
        Me.AppointmentForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.AppointmentForm.UseOfficeThemeForBackground = False
        '
        'TaskForm
        '
        Me.TaskForm.AlwaysShowHeader = True
        Me.TaskForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.TaskForm.FormClassName = "PeldeNor.TeamTimeSheetClientAddinSP.adxTaskForm"
        Me.TaskForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.TaskForm.InspectorItemTypes = CType(2048, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.TaskForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.TaskForm.IsDragDropAllowed = True
        Me.TaskForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.TaskForm.UseOfficeThemeForBackground = False
        '
        'AppointmentPreviewForm
        '
        Me.AppointmentPreviewForm.AlwaysShowHeader = True
        Me.AppointmentPreviewForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AppointmentPreviewForm.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.AppointmentPreviewForm.ExplorerItemTypes = CType(2, AddinExpress.OL.ADXOlExplorerItemTypes)
        Me.AppointmentPreviewForm.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AppointmentPreviewForm.FormClassName = "PeldeNor.TeamTimeSheetClientAddinSP.adxAppointmentPreviewForm"
        Me.AppointmentPreviewForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.AppointmentPreviewForm.UseOfficeThemeForBackground = False
        '
        'TaskPreviewForm
        '
        Me.TaskPreviewForm.AlwaysShowHeader = True
        Me.TaskPreviewForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.TaskPreviewForm.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.TaskPreviewForm.ExplorerItemTypes = CType(8, AddinExpress.OL.ADXOlExplorerItemTypes)
        Me.TaskPreviewForm.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.TaskPreviewForm.FormClassName = "PeldeNor.TeamTimeSheetClientAddinSP.adxTaskPreviewForm"
        Me.TaskPreviewForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.TaskPreviewForm.UseOfficeThemeForBackground = False
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Team TimeSheet Client SP Add-in"
        Me.Description = "Prepare timesheet and project deliverables in Outlook and publish to SharePoint"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

End Class
