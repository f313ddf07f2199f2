Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Class AddinModule
    Inherits ADXAddinModule

    'NOTE: The following procedure is required by the component designer
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.objTTOExplorerCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOExplorerCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOExplorerCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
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
        Me.cmdKBSiteA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdRevewEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsEC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.objTTOExplorerTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOExplorerTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOExplorerTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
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
        Me.cmdKBSiteT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdReviewET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsET = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsET = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objTTOInspectorCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOInspectorCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOInspectorCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objTTOInspectorTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOInspectorTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOInspectorTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
        Me.cmdStaticFieldsIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdWithdrawReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.objTTOExplorerCalTableRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOExplorerCalTableRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOExplorerCalTableRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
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
        Me.cmdKBSiteAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdReviewECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsECT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.objTTOExplorerCalContextualRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objTTOExplorerCalContextualRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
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
        Me.cmdKBSiteCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.cmdReviewECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncProjectSettingsECC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsECC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.AppointmentFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.AppointmentPreviewFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TaskPreviewFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        '
        'objTTOExplorerCalRibbonTab
        '
        Me.objTTOExplorerCalRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalRibbonTab.Controls.Add(Me.objTTOExplorerCalRibbonTabGroup)
        Me.objTTOExplorerCalRibbonTab.Id = "adxRibbonTab_0b17b41dc73b498ba1b8d6b2b1b21b0c"
        Me.objTTOExplorerCalRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalRibbonTabGroup
        '
        Me.objTTOExplorerCalRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalRibbonTabGroup.Controls.Add(Me.objTTOExplorerCalRibbonTabGroupBox)
        Me.objTTOExplorerCalRibbonTabGroup.Id = "adxRibbonGroup_8e81df0e9fee4e6e889eb7855e09e6d5"
        Me.objTTOExplorerCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOExplorerCalRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalRibbonTabGroupBox
        '
        Me.objTTOExplorerCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSettingsA)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdRevewEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.dnViewsEC)
        Me.objTTOExplorerCalRibbonTabGroupBox.Id = "adxRibbonBox_a20e9b4a619a4f02ada2b64511c47b39"
        Me.objTTOExplorerCalRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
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
        Me.cmdSettingsA.Controls.Add(Me.cmdKBSiteA)
        Me.cmdSettingsA.Controls.Add(Me.cmdAboutA)
        Me.cmdSettingsA.Id = "adxRibbonMenu_dd08db3f05114fcd892014ae2691d0d1"
        Me.cmdSettingsA.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSeptA1
        '
        Me.cmdSeptA1.Caption = "My Tools"
        Me.cmdSeptA1.Id = "adxRibbonMenuSeparator_3340917f2c2f4a0fb7478401316ea7c5"
        Me.cmdSeptA1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdProjectDataSourceA
        '
        Me.cmdProjectDataSourceA.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceA.Id = "adxRibbonButton_6bbe3819a3b54c02b5cbf603977775f8"
        Me.cmdProjectDataSourceA.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSyncProjectSettingsA
        '
        Me.cmdSyncProjectSettingsA.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsA.Id = "adxRibbonButton_d264c9bd825a4f29b4494c679f85f517"
        Me.cmdSyncProjectSettingsA.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsTasksA
        '
        Me.cmdMyProjectsTasksA.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksA.Id = "adxRibbonButton_932a0ff2d1994890ae0dc781c82917c8"
        Me.cmdMyProjectsTasksA.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyLocalSettingsA
        '
        Me.cmdMyLocalSettingsA.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsA.Id = "adxRibbonButton_170bebbcadb8498b949ad83ecdc578b9"
        Me.cmdMyLocalSettingsA.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsA
        '
        Me.cmdMyReportingOptionsA.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsA.Id = "adxRibbonButton_f8196f26a01b4f558ef758c9586255e6"
        Me.cmdMyReportingOptionsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchA
        '
        Me.cmdSearchA.Caption = "Search My TimeSheets in DB"
        Me.cmdSearchA.Id = "adxRibbonButton_2b37795d144c4f0b8f35dfb2562b903e"
        Me.cmdSearchA.ImageMso = "RulesInspector"
        Me.cmdSearchA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsA
        '
        Me.cmdSummaryReportsA.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsA.Id = "adxRibbonButton_af740b07ac51460b86daab3f4f6545d2"
        Me.cmdSummaryReportsA.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedA
        '
        Me.cmdStatisticsReportedA.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedA.Id = "adxRibbonButton_1dd85f7cea6b49a78449fb0b3cac8673"
        Me.cmdStatisticsReportedA.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptA2
        '
        Me.cmdSeptA2.Caption = "Other Information"
        Me.cmdSeptA2.Id = "adxRibbonMenuSeparator_44dfff6f3f814b58a962a353fcfb82fe"
        Me.cmdSeptA2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsA
        '
        Me.cmdHelpTopicsA.Caption = "Help Topics"
        Me.cmdHelpTopicsA.Id = "adxRibbonButton_af3b534c8f794993a40041e02390fcb9"
        Me.cmdHelpTopicsA.ImageMso = "Help"
        Me.cmdHelpTopicsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsA
        '
        Me.cmdVideoTutorialsA.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsA.Id = "adxRibbonButton_923861e7b4e64b54970608eff10e3e7f"
        Me.cmdVideoTutorialsA.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesA
        '
        Me.cmdCheckUpdatesA.Caption = "Check Updates"
        Me.cmdCheckUpdatesA.Id = "adxRibbonButton_77348cde5dd64b1c85eda4cd29a2f5f4"
        Me.cmdCheckUpdatesA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageA
        '
        Me.cmdVisitHomepageA.Caption = "Visit Home page"
        Me.cmdVisitHomepageA.Id = "adxRibbonButton_8b080ac02def4cc0a562e9c37fca1726"
        Me.cmdVisitHomepageA.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBSiteA
        '
        Me.cmdKBSiteA.Caption = "Knowledge Base"
        Me.cmdKBSiteA.Id = "adxRibbonButton_a3fc74a9b41643ae89cb1ef05f61ace4"
        Me.cmdKBSiteA.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutA
        '
        Me.cmdAboutA.Caption = "About Team TimeSheet"
        Me.cmdAboutA.Id = "adxRibbonButton_896a34fb14b8479d97f5cb20dcca2503"
        Me.cmdAboutA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsEC
        '
        Me.cmdStaticFieldsEC.Caption = "All Fields..."
        Me.cmdStaticFieldsEC.Id = "adxRibbonButton_824617c502194186b39c0c982c7abf40"
        Me.cmdStaticFieldsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportEC
        '
        Me.cmdReportEC.Caption = "Publish"
        Me.cmdReportEC.Id = "adxRibbonButton_d46d054a8850412c871a58e87e32096f"
        Me.cmdReportEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportBatchEC
        '
        Me.cmdReportBatchEC.Caption = "Group Publish"
        Me.cmdReportBatchEC.Controls.Add(Me.cmdPublishMenuEC)
        Me.cmdReportBatchEC.Id = "adxRibbonSplitButton_03804aa44b9d4569aca20dde68c4ed5c"
        Me.cmdReportBatchEC.ImageMso = "GroupExport"
        Me.cmdReportBatchEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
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
        'cmdRevewEC
        '
        Me.cmdRevewEC.Caption = "Review Publish"
        Me.cmdRevewEC.Id = "adxRibbonButton_b96dadea89d84ea0b98bd8b231431f5e"
        Me.cmdRevewEC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdRevewEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRevewEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdRevewEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSyncProjectSettingsEC
        '
        Me.cmdSyncProjectSettingsEC.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsEC.Id = "adxRibbonButton_e01b9b050bf8430a9f35ef5505bab1e2"
        Me.cmdSyncProjectSettingsEC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncProjectSettingsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'dnViewsEC
        '
        Me.dnViewsEC.Caption = "Current View"
        Me.dnViewsEC.Dynamic = True
        Me.dnViewsEC.Id = "adxRibbonMenu_3f556ae7b20145948fad05e1c16fae1e"
        Me.dnViewsEC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'objTTOExplorerTaskRibbonTab
        '
        Me.objTTOExplorerTaskRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOExplorerTaskRibbonTab.Controls.Add(Me.objTTOExplorerTaskRibbonTabGroup)
        Me.objTTOExplorerTaskRibbonTab.Id = "adxRibbonTab_07ceef1c10384eaaa894d47ea27090cc"
        Me.objTTOExplorerTaskRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerTaskRibbonTabGroup
        '
        Me.objTTOExplorerTaskRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOExplorerTaskRibbonTabGroup.Controls.Add(Me.objTTOExplorerTaskRibbonTabGroupBox)
        Me.objTTOExplorerTaskRibbonTabGroup.Id = "adxRibbonGroup_e8b3d13c00db41a28a29d7cd66c417d9"
        Me.objTTOExplorerTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOExplorerTaskRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerTaskRibbonTabGroupBox
        '
        Me.objTTOExplorerTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSettingsT)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReviewET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.dnViewsET)
        Me.objTTOExplorerTaskRibbonTabGroupBox.Id = "adxRibbonBox_63b82be7c9274e40b531d8aa3e92e305"
        Me.objTTOExplorerTaskRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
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
        Me.cmdSettingsT.Controls.Add(Me.cmdKBSiteT)
        Me.cmdSettingsT.Controls.Add(Me.cmdAboutT)
        Me.cmdSettingsT.Id = "adxRibbonMenu_4a73b79575b14c13b7e1cc7d2f077ce9"
        Me.cmdSettingsT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSeptT1
        '
        Me.cmdSeptT1.Caption = "My Tools"
        Me.cmdSeptT1.Id = "adxRibbonMenuSeparator_40d56e90645d4d829e32f817a8c59e01"
        Me.cmdSeptT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdProjectDataSourceT
        '
        Me.cmdProjectDataSourceT.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceT.Id = "adxRibbonButton_c45d1f7ddc0941b3876180598fd0b661"
        Me.cmdProjectDataSourceT.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSyncProjectSettingsT
        '
        Me.cmdSyncProjectSettingsT.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsT.Id = "adxRibbonButton_0053b11a112f4b3891b00e2a2080e1d9"
        Me.cmdSyncProjectSettingsT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsTasksT
        '
        Me.cmdMyProjectsTasksT.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksT.Id = "adxRibbonButton_ea8f14d71ee24cd7862008a7a8e0adeb"
        Me.cmdMyProjectsTasksT.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyLocalSettingsT
        '
        Me.cmdMyLocalSettingsT.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsT.Id = "adxRibbonButton_aaa7ffd8c5d04b54a3018ef1aa8599f1"
        Me.cmdMyLocalSettingsT.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsT
        '
        Me.cmdMyReportingOptionsT.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsT.Id = "adxRibbonButton_f334f3e9616546b69ef39d0dbfbb9b69"
        Me.cmdMyReportingOptionsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchT
        '
        Me.cmdSearchT.Caption = "Search My TimeSheets in DB"
        Me.cmdSearchT.Id = "adxRibbonButton_d0902db46a4b49f0be6d717ecde10bd3"
        Me.cmdSearchT.ImageMso = "RulesInspector"
        Me.cmdSearchT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsT
        '
        Me.cmdSummaryReportsT.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsT.Id = "adxRibbonButton_d34e3f9cb9684d19a45ffdb932515525"
        Me.cmdSummaryReportsT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedT
        '
        Me.cmdStatisticsReportedT.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedT.Id = "adxRibbonButton_3d83f108807f42eebb5f8aa515145b17"
        Me.cmdStatisticsReportedT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptT2
        '
        Me.cmdSeptT2.Caption = "Other Information"
        Me.cmdSeptT2.Id = "adxRibbonMenuSeparator_fb4adec4d0854973b62802339a37209d"
        Me.cmdSeptT2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsT
        '
        Me.cmdHelpTopicsT.Caption = "Help Topics"
        Me.cmdHelpTopicsT.Id = "adxRibbonButton_bea352bc687840af830720f773af5d00"
        Me.cmdHelpTopicsT.ImageMso = "Help"
        Me.cmdHelpTopicsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsT
        '
        Me.cmdVideoTutorialsT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsT.Id = "adxRibbonButton_d5904eee8db841bcb431e7ea33b6297c"
        Me.cmdVideoTutorialsT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesT
        '
        Me.cmdCheckUpdatesT.Caption = "Check Updates"
        Me.cmdCheckUpdatesT.Id = "adxRibbonButton_a563c69969f242bb8fadc5147c877cb8"
        Me.cmdCheckUpdatesT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageT
        '
        Me.cmdVisitHomepageT.Caption = "Visit Home page"
        Me.cmdVisitHomepageT.Id = "adxRibbonButton_32c6296777894f26a81b123f4875a597"
        Me.cmdVisitHomepageT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBSiteT
        '
        Me.cmdKBSiteT.Caption = "Knowledge Base"
        Me.cmdKBSiteT.Id = "adxRibbonButton_888feab71c0d4e6fa8ce72b7733c26e0"
        Me.cmdKBSiteT.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutT
        '
        Me.cmdAboutT.Caption = "About Team TimeSheet"
        Me.cmdAboutT.Id = "adxRibbonButton_d50ad0d3f67c4cd0b5ef276fc9f1e211"
        Me.cmdAboutT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsET
        '
        Me.cmdStaticFieldsET.Caption = "All Fields..."
        Me.cmdStaticFieldsET.Id = "adxRibbonButton_f2b51dd868a14e93b7f9590f3ae7ca36"
        Me.cmdStaticFieldsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportET
        '
        Me.cmdReportET.Caption = "Publish"
        Me.cmdReportET.Id = "adxRibbonButton_ada6cdf8a7054c658ac4eb1f16c1cf53"
        Me.cmdReportET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportBatchET
        '
        Me.cmdReportBatchET.Caption = "Group Publish"
        Me.cmdReportBatchET.Controls.Add(Me.cmdReportMenuET)
        Me.cmdReportBatchET.Id = "adxRibbonSplitButton_935018a385dc427299815eda128d8e23"
        Me.cmdReportBatchET.ImageMso = "GroupExport"
        Me.cmdReportBatchET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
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
        'cmdReviewET
        '
        Me.cmdReviewET.Caption = "Review Published"
        Me.cmdReviewET.Id = "adxRibbonButton_fe51256efcc74c81ad3ddb31c46b6c30"
        Me.cmdReviewET.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSyncProjectSettingsET
        '
        Me.cmdSyncProjectSettingsET.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsET.Id = "adxRibbonButton_ebf31297908643b8a98ec32c2f7efb85"
        Me.cmdSyncProjectSettingsET.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncProjectSettingsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'dnViewsET
        '
        Me.dnViewsET.Caption = "Current View"
        Me.dnViewsET.Dynamic = True
        Me.dnViewsET.Id = "adxRibbonMenu_046cedf12cdd413f804828255f519118"
        Me.dnViewsET.ImageMso = "TaskAllViewsGallery"
        Me.dnViewsET.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'objTTOInspectorCalRibbonTab
        '
        Me.objTTOInspectorCalRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOInspectorCalRibbonTab.Controls.Add(Me.objTTOInspectorCalRibbonTabGroup)
        Me.objTTOInspectorCalRibbonTab.Id = "adxRibbonTab_72ff9cf1edbc482bb3a7d6af37ebd9dd"
        Me.objTTOInspectorCalRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'objTTOInspectorCalRibbonTabGroup
        '
        Me.objTTOInspectorCalRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOInspectorCalRibbonTabGroup.Controls.Add(Me.objTTOInspectorCalRibbonTabGroupBox)
        Me.objTTOInspectorCalRibbonTabGroup.Id = "adxRibbonGroup_6566931a928b41abb0e7df672e458943"
        Me.objTTOInspectorCalRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOInspectorCalRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'objTTOInspectorCalRibbonTabGroupBox
        '
        Me.objTTOInspectorCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIC)
        Me.objTTOInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdReportIC)
        Me.objTTOInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIC)
        Me.objTTOInspectorCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagIC)
        Me.objTTOInspectorCalRibbonTabGroupBox.Id = "adxRibbonBox_33a03acaf7bd4e5691e24e06bdc0926d"
        Me.objTTOInspectorCalRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'cmdStaticFieldsIC
        '
        Me.cmdStaticFieldsIC.Caption = "All Fields"
        Me.cmdStaticFieldsIC.Id = "adxRibbonButton_9ac464862d9a45749a048ff7b9e973aa"
        Me.cmdStaticFieldsIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.cmdStaticFieldsIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        Me.cmdStaticFieldsIC.Visible = False
        '
        'cmdReportIC
        '
        Me.cmdReportIC.Caption = "Publish"
        Me.cmdReportIC.Id = "adxRibbonButton_96fb3107d6e14efaaf435103c1a980bd"
        Me.cmdReportIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        Me.cmdReportIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdWithdrawReportIC
        '
        Me.cmdWithdrawReportIC.Caption = "Withdraw"
        Me.cmdWithdrawReportIC.Id = "adxRibbonButton_22a18a9082b14fbd8dd61269d077526e"
        Me.cmdWithdrawReportIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'cmdUntagIC
        '
        Me.cmdUntagIC.Caption = "Untag"
        Me.cmdUntagIC.Id = "adxRibbonButton_5c1bb386c3734b178f09f3e5c97227f4"
        Me.cmdUntagIC.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
        '
        'objTTOInspectorTaskRibbonTab
        '
        Me.objTTOInspectorTaskRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOInspectorTaskRibbonTab.Controls.Add(Me.objTTOInspectorTaskRibbonTabGroup)
        Me.objTTOInspectorTaskRibbonTab.Id = "adxRibbonTab_1391e186206f40d383155335b4b9d23d"
        Me.objTTOInspectorTaskRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        '
        'objTTOInspectorTaskRibbonTabGroup
        '
        Me.objTTOInspectorTaskRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOInspectorTaskRibbonTabGroup.Controls.Add(Me.objTTOInspectorTaskRibbonTabGroupBox)
        Me.objTTOInspectorTaskRibbonTabGroup.Id = "adxRibbonGroup_f095242a832c490a952833c92d42c489"
        Me.objTTOInspectorTaskRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOInspectorTaskRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        '
        'objTTOInspectorTaskRibbonTabGroupBox
        '
        Me.objTTOInspectorTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsIT)
        Me.objTTOInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportIT)
        Me.objTTOInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportIT)
        Me.objTTOInspectorTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagIT)
        Me.objTTOInspectorTaskRibbonTabGroupBox.Id = "adxRibbonBox_fbe498d81c334e0aae45b3a7fd8498e0"
        Me.objTTOInspectorTaskRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        '
        'cmdStaticFieldsIT
        '
        Me.cmdStaticFieldsIT.Caption = "All Fields"
        Me.cmdStaticFieldsIT.Id = "adxRibbonButton_90fa31aac6524019ba1a7ab232eb7dc3"
        Me.cmdStaticFieldsIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        Me.cmdStaticFieldsIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        Me.cmdStaticFieldsIT.Visible = False
        '
        'cmdReportIT
        '
        Me.cmdReportIT.Caption = "Publish"
        Me.cmdReportIT.Id = "adxRibbonButton_739166d43cdc424d9016ad144ae54f43"
        Me.cmdReportIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        Me.cmdReportIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdWithdrawReportIT
        '
        Me.cmdWithdrawReportIT.Caption = "Withdraw"
        Me.cmdWithdrawReportIT.Id = "adxRibbonButton_db2ee6f094584edbabc15ca67cec0c3b"
        Me.cmdWithdrawReportIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdWithdrawReportIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        '
        'cmdUntagIT
        '
        Me.cmdUntagIT.Caption = "Untag"
        Me.cmdUntagIT.Id = "adxRibbonButton_f5403d7b91d8421ab3494b9dfd468a77"
        Me.cmdUntagIT.ImageMso = "TableUnlinkExternalData"
        Me.cmdUntagIT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
        '
        'objTTOExplorerCalTableRibbonTab
        '
        Me.objTTOExplorerCalTableRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalTableRibbonTab.Controls.Add(Me.objTTOExplorerCalTableRibbonTabGroup)
        Me.objTTOExplorerCalTableRibbonTab.Id = "adxRibbonTab_9bf838d8d02b49d5903562ce4d0fd4df"
        Me.objTTOExplorerCalTableRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalTableRibbonTabGroup
        '
        Me.objTTOExplorerCalTableRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalTableRibbonTabGroup.Controls.Add(Me.objTTOExplorerCalTableRibbonTabGroupBox)
        Me.objTTOExplorerCalTableRibbonTabGroup.Id = "adxRibbonGroup_57fe6809bec0489caa28fd5bdbfbf1c2"
        Me.objTTOExplorerCalTableRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOExplorerCalTableRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalTableRibbonTabGroupBox
        '
        Me.objTTOExplorerCalTableRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSettingsAT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdUntagECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReviewECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.dnViewsECT)
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Id = "adxRibbonBox_8f5f24ab03a247589bd0167d9c4c5af7"
        Me.objTTOExplorerCalTableRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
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
        Me.cmdSettingsAT.Controls.Add(Me.cmdKBSiteAT)
        Me.cmdSettingsAT.Controls.Add(Me.cmdAboutAT)
        Me.cmdSettingsAT.Id = "adxRibbonMenu_45e960b4542c440bb62bce48c2f31ce6"
        Me.cmdSettingsAT.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSeptAT1
        '
        Me.cmdSeptAT1.Caption = "My Tools"
        Me.cmdSeptAT1.Id = "adxRibbonMenuSeparator_0dc1a777e8ca4035880d3743ac08b48d"
        Me.cmdSeptAT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdProjectDataSourceAT
        '
        Me.cmdProjectDataSourceAT.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceAT.Id = "adxRibbonButton_69b192c9a32e4d14be1bc82cad88c9f8"
        Me.cmdProjectDataSourceAT.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSyncProjectSettingsAT
        '
        Me.cmdSyncProjectSettingsAT.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsAT.Id = "adxRibbonButton_ca75246663474a5c83bc06e73886a2ac"
        Me.cmdSyncProjectSettingsAT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyProjectsTasksAT
        '
        Me.cmdMyProjectsTasksAT.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksAT.Id = "adxRibbonButton_1ae7aa1da66f487d8bf9a4ffe36cf600"
        Me.cmdMyProjectsTasksAT.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyLocalSettingsAT
        '
        Me.cmdMyLocalSettingsAT.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsAT.Id = "adxRibbonButton_ce49ef609f644bb59ec2d0cdf4cce7dd"
        Me.cmdMyLocalSettingsAT.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsAT
        '
        Me.cmdMyReportingOptionsAT.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsAT.Id = "adxRibbonButton_a13edc7d5ca44e719da6f414d9153f78"
        Me.cmdMyReportingOptionsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchAT
        '
        Me.cmdSearchAT.Caption = "Search My TimeSheets in DB"
        Me.cmdSearchAT.Id = "adxRibbonButton_6c2656af0e8149039ae00cada4e78190"
        Me.cmdSearchAT.ImageMso = "RulesInspector"
        Me.cmdSearchAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsAT
        '
        Me.cmdSummaryReportsAT.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsAT.Id = "adxRibbonButton_22ecfef6a8e541778e9aa9b2ec4c6e0d"
        Me.cmdSummaryReportsAT.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedAT
        '
        Me.cmdStatisticsReportedAT.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedAT.Id = "adxRibbonButton_3161087bc1054ff4bff4804f09090482"
        Me.cmdStatisticsReportedAT.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptAT2
        '
        Me.cmdSeptAT2.Caption = "Other Information"
        Me.cmdSeptAT2.Id = "adxRibbonMenuSeparator_bb9f701ea0bb47268164c7e4dc6e7938"
        Me.cmdSeptAT2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsAT
        '
        Me.cmdHelpTopicsAT.Caption = "Help Topics"
        Me.cmdHelpTopicsAT.Id = "adxRibbonButton_4a47f512097a4e1d977ea90bf4447a95"
        Me.cmdHelpTopicsAT.ImageMso = "Help"
        Me.cmdHelpTopicsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsAT
        '
        Me.cmdVideoTutorialsAT.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsAT.Id = "adxRibbonButton_e1718f11560343afba5544c82fa74a93"
        Me.cmdVideoTutorialsAT.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesAT
        '
        Me.cmdCheckUpdatesAT.Caption = "Check Updates"
        Me.cmdCheckUpdatesAT.Id = "adxRibbonButton_85cbc98bd79f442cb5fab918dcb348c5"
        Me.cmdCheckUpdatesAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageAT
        '
        Me.cmdVisitHomepageAT.Caption = "Visit Home page"
        Me.cmdVisitHomepageAT.Id = "adxRibbonButton_7f3af09d0476426a97304e158480d807"
        Me.cmdVisitHomepageAT.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBSiteAT
        '
        Me.cmdKBSiteAT.Caption = "Knowledge Base"
        Me.cmdKBSiteAT.Id = "adxRibbonButton_55fb2bed976d4a9eb75a84b13c6e2fbd"
        Me.cmdKBSiteAT.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutAT
        '
        Me.cmdAboutAT.Caption = "About Team TimeSheet"
        Me.cmdAboutAT.Id = "adxRibbonButton_fb9e2018547d4e5a86dd6dc9364d010d"
        Me.cmdAboutAT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsECT
        '
        Me.cmdStaticFieldsECT.Caption = "All Fields"
        Me.cmdStaticFieldsECT.Id = "adxRibbonButton_989382abf2c84fbf9d7b137d45aa1fe5"
        Me.cmdStaticFieldsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportECT
        '
        Me.cmdReportECT.Caption = "Publish"
        Me.cmdReportECT.Id = "adxRibbonButton_46292c12e34c467c8b28244538e7d12d"
        Me.cmdReportECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportBatchECT
        '
        Me.cmdReportBatchECT.Caption = "Group Publish..."
        Me.cmdReportBatchECT.Controls.Add(Me.cmdReportBatchMenuECT)
        Me.cmdReportBatchECT.Id = "adxRibbonSplitButton_ea7cccf1be854098a9de49bf20ae8911"
        Me.cmdReportBatchECT.ImageMso = "GroupExport"
        Me.cmdReportBatchECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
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
        'cmdReviewECT
        '
        Me.cmdReviewECT.Caption = "Review Published"
        Me.cmdReviewECT.Id = "adxRibbonButton_996a3b0054534f2e898336c8e4293c8b"
        Me.cmdReviewECT.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSyncProjectSettingsECT
        '
        Me.cmdSyncProjectSettingsECT.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsECT.Id = "adxRibbonButton_c062294e5af84eec91f18b39281ec612"
        Me.cmdSyncProjectSettingsECT.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncProjectSettingsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'dnViewsECT
        '
        Me.dnViewsECT.Caption = "Current View"
        Me.dnViewsECT.Dynamic = True
        Me.dnViewsECT.Id = "adxRibbonMenu_35544bfdafe04e8fa7f2806f6d91734c"
        Me.dnViewsECT.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECT.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'objTTOExplorerCalContextualRibbonTab
        '
        Me.objTTOExplorerCalContextualRibbonTab.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalContextualRibbonTab.Context = "Outlook.TabSetAppointment"
        Me.objTTOExplorerCalContextualRibbonTab.Controls.Add(Me.objTTOExplorerCalContextualRibbonTabGroup)
        Me.objTTOExplorerCalContextualRibbonTab.Id = "adxRibbonTab_615d546eb7174f5e92890fc3c82aca6d"
        Me.objTTOExplorerCalContextualRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalContextualRibbonTabGroup
        '
        Me.objTTOExplorerCalContextualRibbonTabGroup.Caption = "Team TimeSheet"
        Me.objTTOExplorerCalContextualRibbonTabGroup.Controls.Add(Me.objTTOExplorerCalContextualRibbonTabGroupBox)
        Me.objTTOExplorerCalContextualRibbonTabGroup.Id = "adxRibbonGroup_285648b991dc4e988610fb1940f3a71d"
        Me.objTTOExplorerCalContextualRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objTTOExplorerCalContextualRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objTTOExplorerCalContextualRibbonTabGroupBox
        '
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.adxVertical
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSettingsCC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdUntagECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReviewECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSyncProjectSettingsECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.dnViewsECC)
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Id = "adxRibbonBox_24bd2ed97d4b4e439b7f2abcd976d516"
        Me.objTTOExplorerCalContextualRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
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
        Me.cmdSettingsCC.Controls.Add(Me.cmdKBSiteCC)
        Me.cmdSettingsCC.Controls.Add(Me.cmdAboutCC)
        Me.cmdSettingsCC.Id = "adxRibbonMenu_f824a69c1abc4939942d9de95b591969"
        Me.cmdSettingsCC.ImageMso = "SiteCollectionAdmins"
        Me.cmdSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSettingsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSeptCC1
        '
        Me.cmdSeptCC1.Caption = "My Tools"
        Me.cmdSeptCC1.Id = "adxRibbonMenuSeparator_0dbb5a20968d4aed95b1a3f3f6a8bddf"
        Me.cmdSeptCC1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdProjectDataSourceCC
        '
        Me.cmdProjectDataSourceCC.Caption = "My Project Data Source"
        Me.cmdProjectDataSourceCC.Id = "adxRibbonButton_7132917e02294daf9780403519e3ae9a"
        Me.cmdProjectDataSourceCC.ImageMso = "DataAutomaticallyLink"
        Me.cmdProjectDataSourceCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProjectDataSourceCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSyncProjectSettingsCC
        '
        Me.cmdSyncProjectSettingsCC.Caption = "Sync Project Data/Settings"
        Me.cmdSyncProjectSettingsCC.Id = "adxRibbonButton_a0da5696e2d24493be176e17db11b06c"
        Me.cmdSyncProjectSettingsCC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncProjectSettingsCC.Visible = False
        '
        'cmdMyProjectsTasksCC
        '
        Me.cmdMyProjectsTasksCC.Caption = "My Projects/Activities"
        Me.cmdMyProjectsTasksCC.Id = "adxRibbonButton_7827b667bbb64bec9655090da032b8fd"
        Me.cmdMyProjectsTasksCC.ImageMso = "ManageGlobalTemplate"
        Me.cmdMyProjectsTasksCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyProjectsTasksCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyLocalSettingsCC
        '
        Me.cmdMyLocalSettingsCC.Caption = "My Local Settings"
        Me.cmdMyLocalSettingsCC.Id = "adxRibbonButton_f596b871d1d44d39b5e896446d26c9dc"
        Me.cmdMyLocalSettingsCC.ImageMso = "GroupUsageViewFormat"
        Me.cmdMyLocalSettingsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyLocalSettingsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdMyReportingOptionsCC
        '
        Me.cmdMyReportingOptionsCC.Caption = "My Reporting Options"
        Me.cmdMyReportingOptionsCC.Id = "adxRibbonButton_693c1cd0c22347a3948155390ebe9f4c"
        Me.cmdMyReportingOptionsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdMyReportingOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchCC
        '
        Me.cmdSearchCC.Caption = "Search My TimeSheets in DB"
        Me.cmdSearchCC.Id = "adxRibbonButton_112b5a644f7d485ab0943e617a2cdfaf"
        Me.cmdSearchCC.ImageMso = "RulesInspector"
        Me.cmdSearchCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsCC
        '
        Me.cmdSummaryReportsCC.Caption = "My TimeSheet Summary Reports"
        Me.cmdSummaryReportsCC.Id = "adxRibbonButton_cdc9ab6c1ed7425892ae7f858052bd4f"
        Me.cmdSummaryReportsCC.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsReportedCC
        '
        Me.cmdStatisticsReportedCC.Caption = "My TimeSheet OLAP Statistics"
        Me.cmdStatisticsReportedCC.Id = "adxRibbonButton_c8dce10dd43244a58934615debb175ff"
        Me.cmdStatisticsReportedCC.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsReportedCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsReportedCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSeptCC2
        '
        Me.cmdSeptCC2.Caption = "Other Information"
        Me.cmdSeptCC2.Id = "adxRibbonMenuSeparator_0bb961c298ea4db19bee5ca9a6dc190e"
        Me.cmdSeptCC2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdHelpTopicsCC
        '
        Me.cmdHelpTopicsCC.Caption = "Help Topics"
        Me.cmdHelpTopicsCC.Id = "adxRibbonButton_d47bc357d86744a983b515352609e0ce"
        Me.cmdHelpTopicsCC.ImageMso = "Help"
        Me.cmdHelpTopicsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTutorialsCC
        '
        Me.cmdVideoTutorialsCC.Caption = "Video Tutorials"
        Me.cmdVideoTutorialsCC.Id = "adxRibbonButton_2ba18e702eef44e7aaadf93fc28af7a4"
        Me.cmdVideoTutorialsCC.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTutorialsCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTutorialsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdatesCC
        '
        Me.cmdCheckUpdatesCC.Caption = "Check Updates"
        Me.cmdCheckUpdatesCC.Id = "adxRibbonButton_b39df38111e143c5a4b5a50ecd4d67b0"
        Me.cmdCheckUpdatesCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdatesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVisitHomepageCC
        '
        Me.cmdVisitHomepageCC.Caption = "Visit Home page"
        Me.cmdVisitHomepageCC.Id = "adxRibbonButton_562a203fb670428d8f8230edce2b5756"
        Me.cmdVisitHomepageCC.ImageMso = "HyperlinkInsert"
        Me.cmdVisitHomepageCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVisitHomepageCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBSiteCC
        '
        Me.cmdKBSiteCC.Caption = "Knowledge Base"
        Me.cmdKBSiteCC.Id = "adxRibbonButton_d09081f2c6d14b9d94bf082d8034b9c5"
        Me.cmdKBSiteCC.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutCC
        '
        Me.cmdAboutCC.Caption = "About Team TimeSheet"
        Me.cmdAboutCC.Id = "adxRibbonButton_59b65ea3135645c7933da6d2ef0e8bae"
        Me.cmdAboutCC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStaticFieldsECC
        '
        Me.cmdStaticFieldsECC.Caption = "All Fields"
        Me.cmdStaticFieldsECC.Id = "adxRibbonButton_56c94b98b084443d8b6eaeb51152bd0c"
        Me.cmdStaticFieldsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStaticFieldsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdStaticFieldsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportECC
        '
        Me.cmdReportECC.Caption = "Publish"
        Me.cmdReportECC.Id = "adxRibbonButton_ec22617137b749598960333bed10c4a1"
        Me.cmdReportECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdReportBatchECC
        '
        Me.cmdReportBatchECC.Caption = "Group Publish"
        Me.cmdReportBatchECC.Controls.Add(Me.cmdReportBatchMenuECC)
        Me.cmdReportBatchECC.Id = "adxRibbonSplitButton_25399c0d85534ae59b781b0ac61724db"
        Me.cmdReportBatchECC.ImageMso = "GroupExport"
        Me.cmdReportBatchECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReportBatchECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReportBatchECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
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
        'cmdReviewECC
        '
        Me.cmdReviewECC.Caption = "Review Published"
        Me.cmdReviewECC.Id = "adxRibbonButton_94484dd49de344e990c6e51df1784b60"
        Me.cmdReviewECC.ImageMso = "ChangeResponseButtonMenu"
        Me.cmdReviewECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReviewECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReviewECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'cmdSyncProjectSettingsECC
        '
        Me.cmdSyncProjectSettingsECC.Caption = "Sync Project Settings"
        Me.cmdSyncProjectSettingsECC.Id = "adxRibbonButton_e601b9491ca44bd6a4ac599e3bacf553"
        Me.cmdSyncProjectSettingsECC.ImageMso = "ArrangeByRecurrence"
        Me.cmdSyncProjectSettingsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncProjectSettingsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncProjectSettingsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'dnViewsECC
        '
        Me.dnViewsECC.Caption = "Current View"
        Me.dnViewsECC.Dynamic = True
        Me.dnViewsECC.Id = "adxRibbonMenu_4c7e0fab368a4967af753a731d0bac47"
        Me.dnViewsECC.ImageMso = "ViewByBusinessMonth"
        Me.dnViewsECC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'FM
        '
        Me.FM.Items.Add(Me.AppointmentFormSP)
        Me.FM.Items.Add(Me.TaskFormSP)
        Me.FM.Items.Add(Me.AppointmentPreviewFormSP)
        Me.FM.Items.Add(Me.TaskPreviewFormSP)
        Me.FM.SetOwner(Me)
        '
        'AppointmentFormSP
        '
        Me.AppointmentFormSP.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AppointmentFormSP.FormClassName = "PeldeNor.TeamTimeSheetClientAddin.adxAppointmentFormSP"
        Me.AppointmentFormSP.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.AppointmentFormSP.InspectorItemTypes = CType(6, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.AppointmentFormSP.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.AppointmentFormSP.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.AppointmentFormSP.UseOfficeThemeForBackground = False
        '
        'TaskFormSP
        '
        Me.TaskFormSP.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.TaskFormSP.FormClassName = "PeldeNor.TeamTimeSheetClientAddin.adxTaskFormSP"
        Me.TaskFormSP.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.TaskFormSP.InspectorItemTypes = CType(2048, AddinExpress.OL.ADXOlInspectorItemTypes)
        Me.TaskFormSP.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.TaskFormSP.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.TaskFormSP.UseOfficeThemeForBackground = False
        '
        'AppointmentPreviewFormSP
        '
        Me.AppointmentPreviewFormSP.AlwaysShowHeader = True
        Me.AppointmentPreviewFormSP.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.AppointmentPreviewFormSP.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.AppointmentPreviewFormSP.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
        Me.AppointmentPreviewFormSP.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.AppointmentPreviewFormSP.FormClassName = "PeldeNor.TeamTimeSheetClientAddin.adxAppointmentPreviewFormSP"
        Me.AppointmentPreviewFormSP.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.AppointmentPreviewFormSP.UseOfficeThemeForBackground = False
        '
        'TaskPreviewFormSP
        '
        Me.TaskPreviewFormSP.AlwaysShowHeader = True
        Me.TaskPreviewFormSP.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.TaskPreviewFormSP.ExplorerAllowedDropRegions = CType(32768, AddinExpress.OL.ADXOlExplorerAllowedDropRegions)
        Me.TaskPreviewFormSP.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olTaskItem
        Me.TaskPreviewFormSP.ExplorerLayout = CType(203, AddinExpress.OL.ADXOlExplorerLayout)
        Me.TaskPreviewFormSP.FormClassName = "PeldeNor.TeamTimeSheetClientAddin.adxTaskPreviewFormSP"
        Me.TaskPreviewFormSP.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.TaskPreviewFormSP.UseOfficeThemeForBackground = False
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Team TimeSheet Client Add-in"
        Me.Description = "Prepare timesheet and Project deliverables in Outlook and report to a Central D" & _
            "atabase"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook
    End Sub
End Class
