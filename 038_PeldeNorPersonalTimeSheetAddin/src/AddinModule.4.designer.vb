Imports AddinExpress.MSO
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports AddinExpress.OL

Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
		Me.objPTOExplorerCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objPTOExplorerCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objPTOExplorerCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdSettingsA = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdSeptA1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdProjectDataSourceA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyProjectsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyActivitiesA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdCustomFieldsC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdManagerListC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdFormOptionsC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyReportingOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdAdvancedOptionsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdTemplatesC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.AdxRibbonMenuSeparator2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdSearchA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSummaryReportsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdStatisticsReportedA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSeptA2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdHelpTopicsA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdLicenseC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
		Me.dnViewsEC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
		Me.objPTOExplorerTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objPTOExplorerTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objPTOExplorerTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdSettingsT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdSeptT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdProjectDataSourceT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyProjectsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyActivitiesT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdCustomFieldsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdManagerListT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdFormOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyReportingOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdAdvancedOptionsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdTemplatesT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.AdxRibbonMenuSeparator3 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdSearchT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSummaryReportsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdStatisticsReportedT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSeptT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdHelpTopicsT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdLicenseT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
		Me.dnViewsET = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.objPTOInspectorCalRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objTTOInspectorCalRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objTTOInspectorCalRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdStaticFieldsIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdWithdrawReportIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdUntagIC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.objPTOInspectorTaskRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objTTOInspectorTaskRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objTTOInspectorTaskRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdStaticFieldsIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdWithdrawReportIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdUntagIT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.objPTOExplorerCalTableRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objPTOExplorerCalTableRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objPTOExplorerCalTableRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdSettingsAT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdSeptAT1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdProjectDataSourceAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyProjectsCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyActivitiesCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdManagerListCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdCustomFieldsCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdFormOptionsCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyReportingOptionsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdAdvancedOptionsCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdTemplatesCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.AdxRibbonMenuSeparator4 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdSearchAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSummaryReportsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdStatisticsReportedAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdSeptAT2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdHelpTopicsAT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdLicenseCT = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
		Me.dnViewsECT = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.objPTOExplorerCalContextualRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
		Me.objPTOExplorerCalContextualRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox = New AddinExpress.MSO.ADXRibbonBox(Me.components)
		Me.cmdSettingsCC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.cmdSeptCC1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
		Me.cmdProjectDataSourceCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyProjectsCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdMyActivitiesCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
		Me.cmdManagerListCC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
		Me.dnViewsECC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
		Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
		Me.AppointmentFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
		Me.TaskFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
		Me.AppointmentPreviewFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
		Me.TaskPreviewFormSP = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
		Me.PTOManagerSettingsMenu = New AddinExpress.MSO.ADXBackstageView(Me.components)
		Me.PTOManagerSettingsTab = New AddinExpress.MSO.ADXBackstageTab(Me.components)
		Me.GroupSettingsToolsCategory1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
		Me.cmdFormOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdReportingOptions1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdAdvancedOptions = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdTemplates1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdProjectDatabase1 = New AddinExpress.MSO.ADXBackstageRegularButton(Me.components)
		Me.cmdProjectsList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdTasksList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdCustomFields1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdManagersList1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.GroupPTOMangerialToolsCategory2 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
		Me.cmdSearchCases1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdStatistics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdSummaryReports1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.GroupPTOHelpMenu1 = New AddinExpress.MSO.ADXBackstageGroup(Me.components)
		Me.cmdHelpTopics1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdVideoTutorials1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdLicense1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdVisitHomepage1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdCheckUpdate1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdKBSite1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdSupportSubscription1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		Me.cmdAbout1 = New AddinExpress.MSO.ADXBackstageGroupButton(Me.components)
		'
		'objPTOExplorerCalRibbonTab
		'
		Me.objPTOExplorerCalRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalRibbonTab.Controls.Add(Me.objPTOExplorerCalRibbonTabGroup)
		Me.objPTOExplorerCalRibbonTab.Id = "adxRibbonTab_0b17b41dc73b498ba1b8d6b2b1b21b0c"
		Me.objPTOExplorerCalRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalRibbonTabGroup
		'
		Me.objPTOExplorerCalRibbonTabGroup.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalRibbonTabGroup.Controls.Add(Me.objPTOExplorerCalRibbonTabGroupBox)
		Me.objPTOExplorerCalRibbonTabGroup.Id = "adxRibbonGroup_8e81df0e9fee4e6e889eb7855e09e6d5"
		Me.objPTOExplorerCalRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objPTOExplorerCalRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalRibbonTabGroupBox
		'
		Me.objPTOExplorerCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdSettingsA)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdUntagEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.cmdRevewEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Controls.Add(Me.dnViewsEC)
		Me.objPTOExplorerCalRibbonTabGroupBox.Id = "adxRibbonBox_a20e9b4a619a4f02ada2b64511c47b39"
		Me.objPTOExplorerCalRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSettingsA
		'
		Me.cmdSettingsA.Caption = "My Settings"
		Me.cmdSettingsA.Controls.Add(Me.cmdSeptA1)
		Me.cmdSettingsA.Controls.Add(Me.cmdProjectDataSourceA)
		Me.cmdSettingsA.Controls.Add(Me.cmdMyProjectsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdMyActivitiesA)
		Me.cmdSettingsA.Controls.Add(Me.cmdCustomFieldsC)
		Me.cmdSettingsA.Controls.Add(Me.cmdManagerListC)
		Me.cmdSettingsA.Controls.Add(Me.cmdFormOptionsC)
		Me.cmdSettingsA.Controls.Add(Me.cmdMyReportingOptionsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdAdvancedOptionsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdTemplatesC)
		Me.cmdSettingsA.Controls.Add(Me.AdxRibbonMenuSeparator2)
		Me.cmdSettingsA.Controls.Add(Me.cmdSearchA)
		Me.cmdSettingsA.Controls.Add(Me.cmdSummaryReportsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdStatisticsReportedA)
		Me.cmdSettingsA.Controls.Add(Me.cmdSeptA2)
		Me.cmdSettingsA.Controls.Add(Me.cmdHelpTopicsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdLicenseC)
		Me.cmdSettingsA.Controls.Add(Me.cmdVideoTutorialsA)
		Me.cmdSettingsA.Controls.Add(Me.cmdCheckUpdatesA)
		Me.cmdSettingsA.Controls.Add(Me.cmdVisitHomepageA)
		Me.cmdSettingsA.Controls.Add(Me.cmdKBSiteA)
		Me.cmdSettingsA.Controls.Add(Me.cmdAboutA)
		Me.cmdSettingsA.Id = "adxRibbonMenu_dd08db3f05114fcd892014ae2691d0d1"
		Me.cmdSettingsA.ImageMso = "SiteCollectionAdmins"
		Me.cmdSettingsA.ImageTransparentColor = Color.Transparent
		Me.cmdSettingsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSettingsA.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdSeptA1
		'
		Me.cmdSeptA1.Caption = "Settings"
		Me.cmdSeptA1.Id = "adxRibbonMenuSeparator_3340917f2c2f4a0fb7478401316ea7c5"
		Me.cmdSeptA1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdProjectDataSourceA
		'
		Me.cmdProjectDataSourceA.Caption = "Project Data Source"
		Me.cmdProjectDataSourceA.Id = "adxRibbonButton_6bbe3819a3b54c02b5cbf603977775f8"
		Me.cmdProjectDataSourceA.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDataSourceA.ImageTransparentColor = Color.Transparent
		Me.cmdProjectDataSourceA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyProjectsA
		'
		Me.cmdMyProjectsA.Caption = "My Projects List"
		Me.cmdMyProjectsA.Id = "adxRibbonButton_932a0ff2d1994890ae0dc781c82917c8"
		Me.cmdMyProjectsA.ImageMso = "GroupProjectMove"
		Me.cmdMyProjectsA.ImageTransparentColor = Color.Transparent
		Me.cmdMyProjectsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyActivitiesA
		'
		Me.cmdMyActivitiesA.Caption = "My Activities List"
		Me.cmdMyActivitiesA.Id = "adxRibbonButton_c07e9157d3ac4105b64040b01f304c32"
		Me.cmdMyActivitiesA.ImageMso = "NewTasksCurrentDate"
		Me.cmdMyActivitiesA.ImageTransparentColor = Color.Transparent
		Me.cmdMyActivitiesA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCustomFieldsC
		'
		Me.cmdCustomFieldsC.Caption = "Custom Fields"
		Me.cmdCustomFieldsC.Id = "adxRibbonButton_56036c7c528a4a7e8a4094f4fae12ca4"
		Me.cmdCustomFieldsC.ImageMso = "FieldsManage"
		Me.cmdCustomFieldsC.ImageTransparentColor = Color.Transparent
		Me.cmdCustomFieldsC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdManagerListC
		'
		Me.cmdManagerListC.Caption = "Managers List"
		Me.cmdManagerListC.Id = "adxRibbonButton_ba9c3837ed3d441b82b2f9471287dc39"
		Me.cmdManagerListC.ImageMso = "AddOrRemoveAttendees"
		Me.cmdManagerListC.ImageTransparentColor = Color.Transparent
		Me.cmdManagerListC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdFormOptionsC
		'
		Me.cmdFormOptionsC.Caption = "Form Options"
		Me.cmdFormOptionsC.Id = "adxRibbonButton_ed61d275e55646f68767cda01ad49115"
		Me.cmdFormOptionsC.ImageMso = "AccessFormWizard"
		Me.cmdFormOptionsC.ImageTransparentColor = Color.Transparent
		Me.cmdFormOptionsC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyReportingOptionsA
		'
		Me.cmdMyReportingOptionsA.Caption = "Reporting Options"
		Me.cmdMyReportingOptionsA.Id = "adxRibbonButton_f8196f26a01b4f558ef758c9586255e6"
		Me.cmdMyReportingOptionsA.ImageTransparentColor = Color.Transparent
		Me.cmdMyReportingOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAdvancedOptionsA
		'
		Me.cmdAdvancedOptionsA.Caption = "Advanced Options"
		Me.cmdAdvancedOptionsA.Id = "adxRibbonButton_a722841220f64163b80c3f5feeaf6ac9"
		Me.cmdAdvancedOptionsA.ImageTransparentColor = Color.Transparent
		Me.cmdAdvancedOptionsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdTemplatesC
		'
		Me.cmdTemplatesC.Caption = "Templates Manager"
		Me.cmdTemplatesC.Id = "adxRibbonButton_e1ac603acf6948289d5415c9ee60640e"
		Me.cmdTemplatesC.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplatesC.ImageTransparentColor = Color.Transparent
		Me.cmdTemplatesC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'AdxRibbonMenuSeparator2
		'
		Me.AdxRibbonMenuSeparator2.Caption = "My Tools"
		Me.AdxRibbonMenuSeparator2.Id = "adxRibbonMenuSeparator_5060ea0c4cb3453bab6ae3bee2c7bc69"
		Me.AdxRibbonMenuSeparator2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSearchA
		'
		Me.cmdSearchA.Caption = "Search My TimeSheets in DB"
		Me.cmdSearchA.Id = "adxRibbonButton_2b37795d144c4f0b8f35dfb2562b903e"
		Me.cmdSearchA.ImageMso = "RulesInspector"
		Me.cmdSearchA.ImageTransparentColor = Color.Transparent
		Me.cmdSearchA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSummaryReportsA
		'
		Me.cmdSummaryReportsA.Caption = "My TimeSheet Summary Reports"
		Me.cmdSummaryReportsA.Id = "adxRibbonButton_af740b07ac51460b86daab3f4f6545d2"
		Me.cmdSummaryReportsA.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReportsA.ImageTransparentColor = Color.Transparent
		Me.cmdSummaryReportsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStatisticsReportedA
		'
		Me.cmdStatisticsReportedA.Caption = "My TimeSheet OLAP Statistics"
		Me.cmdStatisticsReportedA.Id = "adxRibbonButton_1dd85f7cea6b49a78449fb0b3cac8673"
		Me.cmdStatisticsReportedA.ImageMso = "Chart3DColumnChart"
		Me.cmdStatisticsReportedA.ImageTransparentColor = Color.Transparent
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
		Me.cmdHelpTopicsA.ImageTransparentColor = Color.Transparent
		Me.cmdHelpTopicsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdLicenseC
		'
		Me.cmdLicenseC.Caption = "License Information"
		Me.cmdLicenseC.Id = "adxRibbonButton_db874a9f78b748e89fa85cefbf1cfc84"
		Me.cmdLicenseC.ImageTransparentColor = Color.Transparent
		Me.cmdLicenseC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVideoTutorialsA
		'
		Me.cmdVideoTutorialsA.Caption = "Video Tutorials"
		Me.cmdVideoTutorialsA.Id = "adxRibbonButton_923861e7b4e64b54970608eff10e3e7f"
		Me.cmdVideoTutorialsA.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorialsA.ImageTransparentColor = Color.Transparent
		Me.cmdVideoTutorialsA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCheckUpdatesA
		'
		Me.cmdCheckUpdatesA.Caption = "Check Updates"
		Me.cmdCheckUpdatesA.Id = "adxRibbonButton_77348cde5dd64b1c85eda4cd29a2f5f4"
		Me.cmdCheckUpdatesA.ImageTransparentColor = Color.Transparent
		Me.cmdCheckUpdatesA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVisitHomepageA
		'
		Me.cmdVisitHomepageA.Caption = "Visit Home page"
		Me.cmdVisitHomepageA.Id = "adxRibbonButton_8b080ac02def4cc0a562e9c37fca1726"
		Me.cmdVisitHomepageA.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepageA.ImageTransparentColor = Color.Transparent
		Me.cmdVisitHomepageA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdKBSiteA
		'
		Me.cmdKBSiteA.Caption = "Knowledge Base"
		Me.cmdKBSiteA.Id = "adxRibbonButton_a3fc74a9b41643ae89cb1ef05f61ace4"
		Me.cmdKBSiteA.ImageMso = "HyperlinkInsert"
		Me.cmdKBSiteA.ImageTransparentColor = Color.Transparent
		Me.cmdKBSiteA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAboutA
		'
		Me.cmdAboutA.Caption = "About Personal TimeSheet"
		Me.cmdAboutA.Id = "adxRibbonButton_896a34fb14b8479d97f5cb20dcca2503"
		Me.cmdAboutA.ImageTransparentColor = Color.Transparent
		Me.cmdAboutA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStaticFieldsEC
		'
		Me.cmdStaticFieldsEC.Caption = "All Fields..."
		Me.cmdStaticFieldsEC.Id = "adxRibbonButton_824617c502194186b39c0c982c7abf40"
		Me.cmdStaticFieldsEC.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdStaticFieldsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportEC
		'
		Me.cmdReportEC.Caption = "Publish"
		Me.cmdReportEC.Id = "adxRibbonButton_d46d054a8850412c871a58e87e32096f"
		Me.cmdReportEC.ImageTransparentColor = Color.Transparent
		Me.cmdReportEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportBatchEC
		'
		Me.cmdReportBatchEC.Caption = "Group Publish"
		Me.cmdReportBatchEC.Controls.Add(Me.cmdPublishMenuEC)
		Me.cmdReportBatchEC.Id = "adxRibbonSplitButton_03804aa44b9d4569aca20dde68c4ed5c"
		Me.cmdReportBatchEC.ImageMso = "GroupExport"
		Me.cmdReportBatchEC.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportBatchEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
		Me.cmdPublishMenuEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishMenuEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishTodayEC
		'
		Me.cmdPublishTodayEC.Caption = "Today"
		Me.cmdPublishTodayEC.Id = "adxRibbonButton_23b00403481a414a9dc801e548cbd89e"
		Me.cmdPublishTodayEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishTodayEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishYesterday
		'
		Me.cmdPublishYesterday.Caption = "Yesterday"
		Me.cmdPublishYesterday.Id = "adxRibbonButton_f27ca53409974095a08942941d5ce9d7"
		Me.cmdPublishYesterday.ImageTransparentColor = Color.Transparent
		Me.cmdPublishYesterday.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisWeekEC
		'
		Me.cmdPublishThisWeekEC.Caption = "This Week"
		Me.cmdPublishThisWeekEC.Id = "adxRibbonButton_5666db0e04ee4e6498589644d9e907a9"
		Me.cmdPublishThisWeekEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisWeekEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastWeekEC
		'
		Me.cmdPublishLastWeekEC.Caption = "Last Week"
		Me.cmdPublishLastWeekEC.Id = "adxRibbonButton_4671c4df3dc743faab9e82ef30fd1455"
		Me.cmdPublishLastWeekEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastWeekEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisMonthEC
		'
		Me.cmdPublishThisMonthEC.Caption = "This Month"
		Me.cmdPublishThisMonthEC.Id = "adxRibbonButton_56f73970ab3b486084fb56d16d75693b"
		Me.cmdPublishThisMonthEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisMonthEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastMonthEC
		'
		Me.cmdPublishLastMonthEC.Caption = "Last Month"
		Me.cmdPublishLastMonthEC.Id = "adxRibbonButton_7d019107773142d59db7d7c271439f07"
		Me.cmdPublishLastMonthEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastMonthEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisQuarterEC
		'
		Me.cmdPublishThisQuarterEC.Caption = "This Quater"
		Me.cmdPublishThisQuarterEC.Id = "adxRibbonButton_e915e6ead4344070a211324c4e5abb79"
		Me.cmdPublishThisQuarterEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisQuarterEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastQuarterEC
		'
		Me.cmdPublishLastQuarterEC.Caption = "Last Quarter"
		Me.cmdPublishLastQuarterEC.Id = "adxRibbonButton_02a47521290c43998f2b70616c350407"
		Me.cmdPublishLastQuarterEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastQuarterEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisYearEC
		'
		Me.cmdPublishThisYearEC.Caption = "This Year"
		Me.cmdPublishThisYearEC.Id = "adxRibbonButton_c36f92b634b4456f940217d183df3747"
		Me.cmdPublishThisYearEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisYearEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastYearEC
		'
		Me.cmdPublishLastYearEC.Caption = "Last Year"
		Me.cmdPublishLastYearEC.Id = "adxRibbonButton_f51afd9ff1214d2990d791a7d5f2c366"
		Me.cmdPublishLastYearEC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastYearEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdWithdrawReportEC
		'
		Me.cmdWithdrawReportEC.Caption = "Withdraw"
		Me.cmdWithdrawReportEC.Id = "adxRibbonButton_0badf155f8e5405398fa3d9e4edcef65"
		Me.cmdWithdrawReportEC.ImageList = Me.il
		Me.cmdWithdrawReportEC.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'il
		'
		Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.il.TransparentColor = Color.Transparent
		Me.il.Images.SetKeyName(0, "Report")
		Me.il.Images.SetKeyName(1, "Withdraw")
		'
		'cmdUntagEC
		'
		Me.cmdUntagEC.Caption = "Untag"
		Me.cmdUntagEC.Id = "adxRibbonButton_8cd1a9a1ee8044cf8481713491ea266d"
		Me.cmdUntagEC.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagEC.ImageTransparentColor = Color.Transparent
		Me.cmdUntagEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdRevewEC
		'
		Me.cmdRevewEC.Caption = "Review Publish"
		Me.cmdRevewEC.Id = "adxRibbonButton_b96dadea89d84ea0b98bd8b231431f5e"
		Me.cmdRevewEC.ImageMso = "ChangeResponseButtonMenu"
		Me.cmdRevewEC.ImageTransparentColor = Color.Transparent
		Me.cmdRevewEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdRevewEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'dnViewsEC
		'
		Me.dnViewsEC.Caption = "Current View"
		Me.dnViewsEC.Dynamic = True
		Me.dnViewsEC.Id = "adxRibbonMenu_3f556ae7b20145948fad05e1c16fae1e"
		Me.dnViewsEC.ImageMso = "ViewByBusinessMonth"
		Me.dnViewsEC.ImageTransparentColor = Color.Transparent
		Me.dnViewsEC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.dnViewsEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'objPTOExplorerTaskRibbonTab
		'
		Me.objPTOExplorerTaskRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOExplorerTaskRibbonTab.Controls.Add(Me.objPTOExplorerTaskRibbonTabGroup)
		Me.objPTOExplorerTaskRibbonTab.Id = "adxRibbonTab_07ceef1c10384eaaa894d47ea27090cc"
		Me.objPTOExplorerTaskRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerTaskRibbonTabGroup
		'
		Me.objPTOExplorerTaskRibbonTabGroup.Caption = "Personal TimeSheet"
		Me.objPTOExplorerTaskRibbonTabGroup.Controls.Add(Me.objPTOExplorerTaskRibbonTabGroupBox)
		Me.objPTOExplorerTaskRibbonTabGroup.Id = "adxRibbonGroup_e8b3d13c00db41a28a29d7cd66c417d9"
		Me.objPTOExplorerTaskRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objPTOExplorerTaskRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerTaskRibbonTabGroupBox
		'
		Me.objPTOExplorerTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdSettingsT)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdUntagET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.cmdReviewET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Controls.Add(Me.dnViewsET)
		Me.objPTOExplorerTaskRibbonTabGroupBox.Id = "adxRibbonBox_63b82be7c9274e40b531d8aa3e92e305"
		Me.objPTOExplorerTaskRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSettingsT
		'
		Me.cmdSettingsT.Caption = "My Settings"
		Me.cmdSettingsT.Controls.Add(Me.cmdSeptT1)
		Me.cmdSettingsT.Controls.Add(Me.cmdProjectDataSourceT)
		Me.cmdSettingsT.Controls.Add(Me.cmdMyProjectsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdMyActivitiesT)
		Me.cmdSettingsT.Controls.Add(Me.cmdCustomFieldsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdManagerListT)
		Me.cmdSettingsT.Controls.Add(Me.cmdFormOptionsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdMyReportingOptionsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdAdvancedOptionsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdTemplatesT)
		Me.cmdSettingsT.Controls.Add(Me.AdxRibbonMenuSeparator3)
		Me.cmdSettingsT.Controls.Add(Me.cmdSearchT)
		Me.cmdSettingsT.Controls.Add(Me.cmdSummaryReportsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdStatisticsReportedT)
		Me.cmdSettingsT.Controls.Add(Me.cmdSeptT2)
		Me.cmdSettingsT.Controls.Add(Me.cmdHelpTopicsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdLicenseT)
		Me.cmdSettingsT.Controls.Add(Me.cmdVideoTutorialsT)
		Me.cmdSettingsT.Controls.Add(Me.cmdCheckUpdatesT)
		Me.cmdSettingsT.Controls.Add(Me.cmdVisitHomepageT)
		Me.cmdSettingsT.Controls.Add(Me.cmdKBSiteT)
		Me.cmdSettingsT.Controls.Add(Me.cmdAboutT)
		Me.cmdSettingsT.Id = "adxRibbonMenu_4a73b79575b14c13b7e1cc7d2f077ce9"
		Me.cmdSettingsT.ImageMso = "SiteCollectionAdmins"
		Me.cmdSettingsT.ImageTransparentColor = Color.Transparent
		Me.cmdSettingsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSettingsT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdSeptT1
		'
		Me.cmdSeptT1.Caption = "Settings"
		Me.cmdSeptT1.Id = "adxRibbonMenuSeparator_40d56e90645d4d829e32f817a8c59e01"
		Me.cmdSeptT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdProjectDataSourceT
		'
		Me.cmdProjectDataSourceT.Caption = "Project Data Source"
		Me.cmdProjectDataSourceT.Id = "adxRibbonButton_c45d1f7ddc0941b3876180598fd0b661"
		Me.cmdProjectDataSourceT.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDataSourceT.ImageTransparentColor = Color.Transparent
		Me.cmdProjectDataSourceT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyProjectsT
		'
		Me.cmdMyProjectsT.Caption = "My Projects List"
		Me.cmdMyProjectsT.Id = "adxRibbonButton_ea8f14d71ee24cd7862008a7a8e0adeb"
		Me.cmdMyProjectsT.ImageMso = "GroupProjectMove"
		Me.cmdMyProjectsT.ImageTransparentColor = Color.Transparent
		Me.cmdMyProjectsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyActivitiesT
		'
		Me.cmdMyActivitiesT.Caption = "My Activities List"
		Me.cmdMyActivitiesT.Id = "adxRibbonButton_7f339cdcfea04844b786f8b129bcb28d"
		Me.cmdMyActivitiesT.ImageMso = "NewTasksCurrentDate"
		Me.cmdMyActivitiesT.ImageTransparentColor = Color.Transparent
		Me.cmdMyActivitiesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCustomFieldsT
		'
		Me.cmdCustomFieldsT.Caption = "Custom Fields"
		Me.cmdCustomFieldsT.Id = "adxRibbonButton_a5c3799e346b45beabb9bbd492eb2f88"
		Me.cmdCustomFieldsT.ImageMso = "FieldsManage"
		Me.cmdCustomFieldsT.ImageTransparentColor = Color.Transparent
		Me.cmdCustomFieldsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdManagerListT
		'
		Me.cmdManagerListT.Caption = "Managers list"
		Me.cmdManagerListT.Id = "adxRibbonButton_e47926cf9d87481eafee9a8bdd8e22ae"
		Me.cmdManagerListT.ImageMso = "AddOrRemoveAttendees"
		Me.cmdManagerListT.ImageTransparentColor = Color.Transparent
		Me.cmdManagerListT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdFormOptionsT
		'
		Me.cmdFormOptionsT.Caption = "Form Options"
		Me.cmdFormOptionsT.Id = "adxRibbonButton_733219cb53264f3e999da2375b26424f"
		Me.cmdFormOptionsT.ImageMso = "AccessFormWizard"
		Me.cmdFormOptionsT.ImageTransparentColor = Color.Transparent
		Me.cmdFormOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyReportingOptionsT
		'
		Me.cmdMyReportingOptionsT.Caption = "My Reporting Options"
		Me.cmdMyReportingOptionsT.Id = "adxRibbonButton_f334f3e9616546b69ef39d0dbfbb9b69"
		Me.cmdMyReportingOptionsT.ImageTransparentColor = Color.Transparent
		Me.cmdMyReportingOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAdvancedOptionsT
		'
		Me.cmdAdvancedOptionsT.Caption = "Advanced Options"
		Me.cmdAdvancedOptionsT.Id = "adxRibbonButton_c8410d6abdf249a98398fd6f93b5438f"
		Me.cmdAdvancedOptionsT.ImageTransparentColor = Color.Transparent
		Me.cmdAdvancedOptionsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdTemplatesT
		'
		Me.cmdTemplatesT.Caption = "Templates Manager"
		Me.cmdTemplatesT.Id = "adxRibbonButton_e166fe8da64c40ab91ce435b2f7a16dc"
		Me.cmdTemplatesT.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplatesT.ImageTransparentColor = Color.Transparent
		Me.cmdTemplatesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'AdxRibbonMenuSeparator3
		'
		Me.AdxRibbonMenuSeparator3.Caption = "My Tools"
		Me.AdxRibbonMenuSeparator3.Id = "adxRibbonMenuSeparator_194ad25e2ed4483fb267df1a749a8fe1"
		Me.AdxRibbonMenuSeparator3.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSearchT
		'
		Me.cmdSearchT.Caption = "Search My TimeSheets in DB"
		Me.cmdSearchT.Id = "adxRibbonButton_d0902db46a4b49f0be6d717ecde10bd3"
		Me.cmdSearchT.ImageMso = "RulesInspector"
		Me.cmdSearchT.ImageTransparentColor = Color.Transparent
		Me.cmdSearchT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSummaryReportsT
		'
		Me.cmdSummaryReportsT.Caption = "My TimeSheet Summary Reports"
		Me.cmdSummaryReportsT.Id = "adxRibbonButton_d34e3f9cb9684d19a45ffdb932515525"
		Me.cmdSummaryReportsT.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReportsT.ImageTransparentColor = Color.Transparent
		Me.cmdSummaryReportsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStatisticsReportedT
		'
		Me.cmdStatisticsReportedT.Caption = "My TimeSheet OLAP Statistics"
		Me.cmdStatisticsReportedT.Id = "adxRibbonButton_3d83f108807f42eebb5f8aa515145b17"
		Me.cmdStatisticsReportedT.ImageMso = "Chart3DColumnChart"
		Me.cmdStatisticsReportedT.ImageTransparentColor = Color.Transparent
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
		Me.cmdHelpTopicsT.ImageTransparentColor = Color.Transparent
		Me.cmdHelpTopicsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdLicenseT
		'
		Me.cmdLicenseT.Caption = "License Information"
		Me.cmdLicenseT.Id = "adxRibbonButton_b0b6e949ee39418b8badd9f61ed2693a"
		Me.cmdLicenseT.ImageTransparentColor = Color.Transparent
		Me.cmdLicenseT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVideoTutorialsT
		'
		Me.cmdVideoTutorialsT.Caption = "Video Tutorials"
		Me.cmdVideoTutorialsT.Id = "adxRibbonButton_d5904eee8db841bcb431e7ea33b6297c"
		Me.cmdVideoTutorialsT.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorialsT.ImageTransparentColor = Color.Transparent
		Me.cmdVideoTutorialsT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCheckUpdatesT
		'
		Me.cmdCheckUpdatesT.Caption = "Check Updates"
		Me.cmdCheckUpdatesT.Id = "adxRibbonButton_a563c69969f242bb8fadc5147c877cb8"
		Me.cmdCheckUpdatesT.ImageTransparentColor = Color.Transparent
		Me.cmdCheckUpdatesT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVisitHomepageT
		'
		Me.cmdVisitHomepageT.Caption = "Visit Home page"
		Me.cmdVisitHomepageT.Id = "adxRibbonButton_32c6296777894f26a81b123f4875a597"
		Me.cmdVisitHomepageT.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepageT.ImageTransparentColor = Color.Transparent
		Me.cmdVisitHomepageT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdKBSiteT
		'
		Me.cmdKBSiteT.Caption = "Knowledge Base"
		Me.cmdKBSiteT.Id = "adxRibbonButton_888feab71c0d4e6fa8ce72b7733c26e0"
		Me.cmdKBSiteT.ImageMso = "HyperlinkInsert"
		Me.cmdKBSiteT.ImageTransparentColor = Color.Transparent
		Me.cmdKBSiteT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAboutT
		'
		Me.cmdAboutT.Caption = "About Personal TimeSeet"
		Me.cmdAboutT.Id = "adxRibbonButton_d50ad0d3f67c4cd0b5ef276fc9f1e211"
		Me.cmdAboutT.ImageTransparentColor = Color.Transparent
		Me.cmdAboutT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStaticFieldsET
		'
		Me.cmdStaticFieldsET.Caption = "All Fields..."
		Me.cmdStaticFieldsET.Id = "adxRibbonButton_f2b51dd868a14e93b7f9590f3ae7ca36"
		Me.cmdStaticFieldsET.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdStaticFieldsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportET
		'
		Me.cmdReportET.Caption = "Publish"
		Me.cmdReportET.Id = "adxRibbonButton_ada6cdf8a7054c658ac4eb1f16c1cf53"
		Me.cmdReportET.ImageTransparentColor = Color.Transparent
		Me.cmdReportET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportET.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportBatchET
		'
		Me.cmdReportBatchET.Caption = "Group Publish"
		Me.cmdReportBatchET.Controls.Add(Me.cmdReportMenuET)
		Me.cmdReportBatchET.Id = "adxRibbonSplitButton_935018a385dc427299815eda128d8e23"
		Me.cmdReportBatchET.ImageMso = "GroupExport"
		Me.cmdReportBatchET.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportBatchET.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
		Me.cmdReportMenuET.ImageTransparentColor = Color.Transparent
		Me.cmdReportMenuET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishTodayET
		'
		Me.cmdPublishTodayET.Caption = "Today"
		Me.cmdPublishTodayET.Id = "adxRibbonButton_e02c18fc15d94847a5f64452d1aee3da"
		Me.cmdPublishTodayET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishTodayET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishYesterdayET
		'
		Me.cmdPublishYesterdayET.Caption = "Yesterday"
		Me.cmdPublishYesterdayET.Id = "adxRibbonButton_7547961ce2894b64a44c99f62cfb14e3"
		Me.cmdPublishYesterdayET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishYesterdayET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisWeekET
		'
		Me.cmdPublishThisWeekET.Caption = "This Week"
		Me.cmdPublishThisWeekET.Id = "adxRibbonButton_d417598b70614847a5be8398410d36c2"
		Me.cmdPublishThisWeekET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisWeekET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastWeekET
		'
		Me.cmdPublishLastWeekET.Caption = "Last Week"
		Me.cmdPublishLastWeekET.Id = "adxRibbonButton_87b18fde908e473693f55a241e866acb"
		Me.cmdPublishLastWeekET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastWeekET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisMonthET
		'
		Me.cmdPublishThisMonthET.Caption = "This Month"
		Me.cmdPublishThisMonthET.Id = "adxRibbonButton_6d97d159159143ecb09a07f76baa9e76"
		Me.cmdPublishThisMonthET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisMonthET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastMonthET
		'
		Me.cmdPublishLastMonthET.Caption = "Last Month"
		Me.cmdPublishLastMonthET.Id = "adxRibbonButton_d474f60425314022b0c0a384fb2c5696"
		Me.cmdPublishLastMonthET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastMonthET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisQuarterET
		'
		Me.cmdPublishThisQuarterET.Caption = "This Quarter"
		Me.cmdPublishThisQuarterET.Id = "adxRibbonButton_edd7f05335024005b8ef72e631b98848"
		Me.cmdPublishThisQuarterET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisQuarterET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastQuarterET
		'
		Me.cmdPublishLastQuarterET.Caption = "Last Quarter"
		Me.cmdPublishLastQuarterET.Id = "adxRibbonButton_4f6b79108aba43d694a170d04b1d55dd"
		Me.cmdPublishLastQuarterET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastQuarterET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisYearET
		'
		Me.cmdPublishThisYearET.Caption = "This Year"
		Me.cmdPublishThisYearET.Id = "adxRibbonButton_b7f7b2567fa345d689e5cf9ec8b121dd"
		Me.cmdPublishThisYearET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisYearET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastYearET
		'
		Me.cmdPublishLastYearET.Caption = "Last Year"
		Me.cmdPublishLastYearET.Id = "adxRibbonButton_167a710676fb4038be2364df768bdc31"
		Me.cmdPublishLastYearET.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastYearET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdWithdrawReportET
		'
		Me.cmdWithdrawReportET.Caption = "Withdraw"
		Me.cmdWithdrawReportET.Id = "adxRibbonButton_9757c490a20a4d9b8e66bcda4b4ed256"
		Me.cmdWithdrawReportET.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdUntagET
		'
		Me.cmdUntagET.Caption = "Untag"
		Me.cmdUntagET.Id = "adxRibbonButton_c68b7310ae424ad78bac478e08e44ed3"
		Me.cmdUntagET.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagET.ImageTransparentColor = Color.Transparent
		Me.cmdUntagET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdReviewET
		'
		Me.cmdReviewET.Caption = "Review Published"
		Me.cmdReviewET.Id = "adxRibbonButton_fe51256efcc74c81ad3ddb31c46b6c30"
		Me.cmdReviewET.ImageMso = "ChangeResponseButtonMenu"
		Me.cmdReviewET.ImageTransparentColor = Color.Transparent
		Me.cmdReviewET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReviewET.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'dnViewsET
		'
		Me.dnViewsET.Caption = "Current View"
		Me.dnViewsET.Dynamic = True
		Me.dnViewsET.Id = "adxRibbonMenu_046cedf12cdd413f804828255f519118"
		Me.dnViewsET.ImageMso = "TaskAllViewsGallery"
		Me.dnViewsET.ImageTransparentColor = Color.Transparent
		Me.dnViewsET.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.dnViewsET.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'objPTOInspectorCalRibbonTab
		'
		Me.objPTOInspectorCalRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOInspectorCalRibbonTab.Controls.Add(Me.objTTOInspectorCalRibbonTabGroup)
		Me.objPTOInspectorCalRibbonTab.Id = "adxRibbonTab_72ff9cf1edbc482bb3a7d6af37ebd9dd"
		Me.objPTOInspectorCalRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		'
		'objTTOInspectorCalRibbonTabGroup
		'
		Me.objTTOInspectorCalRibbonTabGroup.Caption = "Personal TimeSeet"
		Me.objTTOInspectorCalRibbonTabGroup.Controls.Add(Me.objTTOInspectorCalRibbonTabGroupBox)
		Me.objTTOInspectorCalRibbonTabGroup.Id = "adxRibbonGroup_6566931a928b41abb0e7df672e458943"
		Me.objTTOInspectorCalRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objTTOInspectorCalRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		'
		'objTTOInspectorCalRibbonTabGroupBox
		'
		Me.objTTOInspectorCalRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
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
		Me.cmdStaticFieldsIC.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		Me.cmdStaticFieldsIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportIC
		'
		Me.cmdReportIC.Caption = "Publish"
		Me.cmdReportIC.Id = "adxRibbonButton_96fb3107d6e14efaaf435103c1a980bd"
		Me.cmdReportIC.ImageTransparentColor = Color.Transparent
		Me.cmdReportIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		Me.cmdReportIC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdWithdrawReportIC
		'
		Me.cmdWithdrawReportIC.Caption = "Withdraw"
		Me.cmdWithdrawReportIC.Id = "adxRibbonButton_22a18a9082b14fbd8dd61269d077526e"
		Me.cmdWithdrawReportIC.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		'
		'cmdUntagIC
		'
		Me.cmdUntagIC.Caption = "Untag"
		Me.cmdUntagIC.Id = "adxRibbonButton_5c1bb386c3734b178f09f3e5c97227f4"
		Me.cmdUntagIC.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagIC.ImageTransparentColor = Color.Transparent
		Me.cmdUntagIC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookAppointment
		'
		'objPTOInspectorTaskRibbonTab
		'
		Me.objPTOInspectorTaskRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOInspectorTaskRibbonTab.Controls.Add(Me.objTTOInspectorTaskRibbonTabGroup)
		Me.objPTOInspectorTaskRibbonTab.Id = "adxRibbonTab_1391e186206f40d383155335b4b9d23d"
		Me.objPTOInspectorTaskRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		'
		'objTTOInspectorTaskRibbonTabGroup
		'
		Me.objTTOInspectorTaskRibbonTabGroup.Caption = "Personal TimeSeet"
		Me.objTTOInspectorTaskRibbonTabGroup.Controls.Add(Me.objTTOInspectorTaskRibbonTabGroupBox)
		Me.objTTOInspectorTaskRibbonTabGroup.Id = "adxRibbonGroup_f095242a832c490a952833c92d42c489"
		Me.objTTOInspectorTaskRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objTTOInspectorTaskRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		'
		'objTTOInspectorTaskRibbonTabGroupBox
		'
		Me.objTTOInspectorTaskRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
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
		Me.cmdStaticFieldsIT.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		Me.cmdStaticFieldsIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportIT
		'
		Me.cmdReportIT.Caption = "Publish"
		Me.cmdReportIT.Id = "adxRibbonButton_739166d43cdc424d9016ad144ae54f43"
		Me.cmdReportIT.ImageTransparentColor = Color.Transparent
		Me.cmdReportIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		Me.cmdReportIT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdWithdrawReportIT
		'
		Me.cmdWithdrawReportIT.Caption = "Withdraw"
		Me.cmdWithdrawReportIT.Id = "adxRibbonButton_db2ee6f094584edbabc15ca67cec0c3b"
		Me.cmdWithdrawReportIT.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		'
		'cmdUntagIT
		'
		Me.cmdUntagIT.Caption = "Untag"
		Me.cmdUntagIT.Id = "adxRibbonButton_f5403d7b91d8421ab3494b9dfd468a77"
		Me.cmdUntagIT.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagIT.ImageTransparentColor = Color.Transparent
		Me.cmdUntagIT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookTask
		'
		'objPTOExplorerCalTableRibbonTab
		'
		Me.objPTOExplorerCalTableRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalTableRibbonTab.Controls.Add(Me.objPTOExplorerCalTableRibbonTabGroup)
		Me.objPTOExplorerCalTableRibbonTab.Id = "adxRibbonTab_9bf838d8d02b49d5903562ce4d0fd4df"
		Me.objPTOExplorerCalTableRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalTableRibbonTabGroup
		'
		Me.objPTOExplorerCalTableRibbonTabGroup.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalTableRibbonTabGroup.Controls.Add(Me.objPTOExplorerCalTableRibbonTabGroupBox)
		Me.objPTOExplorerCalTableRibbonTabGroup.Id = "adxRibbonGroup_57fe6809bec0489caa28fd5bdbfbf1c2"
		Me.objPTOExplorerCalTableRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objPTOExplorerCalTableRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalTableRibbonTabGroupBox
		'
		Me.objPTOExplorerCalTableRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdSettingsAT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdUntagECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.cmdReviewECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Controls.Add(Me.dnViewsECT)
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Id = "adxRibbonBox_8f5f24ab03a247589bd0167d9c4c5af7"
		Me.objPTOExplorerCalTableRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSettingsAT
		'
		Me.cmdSettingsAT.Caption = "My Settings"
		Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT1)
		Me.cmdSettingsAT.Controls.Add(Me.cmdProjectDataSourceAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdMyProjectsCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdMyActivitiesCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdManagerListCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdCustomFieldsCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdFormOptionsCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdMyReportingOptionsAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdAdvancedOptionsCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdTemplatesCT)
		Me.cmdSettingsAT.Controls.Add(Me.AdxRibbonMenuSeparator4)
		Me.cmdSettingsAT.Controls.Add(Me.cmdSearchAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdSummaryReportsAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdStatisticsReportedAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdSeptAT2)
		Me.cmdSettingsAT.Controls.Add(Me.cmdHelpTopicsAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdLicenseCT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdVideoTutorialsAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdCheckUpdatesAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdVisitHomepageAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdKBSiteAT)
		Me.cmdSettingsAT.Controls.Add(Me.cmdAboutAT)
		Me.cmdSettingsAT.Id = "adxRibbonMenu_45e960b4542c440bb62bce48c2f31ce6"
		Me.cmdSettingsAT.ImageMso = "SiteCollectionAdmins"
		Me.cmdSettingsAT.ImageTransparentColor = Color.Transparent
		Me.cmdSettingsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSettingsAT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdSeptAT1
		'
		Me.cmdSeptAT1.Caption = "Settings"
		Me.cmdSeptAT1.Id = "adxRibbonMenuSeparator_0dc1a777e8ca4035880d3743ac08b48d"
		Me.cmdSeptAT1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdProjectDataSourceAT
		'
		Me.cmdProjectDataSourceAT.Caption = "Project Data Source"
		Me.cmdProjectDataSourceAT.Id = "adxRibbonButton_69b192c9a32e4d14be1bc82cad88c9f8"
		Me.cmdProjectDataSourceAT.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDataSourceAT.ImageTransparentColor = Color.Transparent
		Me.cmdProjectDataSourceAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyProjectsCT
		'
		Me.cmdMyProjectsCT.Caption = "My Projects List"
		Me.cmdMyProjectsCT.Id = "adxRibbonButton_1ae7aa1da66f487d8bf9a4ffe36cf600"
		Me.cmdMyProjectsCT.ImageMso = "GroupProjectMove"
		Me.cmdMyProjectsCT.ImageTransparentColor = Color.Transparent
		Me.cmdMyProjectsCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyActivitiesCT
		'
		Me.cmdMyActivitiesCT.Caption = "My Activities List"
		Me.cmdMyActivitiesCT.Id = "adxRibbonButton_086d8f9004b74213b3138c245c473282"
		Me.cmdMyActivitiesCT.ImageMso = "NewTasksCurrentDate"
		Me.cmdMyActivitiesCT.ImageTransparentColor = Color.Transparent
		Me.cmdMyActivitiesCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdManagerListCT
		'
		Me.cmdManagerListCT.Caption = "Managers List"
		Me.cmdManagerListCT.Id = "adxRibbonButton_d4afed3d5f6e49079357a1c61c12b59a"
		Me.cmdManagerListCT.ImageMso = "AddOrRemoveAttendees"
		Me.cmdManagerListCT.ImageTransparentColor = Color.Transparent
		Me.cmdManagerListCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCustomFieldsCT
		'
		Me.cmdCustomFieldsCT.Caption = "Custom Fields"
		Me.cmdCustomFieldsCT.Id = "adxRibbonButton_24ea802743d44e269efe7d86616448b7"
		Me.cmdCustomFieldsCT.ImageMso = "FieldsManage"
		Me.cmdCustomFieldsCT.ImageTransparentColor = Color.Transparent
		Me.cmdCustomFieldsCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdFormOptionsCT
		'
		Me.cmdFormOptionsCT.Caption = "Form Options"
		Me.cmdFormOptionsCT.Id = "adxRibbonButton_4fa177445e384db7ac7c3ac59e2cb9d0"
		Me.cmdFormOptionsCT.ImageMso = "AccessFormWizard"
		Me.cmdFormOptionsCT.ImageTransparentColor = Color.Transparent
		Me.cmdFormOptionsCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyReportingOptionsAT
		'
		Me.cmdMyReportingOptionsAT.Caption = "Reporting Options"
		Me.cmdMyReportingOptionsAT.Id = "adxRibbonButton_a13edc7d5ca44e719da6f414d9153f78"
		Me.cmdMyReportingOptionsAT.ImageTransparentColor = Color.Transparent
		Me.cmdMyReportingOptionsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAdvancedOptionsCT
		'
		Me.cmdAdvancedOptionsCT.Caption = "Advanced Options"
		Me.cmdAdvancedOptionsCT.Id = "adxRibbonButton_e7f8ec32deb64684a0dfdecd99216051"
		Me.cmdAdvancedOptionsCT.ImageTransparentColor = Color.Transparent
		Me.cmdAdvancedOptionsCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdTemplatesCT
		'
		Me.cmdTemplatesCT.Caption = "Templates Manager"
		Me.cmdTemplatesCT.Id = "adxRibbonButton_9a2257decdee4907b3b620fd2aa650ab"
		Me.cmdTemplatesCT.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplatesCT.ImageTransparentColor = Color.Transparent
		Me.cmdTemplatesCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'AdxRibbonMenuSeparator4
		'
		Me.AdxRibbonMenuSeparator4.Caption = "My Tools"
		Me.AdxRibbonMenuSeparator4.Id = "adxRibbonMenuSeparator_5410b7f6883f4186a6546b530a9225d9"
		Me.AdxRibbonMenuSeparator4.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSearchAT
		'
		Me.cmdSearchAT.Caption = "Search My TimeSheets in DB"
		Me.cmdSearchAT.Id = "adxRibbonButton_6c2656af0e8149039ae00cada4e78190"
		Me.cmdSearchAT.ImageMso = "RulesInspector"
		Me.cmdSearchAT.ImageTransparentColor = Color.Transparent
		Me.cmdSearchAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSummaryReportsAT
		'
		Me.cmdSummaryReportsAT.Caption = "My TimeSheet Summary Reports"
		Me.cmdSummaryReportsAT.Id = "adxRibbonButton_22ecfef6a8e541778e9aa9b2ec4c6e0d"
		Me.cmdSummaryReportsAT.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReportsAT.ImageTransparentColor = Color.Transparent
		Me.cmdSummaryReportsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStatisticsReportedAT
		'
		Me.cmdStatisticsReportedAT.Caption = "My TimeSheet OLAP Statistics"
		Me.cmdStatisticsReportedAT.Id = "adxRibbonButton_3161087bc1054ff4bff4804f09090482"
		Me.cmdStatisticsReportedAT.ImageMso = "Chart3DColumnChart"
		Me.cmdStatisticsReportedAT.ImageTransparentColor = Color.Transparent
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
		Me.cmdHelpTopicsAT.ImageTransparentColor = Color.Transparent
		Me.cmdHelpTopicsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdLicenseCT
		'
		Me.cmdLicenseCT.Caption = "License Information"
		Me.cmdLicenseCT.Id = "adxRibbonButton_ef7db99c26574e03a5b53f67b22c56ee"
		Me.cmdLicenseCT.ImageTransparentColor = Color.Transparent
		Me.cmdLicenseCT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVideoTutorialsAT
		'
		Me.cmdVideoTutorialsAT.Caption = "Video Tutorials"
		Me.cmdVideoTutorialsAT.Id = "adxRibbonButton_e1718f11560343afba5544c82fa74a93"
		Me.cmdVideoTutorialsAT.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorialsAT.ImageTransparentColor = Color.Transparent
		Me.cmdVideoTutorialsAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCheckUpdatesAT
		'
		Me.cmdCheckUpdatesAT.Caption = "Check Updates"
		Me.cmdCheckUpdatesAT.Id = "adxRibbonButton_85cbc98bd79f442cb5fab918dcb348c5"
		Me.cmdCheckUpdatesAT.ImageTransparentColor = Color.Transparent
		Me.cmdCheckUpdatesAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVisitHomepageAT
		'
		Me.cmdVisitHomepageAT.Caption = "Visit Home page"
		Me.cmdVisitHomepageAT.Id = "adxRibbonButton_7f3af09d0476426a97304e158480d807"
		Me.cmdVisitHomepageAT.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepageAT.ImageTransparentColor = Color.Transparent
		Me.cmdVisitHomepageAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdKBSiteAT
		'
		Me.cmdKBSiteAT.Caption = "Knowledge Base"
		Me.cmdKBSiteAT.Id = "adxRibbonButton_55fb2bed976d4a9eb75a84b13c6e2fbd"
		Me.cmdKBSiteAT.ImageMso = "HyperlinkInsert"
		Me.cmdKBSiteAT.ImageTransparentColor = Color.Transparent
		Me.cmdKBSiteAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAboutAT
		'
		Me.cmdAboutAT.Caption = "About Personal TimeSeet"
		Me.cmdAboutAT.Id = "adxRibbonButton_fb9e2018547d4e5a86dd6dc9364d010d"
		Me.cmdAboutAT.ImageTransparentColor = Color.Transparent
		Me.cmdAboutAT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStaticFieldsECT
		'
		Me.cmdStaticFieldsECT.Caption = "All Fields"
		Me.cmdStaticFieldsECT.Id = "adxRibbonButton_989382abf2c84fbf9d7b137d45aa1fe5"
		Me.cmdStaticFieldsECT.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdStaticFieldsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportECT
		'
		Me.cmdReportECT.Caption = "Publish"
		Me.cmdReportECT.Id = "adxRibbonButton_46292c12e34c467c8b28244538e7d12d"
		Me.cmdReportECT.ImageTransparentColor = Color.Transparent
		Me.cmdReportECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportBatchECT
		'
		Me.cmdReportBatchECT.Caption = "Group Publish..."
		Me.cmdReportBatchECT.Controls.Add(Me.cmdReportBatchMenuECT)
		Me.cmdReportBatchECT.Id = "adxRibbonSplitButton_ea7cccf1be854098a9de49bf20ae8911"
		Me.cmdReportBatchECT.ImageMso = "GroupExport"
		Me.cmdReportBatchECT.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportBatchECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
		Me.cmdReportBatchMenuECT.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchMenuECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishTodayECT
		'
		Me.cmdPublishTodayECT.Caption = "Today"
		Me.cmdPublishTodayECT.Id = "adxRibbonButton_9ac1d51bf6bd43eeb11fea2482bef438"
		Me.cmdPublishTodayECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishTodayECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishYesterdayECT
		'
		Me.cmdPublishYesterdayECT.Caption = "Yesterday"
		Me.cmdPublishYesterdayECT.Id = "adxRibbonButton_d43860869c0d48ffa5024e181c213014"
		Me.cmdPublishYesterdayECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishYesterdayECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisWeekECT
		'
		Me.cmdPublishThisWeekECT.Caption = "This Week"
		Me.cmdPublishThisWeekECT.Id = "adxRibbonButton_e299d168f4044e469854d3fa833102f4"
		Me.cmdPublishThisWeekECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisWeekECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastWeekECT
		'
		Me.cmdPublishLastWeekECT.Caption = "Last Week"
		Me.cmdPublishLastWeekECT.Id = "adxRibbonButton_81718c0264d5453c93bd1db952cef452"
		Me.cmdPublishLastWeekECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastWeekECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisMonthECT
		'
		Me.cmdPublishThisMonthECT.Caption = "This Month"
		Me.cmdPublishThisMonthECT.Id = "adxRibbonButton_f478d7ec44694f6697aaec2634cfdc3b"
		Me.cmdPublishThisMonthECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisMonthECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastMonthECT
		'
		Me.cmdPublishLastMonthECT.Caption = "Last Month"
		Me.cmdPublishLastMonthECT.Id = "adxRibbonButton_6b03b0ff5bda42a480bedb6ff2846930"
		Me.cmdPublishLastMonthECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastMonthECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisQuarterECT
		'
		Me.cmdPublishThisQuarterECT.Caption = "This Quarter"
		Me.cmdPublishThisQuarterECT.Id = "adxRibbonButton_1206cc4a569b4e519eb8d8783bf4b6a1"
		Me.cmdPublishThisQuarterECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisQuarterECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastQuarterECT
		'
		Me.cmdPublishLastQuarterECT.Caption = "Last Quarter"
		Me.cmdPublishLastQuarterECT.Id = "adxRibbonButton_c0f2b376aecc460889ab325866e83102"
		Me.cmdPublishLastQuarterECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastQuarterECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisYearECT
		'
		Me.cmdPublishThisYearECT.Caption = "This Year"
		Me.cmdPublishThisYearECT.Id = "adxRibbonButton_59304228a55547d085897a38bf1c9572"
		Me.cmdPublishThisYearECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisYearECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastYearECT
		'
		Me.cmdPublishLastYearECT.Caption = "Last Year"
		Me.cmdPublishLastYearECT.Id = "adxRibbonButton_1d4852d6595c4af4a23b043e5fd8c359"
		Me.cmdPublishLastYearECT.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastYearECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdWithdrawReportECT
		'
		Me.cmdWithdrawReportECT.Caption = "Withdraw"
		Me.cmdWithdrawReportECT.Id = "adxRibbonButton_2da2b80043334fd0b6cb61f04b9950eb"
		Me.cmdWithdrawReportECT.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdUntagECT
		'
		Me.cmdUntagECT.Caption = "Untag"
		Me.cmdUntagECT.Id = "adxRibbonButton_e093145933114fb4a9ae4b555b0d181d"
		Me.cmdUntagECT.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagECT.ImageTransparentColor = Color.Transparent
		Me.cmdUntagECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdReviewECT
		'
		Me.cmdReviewECT.Caption = "Review Published"
		Me.cmdReviewECT.Id = "adxRibbonButton_996a3b0054534f2e898336c8e4293c8b"
		Me.cmdReviewECT.ImageMso = "ChangeResponseButtonMenu"
		Me.cmdReviewECT.ImageTransparentColor = Color.Transparent
		Me.cmdReviewECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReviewECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'dnViewsECT
		'
		Me.dnViewsECT.Caption = "Current View"
		Me.dnViewsECT.Dynamic = True
		Me.dnViewsECT.Id = "adxRibbonMenu_35544bfdafe04e8fa7f2806f6d91734c"
		Me.dnViewsECT.ImageMso = "ViewByBusinessMonth"
		Me.dnViewsECT.ImageTransparentColor = Color.Transparent
		Me.dnViewsECT.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.dnViewsECT.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'objPTOExplorerCalContextualRibbonTab
		'
		Me.objPTOExplorerCalContextualRibbonTab.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalContextualRibbonTab.Context = "Outlook.TabSetAppointment"
		Me.objPTOExplorerCalContextualRibbonTab.Controls.Add(Me.objPTOExplorerCalContextualRibbonTabGroup)
		Me.objPTOExplorerCalContextualRibbonTab.Id = "adxRibbonTab_615d546eb7174f5e92890fc3c82aca6d"
		Me.objPTOExplorerCalContextualRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalContextualRibbonTabGroup
		'
		Me.objPTOExplorerCalContextualRibbonTabGroup.Caption = "Personal TimeSheet"
		Me.objPTOExplorerCalContextualRibbonTabGroup.Controls.Add(Me.objPTOExplorerCalContextualRibbonTabGroupBox)
		Me.objPTOExplorerCalContextualRibbonTabGroup.Id = "adxRibbonGroup_285648b991dc4e988610fb1940f3a71d"
		Me.objPTOExplorerCalContextualRibbonTabGroup.ImageTransparentColor = Color.Transparent
		Me.objPTOExplorerCalContextualRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'objPTOExplorerCalContextualRibbonTabGroupBox
		'
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.BoxStyle = AddinExpress.MSO.ADXRibbonXBoxStyle.Horizontal
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdSettingsCC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdStaticFieldsECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReportBatchECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdWithdrawReportECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdUntagECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.cmdReviewECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Controls.Add(Me.dnViewsECC)
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Id = "adxRibbonBox_24bd2ed97d4b4e439b7f2abcd976d516"
		Me.objPTOExplorerCalContextualRibbonTabGroupBox.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSettingsCC
		'
		Me.cmdSettingsCC.Caption = "My Settings"
		Me.cmdSettingsCC.Controls.Add(Me.cmdSeptCC1)
		Me.cmdSettingsCC.Controls.Add(Me.cmdProjectDataSourceCC)
		Me.cmdSettingsCC.Controls.Add(Me.cmdMyProjectsCC)
		Me.cmdSettingsCC.Controls.Add(Me.cmdMyActivitiesCC)
		Me.cmdSettingsCC.Controls.Add(Me.cmdManagerListCC)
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
		Me.cmdSettingsCC.Controls.Add(Me.cmdKBSiteCC)
		Me.cmdSettingsCC.Controls.Add(Me.cmdAboutCC)
		Me.cmdSettingsCC.Id = "adxRibbonMenu_f824a69c1abc4939942d9de95b591969"
		Me.cmdSettingsCC.ImageMso = "SiteCollectionAdmins"
		Me.cmdSettingsCC.ImageTransparentColor = Color.Transparent
		Me.cmdSettingsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSettingsCC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdSeptCC1
		'
		Me.cmdSeptCC1.Caption = "Settings"
		Me.cmdSeptCC1.Id = "adxRibbonMenuSeparator_0dbb5a20968d4aed95b1a3f3f6a8bddf"
		Me.cmdSeptCC1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdProjectDataSourceCC
		'
		Me.cmdProjectDataSourceCC.Caption = "Project Data Source"
		Me.cmdProjectDataSourceCC.Id = "adxRibbonButton_7132917e02294daf9780403519e3ae9a"
		Me.cmdProjectDataSourceCC.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDataSourceCC.ImageTransparentColor = Color.Transparent
		Me.cmdProjectDataSourceCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyProjectsCC
		'
		Me.cmdMyProjectsCC.Caption = "My Projects List"
		Me.cmdMyProjectsCC.Id = "adxRibbonButton_7827b667bbb64bec9655090da032b8fd"
		Me.cmdMyProjectsCC.ImageMso = "GroupProjectMove"
		Me.cmdMyProjectsCC.ImageTransparentColor = Color.Transparent
		Me.cmdMyProjectsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyActivitiesCC
		'
		Me.cmdMyActivitiesCC.Caption = "My Activities List"
		Me.cmdMyActivitiesCC.Id = "adxRibbonButton_a1d5e68b1f8245189463f066d8ae1e56"
		Me.cmdMyActivitiesCC.ImageMso = "NewTasksCurrentDate"
		Me.cmdMyActivitiesCC.ImageTransparentColor = Color.Transparent
		Me.cmdMyActivitiesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdManagerListCC
		'
		Me.cmdManagerListCC.Caption = "Managers List"
		Me.cmdManagerListCC.Id = "adxRibbonButton_d443e8e363bc4c0583b13850c7c773b7"
		Me.cmdManagerListCC.ImageMso = "AddOrRemoveAttendees"
		Me.cmdManagerListCC.ImageTransparentColor = Color.Transparent
		Me.cmdManagerListCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCustomFieldsCC
		'
		Me.cmdCustomFieldsCC.Caption = "Custom Fields"
		Me.cmdCustomFieldsCC.Id = "adxRibbonButton_854349026b764654b4e2475eb9c6a354"
		Me.cmdCustomFieldsCC.ImageMso = "FieldsManage"
		Me.cmdCustomFieldsCC.ImageTransparentColor = Color.Transparent
		Me.cmdCustomFieldsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdFormOptionsCC
		'
		Me.cmdFormOptionsCC.Caption = "Form Options"
		Me.cmdFormOptionsCC.Id = "adxRibbonButton_3b0afcc39d0f43c58eb693812f094d57"
		Me.cmdFormOptionsCC.ImageMso = "AccessFormWizard"
		Me.cmdFormOptionsCC.ImageTransparentColor = Color.Transparent
		Me.cmdFormOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdMyReportingOptionsCC
		'
		Me.cmdMyReportingOptionsCC.Caption = "Reporting Options"
		Me.cmdMyReportingOptionsCC.Id = "adxRibbonButton_693c1cd0c22347a3948155390ebe9f4c"
		Me.cmdMyReportingOptionsCC.ImageTransparentColor = Color.Transparent
		Me.cmdMyReportingOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAdvancedOptionsCC
		'
		Me.cmdAdvancedOptionsCC.Caption = "Advanced Options"
		Me.cmdAdvancedOptionsCC.Id = "adxRibbonButton_62ce5eac84164762aa34a8b6ddaad7d6"
		Me.cmdAdvancedOptionsCC.ImageTransparentColor = Color.Transparent
		Me.cmdAdvancedOptionsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdTemplatesCC
		'
		Me.cmdTemplatesCC.Caption = "Templates Manager"
		Me.cmdTemplatesCC.Id = "adxRibbonButton_f1d27161150e4adca0f0c35c5a576352"
		Me.cmdTemplatesCC.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplatesCC.ImageTransparentColor = Color.Transparent
		Me.cmdTemplatesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'AdxRibbonMenuSeparator1
		'
		Me.AdxRibbonMenuSeparator1.Caption = "My Tools"
		Me.AdxRibbonMenuSeparator1.Id = "adxRibbonMenuSeparator_1fd619417c174287a5d9fd61288c5e48"
		Me.AdxRibbonMenuSeparator1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSearchCC
		'
		Me.cmdSearchCC.Caption = "Search My TimeSheets in DB"
		Me.cmdSearchCC.Id = "adxRibbonButton_112b5a644f7d485ab0943e617a2cdfaf"
		Me.cmdSearchCC.ImageMso = "RulesInspector"
		Me.cmdSearchCC.ImageTransparentColor = Color.Transparent
		Me.cmdSearchCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdSummaryReportsCC
		'
		Me.cmdSummaryReportsCC.Caption = "My TimeSheet Summary Reports"
		Me.cmdSummaryReportsCC.Id = "adxRibbonButton_cdc9ab6c1ed7425892ae7f858052bd4f"
		Me.cmdSummaryReportsCC.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReportsCC.ImageTransparentColor = Color.Transparent
		Me.cmdSummaryReportsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStatisticsReportedCC
		'
		Me.cmdStatisticsReportedCC.Caption = "My TimeSheet OLAP Statistics"
		Me.cmdStatisticsReportedCC.Id = "adxRibbonButton_c8dce10dd43244a58934615debb175ff"
		Me.cmdStatisticsReportedCC.ImageMso = "Chart3DColumnChart"
		Me.cmdStatisticsReportedCC.ImageTransparentColor = Color.Transparent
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
		Me.cmdHelpTopicsCC.ImageTransparentColor = Color.Transparent
		Me.cmdHelpTopicsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdLicenseCC
		'
		Me.cmdLicenseCC.Caption = "License Information"
		Me.cmdLicenseCC.Id = "adxRibbonButton_3b867be27b434b5080194d625d35ff06"
		Me.cmdLicenseCC.ImageTransparentColor = Color.Transparent
		Me.cmdLicenseCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVideoTutorialsCC
		'
		Me.cmdVideoTutorialsCC.Caption = "Video Tutorials"
		Me.cmdVideoTutorialsCC.Id = "adxRibbonButton_2ba18e702eef44e7aaadf93fc28af7a4"
		Me.cmdVideoTutorialsCC.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorialsCC.ImageTransparentColor = Color.Transparent
		Me.cmdVideoTutorialsCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdCheckUpdatesCC
		'
		Me.cmdCheckUpdatesCC.Caption = "Check Updates"
		Me.cmdCheckUpdatesCC.Id = "adxRibbonButton_b39df38111e143c5a4b5a50ecd4d67b0"
		Me.cmdCheckUpdatesCC.ImageTransparentColor = Color.Transparent
		Me.cmdCheckUpdatesCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdVisitHomepageCC
		'
		Me.cmdVisitHomepageCC.Caption = "Visit Home page"
		Me.cmdVisitHomepageCC.Id = "adxRibbonButton_562a203fb670428d8f8230edce2b5756"
		Me.cmdVisitHomepageCC.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepageCC.ImageTransparentColor = Color.Transparent
		Me.cmdVisitHomepageCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdKBSiteCC
		'
		Me.cmdKBSiteCC.Caption = "Knowledge Base"
		Me.cmdKBSiteCC.Id = "adxRibbonButton_d09081f2c6d14b9d94bf082d8034b9c5"
		Me.cmdKBSiteCC.ImageMso = "HyperlinkInsert"
		Me.cmdKBSiteCC.ImageTransparentColor = Color.Transparent
		Me.cmdKBSiteCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdAboutCC
		'
		Me.cmdAboutCC.Caption = "About Personal TimeSheet"
		Me.cmdAboutCC.Id = "adxRibbonButton_59b65ea3135645c7933da6d2ef0e8bae"
		Me.cmdAboutCC.ImageTransparentColor = Color.Transparent
		Me.cmdAboutCC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdStaticFieldsECC
		'
		Me.cmdStaticFieldsECC.Caption = "All Fields"
		Me.cmdStaticFieldsECC.Id = "adxRibbonButton_56c94b98b084443d8b6eaeb51152bd0c"
		Me.cmdStaticFieldsECC.ImageTransparentColor = Color.Transparent
		Me.cmdStaticFieldsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdStaticFieldsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportECC
		'
		Me.cmdReportECC.Caption = "Publish"
		Me.cmdReportECC.Id = "adxRibbonButton_ec22617137b749598960333bed10c4a1"
		Me.cmdReportECC.ImageTransparentColor = Color.Transparent
		Me.cmdReportECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'cmdReportBatchECC
		'
		Me.cmdReportBatchECC.Caption = "Group Publish"
		Me.cmdReportBatchECC.Controls.Add(Me.cmdReportBatchMenuECC)
		Me.cmdReportBatchECC.Id = "adxRibbonSplitButton_25399c0d85534ae59b781b0ac61724db"
		Me.cmdReportBatchECC.ImageMso = "GroupExport"
		Me.cmdReportBatchECC.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportBatchECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
		Me.cmdReportBatchMenuECC.ImageTransparentColor = Color.Transparent
		Me.cmdReportBatchMenuECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishTodayECC
		'
		Me.cmdPublishTodayECC.Caption = "Today"
		Me.cmdPublishTodayECC.Id = "adxRibbonButton_dcf6ad25889246cbb7cd6e29d42a5bf9"
		Me.cmdPublishTodayECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishTodayECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishYesterdayECC
		'
		Me.cmdPublishYesterdayECC.Caption = "Yesterday"
		Me.cmdPublishYesterdayECC.Id = "adxRibbonButton_4a4febf7d1604d62badee4f3a2aa8863"
		Me.cmdPublishYesterdayECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishYesterdayECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisWeekECC
		'
		Me.cmdPublishThisWeekECC.Caption = "This Week"
		Me.cmdPublishThisWeekECC.Id = "adxRibbonButton_c57e53ee4ae84cf08002bbf7edbe7ca1"
		Me.cmdPublishThisWeekECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisWeekECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastWeekECC
		'
		Me.cmdPublishLastWeekECC.Caption = "Last Week"
		Me.cmdPublishLastWeekECC.Id = "adxRibbonButton_ab61e9e18bae4644b7056952eece15f7"
		Me.cmdPublishLastWeekECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastWeekECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisMonthECC
		'
		Me.cmdPublishThisMonthECC.Caption = "This Month"
		Me.cmdPublishThisMonthECC.Id = "adxRibbonButton_dd2d8676f11945caa445bbbe50412277"
		Me.cmdPublishThisMonthECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisMonthECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastMonthECC
		'
		Me.cmdPublishLastMonthECC.Caption = "Last Month"
		Me.cmdPublishLastMonthECC.Id = "adxRibbonButton_97254041b2ef4f999a00c26658047673"
		Me.cmdPublishLastMonthECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastMonthECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisQuarterECC
		'
		Me.cmdPublishThisQuarterECC.Caption = "This Quarter"
		Me.cmdPublishThisQuarterECC.Id = "adxRibbonButton_d8f826bd920140d98bb04853dd7861c0"
		Me.cmdPublishThisQuarterECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisQuarterECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastQuarter
		'
		Me.cmdPublishLastQuarter.Caption = "Last Quarter"
		Me.cmdPublishLastQuarter.Id = "adxRibbonButton_961ceab0993641d5a3b962ead3285912"
		Me.cmdPublishLastQuarter.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastQuarter.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishThisYearECC
		'
		Me.cmdPublishThisYearECC.Caption = "This Year"
		Me.cmdPublishThisYearECC.Id = "adxRibbonButton_649638473c80494a8ac83998958b40ab"
		Me.cmdPublishThisYearECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishThisYearECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdPublishLastYearECC
		'
		Me.cmdPublishLastYearECC.Caption = "Last Year"
		Me.cmdPublishLastYearECC.Id = "adxRibbonButton_f158ee4208834908a3f5e3a4cdf367ce"
		Me.cmdPublishLastYearECC.ImageTransparentColor = Color.Transparent
		Me.cmdPublishLastYearECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdWithdrawReportECC
		'
		Me.cmdWithdrawReportECC.Caption = "Withdraw"
		Me.cmdWithdrawReportECC.Id = "adxRibbonButton_31c82aa3e97e4ad6bd45a61fb5f2d5ee"
		Me.cmdWithdrawReportECC.ImageTransparentColor = Color.Transparent
		Me.cmdWithdrawReportECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdUntagECC
		'
		Me.cmdUntagECC.Caption = "Untag"
		Me.cmdUntagECC.Id = "adxRibbonButton_074e3970b8d54f91a429d808089ef989"
		Me.cmdUntagECC.ImageMso = "TableUnlinkExternalData"
		Me.cmdUntagECC.ImageTransparentColor = Color.Transparent
		Me.cmdUntagECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdReviewECC
		'
		Me.cmdReviewECC.Caption = "Review Published"
		Me.cmdReviewECC.Id = "adxRibbonButton_94484dd49de344e990c6e51df1784b60"
		Me.cmdReviewECC.ImageMso = "ChangeResponseButtonMenu"
		Me.cmdReviewECC.ImageTransparentColor = Color.Transparent
		Me.cmdReviewECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReviewECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
		'
		'dnViewsECC
		'
		Me.dnViewsECC.Caption = "Current View"
		Me.dnViewsECC.Dynamic = True
		Me.dnViewsECC.Id = "adxRibbonMenu_4c7e0fab368a4967af753a731d0bac47"
		Me.dnViewsECC.ImageMso = "ViewByBusinessMonth"
		Me.dnViewsECC.ImageTransparentColor = Color.Transparent
		Me.dnViewsECC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.dnViewsECC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
		Me.AppointmentFormSP.Cached = AddinExpress.OL.ADXOlCachingStrategy.NewInstanceForEachFolder
		Me.AppointmentFormSP.FormClassName = "PeldeNor.PersonalTimeSheetAddin.adxAppointmentFormSP"
		Me.AppointmentFormSP.InspectorAllowedDropRegions = AddinExpress.OL.ADXOlInspectorAllowedDropRegions.TopSubpane Or AddinExpress.OL.ADXOlInspectorAllowedDropRegions.BottomSubpane
		Me.AppointmentFormSP.InspectorItemTypes = AddinExpress.OL.ADXOlInspectorItemTypes.olAppointment Or AddinExpress.OL.ADXOlInspectorItemTypes.olMeeting
		Me.AppointmentFormSP.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.BottomSubpane
		Me.AppointmentFormSP.Splitter = AddinExpress.OL.ADXOlSplitterBehavior.None
		Me.AppointmentFormSP.UseOfficeThemeForBackground = False
		'
		'TaskFormSP
		'
		Me.TaskFormSP.Cached = AddinExpress.OL.ADXOlCachingStrategy.NewInstanceForEachFolder
		Me.TaskFormSP.FormClassName = "PeldeNor.PersonalTimeSheetAddin.adxTaskFormSP"
		Me.TaskFormSP.InspectorAllowedDropRegions = AddinExpress.OL.ADXOlInspectorAllowedDropRegions.TopSubpane Or AddinExpress.OL.ADXOlInspectorAllowedDropRegions.BottomSubpane
		Me.TaskFormSP.InspectorItemTypes = AddinExpress.OL.ADXOlInspectorItemTypes.olTask
		Me.TaskFormSP.InspectorLayout = AddinExpress.OL.ADXOlInspectorLayout.BottomSubpane
		Me.TaskFormSP.Splitter = AddinExpress.OL.ADXOlSplitterBehavior.None
		Me.TaskFormSP.UseOfficeThemeForBackground = False
		'
		'AppointmentPreviewFormSP
		'
		Me.AppointmentPreviewFormSP.AlwaysShowHeader = True
		Me.AppointmentPreviewFormSP.Cached = AddinExpress.OL.ADXOlCachingStrategy.NewInstanceForEachFolder
		Me.AppointmentPreviewFormSP.ExplorerAllowedDropRegions = AddinExpress.OL.ADXOlExplorerAllowedDropRegions.BottomReadingPane
		Me.AppointmentPreviewFormSP.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olAppointmentItem
		Me.AppointmentPreviewFormSP.ExplorerLayout = AddinExpress.OL.ADXOlExplorerLayout.BottomReadingPane
		Me.AppointmentPreviewFormSP.FormClassName = "PeldeNor.PersonalTimeSheetAddin.adxAppointmentPreviewFormSP"
		Me.AppointmentPreviewFormSP.Splitter = AddinExpress.OL.ADXOlSplitterBehavior.None
		Me.AppointmentPreviewFormSP.UseOfficeThemeForBackground = False
		'
		'TaskPreviewFormSP
		'
		Me.TaskPreviewFormSP.AlwaysShowHeader = True
		Me.TaskPreviewFormSP.Cached = AddinExpress.OL.ADXOlCachingStrategy.NewInstanceForEachFolder
		Me.TaskPreviewFormSP.ExplorerAllowedDropRegions = AddinExpress.OL.ADXOlExplorerAllowedDropRegions.BottomReadingPane
		Me.TaskPreviewFormSP.ExplorerItemTypes = AddinExpress.OL.ADXOlExplorerItemTypes.olTaskItem
		Me.TaskPreviewFormSP.ExplorerLayout = AddinExpress.OL.ADXOlExplorerLayout.BottomReadingPane
		Me.TaskPreviewFormSP.FormClassName = "PeldeNor.PersonalTimeSheetAddin.adxTaskPreviewFormSP"
		Me.TaskPreviewFormSP.Splitter = AddinExpress.OL.ADXOlSplitterBehavior.None
		Me.TaskPreviewFormSP.UseOfficeThemeForBackground = False
		'
		'PTOManagerSettingsMenu
		'
		Me.PTOManagerSettingsMenu.Controls.Add(Me.PTOManagerSettingsTab)
		Me.PTOManagerSettingsMenu.Id = "adxBackstageView_1e8d34333f944cc38d64b20665ff8b93"
		Me.PTOManagerSettingsMenu.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'PTOManagerSettingsTab
		'
		Me.PTOManagerSettingsTab.Caption = "Personal TimeSheet"
		Me.PTOManagerSettingsTab.ColumnWidthPercent = 30
		Me.PTOManagerSettingsTab.FirstColumn.Add(Me.GroupSettingsToolsCategory1)
		Me.PTOManagerSettingsTab.Id = "adxBackstageTab_1db891c22e0240d484b169a2311e0b0c"
		Me.PTOManagerSettingsTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.PTOManagerSettingsTab.SecondColumn.Add(Me.GroupPTOMangerialToolsCategory2)
		Me.PTOManagerSettingsTab.SecondColumn.Add(Me.GroupPTOHelpMenu1)
		'
		'GroupSettingsToolsCategory1
		'
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdFormOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdReportingOptions1)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdAdvancedOptions)
		Me.GroupSettingsToolsCategory1.BottomItems.Add(Me.cmdTemplates1)
		Me.GroupSettingsToolsCategory1.Caption = "Managerial Settings"
		Me.GroupSettingsToolsCategory1.Id = "adxBackstageGroup_1bf413b72ff3479288e7a72e99e74793"
		Me.GroupSettingsToolsCategory1.PrimaryItem.Add(Me.cmdProjectDatabase1)
		Me.GroupSettingsToolsCategory1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdProjectsList1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdTasksList1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdCustomFields1)
		Me.GroupSettingsToolsCategory1.TopItems.Add(Me.cmdManagersList1)
		'
		'cmdFormOptions1
		'
		Me.cmdFormOptions1.Caption = "Form Options"
		Me.cmdFormOptions1.Id = "adxBackstageGroupButton_56ba90b918844f0594e48cb25004acb6"
		Me.cmdFormOptions1.ImageMso = "AccessFormWizard"
		Me.cmdFormOptions1.ImageTransparentColor = Color.Transparent
		Me.cmdFormOptions1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdFormOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdReportingOptions1
		'
		Me.cmdReportingOptions1.Caption = "Reporting Options"
		Me.cmdReportingOptions1.Id = "adxBackstageGroupButton_9f1631e0672d4d8c88ec975aa12d37e8"
		Me.cmdReportingOptions1.ImageMso = "GanttDataImport"
		Me.cmdReportingOptions1.ImageTransparentColor = Color.Transparent
		Me.cmdReportingOptions1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdReportingOptions1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdAdvancedOptions
		'
		Me.cmdAdvancedOptions.Caption = "Advanced Options"
		Me.cmdAdvancedOptions.Id = "adxBackstageGroupButton_3c24b38df7014c51bf93188f26fef20d"
		Me.cmdAdvancedOptions.ImageMso = "ControlSetControlDefaults"
		Me.cmdAdvancedOptions.ImageTransparentColor = Color.Transparent
		Me.cmdAdvancedOptions.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdAdvancedOptions.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdTemplates1
		'
		Me.cmdTemplates1.Caption = "Templates Manager"
		Me.cmdTemplates1.Id = "adxBackstageGroupButton_75dda22765284f789a6d5feb10966962"
		Me.cmdTemplates1.ImageMso = "RmsSendBizcardDesign"
		Me.cmdTemplates1.ImageTransparentColor = Color.Transparent
		Me.cmdTemplates1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdTemplates1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdProjectDatabase1
		'
		Me.cmdProjectDatabase1.Caption = "Project Data Source"
		Me.cmdProjectDatabase1.Id = "adxBackstageRegularButton_6159b312d6874887ac4efb0f629e9f83"
		Me.cmdProjectDatabase1.ImageMso = "DataAutomaticallyLink"
		Me.cmdProjectDatabase1.ImageTransparentColor = Color.Transparent
		Me.cmdProjectDatabase1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		'
		'cmdProjectsList1
		'
		Me.cmdProjectsList1.Caption = "Projects List"
		Me.cmdProjectsList1.Id = "adxBackstageGroupButton_e1665f7c1bcf4529a44e5fdb9858345d"
		Me.cmdProjectsList1.ImageMso = "GroupProjectMove"
		Me.cmdProjectsList1.ImageTransparentColor = Color.Transparent
		Me.cmdProjectsList1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdProjectsList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdTasksList1
		'
		Me.cmdTasksList1.Caption = "Activities List"
		Me.cmdTasksList1.Id = "adxBackstageGroupButton_1ee0fc12a0994446ad4b44dc94932f79"
		Me.cmdTasksList1.ImageMso = "NewTasksCurrentDate"
		Me.cmdTasksList1.ImageTransparentColor = Color.Transparent
		Me.cmdTasksList1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdTasksList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdCustomFields1
		'
		Me.cmdCustomFields1.Caption = "Custom Fields"
		Me.cmdCustomFields1.Id = "adxBackstageGroupButton_eebcb021554b446c8943bd08ff4f7772"
		Me.cmdCustomFields1.ImageMso = "FieldsManage"
		Me.cmdCustomFields1.ImageTransparentColor = Color.Transparent
		Me.cmdCustomFields1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdCustomFields1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdManagersList1
		'
		Me.cmdManagersList1.Caption = "Managers List"
		Me.cmdManagersList1.Id = "adxBackstageGroupButton_eaa3e1c997174e2585b8f9048e4ff647"
		Me.cmdManagersList1.ImageMso = "AddOrRemoveAttendees"
		Me.cmdManagersList1.ImageTransparentColor = Color.Transparent
		Me.cmdManagersList1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdManagersList1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'GroupPTOMangerialToolsCategory2
		'
		Me.GroupPTOMangerialToolsCategory2.Caption = "Managerial Tools"
		Me.GroupPTOMangerialToolsCategory2.Id = "adxBackstageGroup_e8858f65798b47ea81a63889c399ca3f"
		Me.GroupPTOMangerialToolsCategory2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.GroupPTOMangerialToolsCategory2.TopItems.Add(Me.cmdSearchCases1)
		Me.GroupPTOMangerialToolsCategory2.TopItems.Add(Me.cmdStatistics1)
		Me.GroupPTOMangerialToolsCategory2.TopItems.Add(Me.cmdSummaryReports1)
		'
		'cmdSearchCases1
		'
		Me.cmdSearchCases1.Caption = "Search TimeSheet Data"
		Me.cmdSearchCases1.Id = "adxBackstageGroupButton_93bbfe07357c4135a4f53ec35d2fc802"
		Me.cmdSearchCases1.ImageMso = "RulesInspector"
		Me.cmdSearchCases1.ImageTransparentColor = Color.Transparent
		Me.cmdSearchCases1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSearchCases1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdStatistics1
		'
		Me.cmdStatistics1.Caption = "TimeSheet OLAP Statistics"
		Me.cmdStatistics1.Id = "adxBackstageGroupButton_ebc90ec4b00b47438da1f1a058dd4963"
		Me.cmdStatistics1.ImageMso = "Chart3DColumnChart"
		Me.cmdStatistics1.ImageTransparentColor = Color.Transparent
		Me.cmdStatistics1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdStatistics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'cmdSummaryReports1
		'
		Me.cmdSummaryReports1.Caption = "TimeSheet Summary Reports"
		Me.cmdSummaryReports1.Id = "adxBackstageGroupButton_57f72e077884499b9444a68397c14a1a"
		Me.cmdSummaryReports1.ImageMso = "SignatureLineInsert"
		Me.cmdSummaryReports1.ImageTransparentColor = Color.Transparent
		Me.cmdSummaryReports1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSummaryReports1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'GroupPTOHelpMenu1
		'
		Me.GroupPTOHelpMenu1.Caption = "Help"
		Me.GroupPTOHelpMenu1.Id = "adxBackstageGroup_11f20e0af0764061a443115888404a21"
		Me.GroupPTOHelpMenu1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdHelpTopics1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdVideoTutorials1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdLicense1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdVisitHomepage1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdCheckUpdate1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdKBSite1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdSupportSubscription1)
		Me.GroupPTOHelpMenu1.TopItems.Add(Me.cmdAbout1)
		'
		'cmdHelpTopics1
		'
		Me.cmdHelpTopics1.Caption = "Help Topics"
		Me.cmdHelpTopics1.Id = "adxBackstageGroupButton_f878b99f502c4ed2bbf941c54f01e9b6"
		Me.cmdHelpTopics1.ImageMso = "Help"
		Me.cmdHelpTopics1.ImageTransparentColor = Color.Transparent
		Me.cmdHelpTopics1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdHelpTopics1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdVideoTutorials1
		'
		Me.cmdVideoTutorials1.Caption = "Video Tutorials"
		Me.cmdVideoTutorials1.Id = "adxBackstageGroupButton_a00b10a486d248cfb2d6a41a7a0651d4"
		Me.cmdVideoTutorials1.ImageMso = "MovieFromFileInsert"
		Me.cmdVideoTutorials1.ImageTransparentColor = Color.Transparent
		Me.cmdVideoTutorials1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdVideoTutorials1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdLicense1
		'
		Me.cmdLicense1.Caption = "License"
		Me.cmdLicense1.Id = "adxBackstageGroupButton_045a7360ed7047b39a896a03835ef69c"
		Me.cmdLicense1.ImageMso = "NeedPassword"
		Me.cmdLicense1.ImageTransparentColor = Color.Transparent
		Me.cmdLicense1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdLicense1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdVisitHomepage1
		'
		Me.cmdVisitHomepage1.Caption = "Visit Product Home Page"
		Me.cmdVisitHomepage1.Id = "adxBackstageGroupButton_aa587300fe354672baab46046453cc1c"
		Me.cmdVisitHomepage1.ImageMso = "HyperlinkInsert"
		Me.cmdVisitHomepage1.ImageTransparentColor = Color.Transparent
		Me.cmdVisitHomepage1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdVisitHomepage1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdCheckUpdate1
		'
		Me.cmdCheckUpdate1.Caption = "Check for New Version"
		Me.cmdCheckUpdate1.Id = "adxBackstageGroupButton_ce5cd6ec6cb34a8396ff1fb497cd769e"
		Me.cmdCheckUpdate1.ImageTransparentColor = Color.Transparent
		Me.cmdCheckUpdate1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdCheckUpdate1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdKBSite1
		'
		Me.cmdKBSite1.Caption = "Knowledge Base"
		Me.cmdKBSite1.Id = "adxBackstageGroupButton_f2b1b1d4b1594658a15c06747edc2e7e"
		Me.cmdKBSite1.ImageMso = "HyperlinkInsert"
		Me.cmdKBSite1.ImageTransparentColor = Color.Transparent
		Me.cmdKBSite1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdKBSite1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdSupportSubscription1
		'
		Me.cmdSupportSubscription1.Caption = "Check validity of Support Subscription"
		Me.cmdSupportSubscription1.Id = "adxBackstageGroupButton_96f1db7721044e71867d350bc1e6f39e"
		Me.cmdSupportSubscription1.ImageMso = "HyperlinkInsert"
		Me.cmdSupportSubscription1.ImageTransparentColor = Color.Transparent
		Me.cmdSupportSubscription1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdSupportSubscription1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleBorderless
		'
		'cmdAbout1
		'
		Me.cmdAbout1.Caption = "About Personal TimeSheet"
		Me.cmdAbout1.Id = "adxBackstageGroupButton_56ea9517b15443ab8a47393f8cec0f04"
		Me.cmdAbout1.ImageTransparentColor = Color.Transparent
		Me.cmdAbout1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
		Me.cmdAbout1.Style = AddinExpress.MSO.ADXBackstageGroupButtonStyle.ButtonStyleLarge
		'
		'AddinModule
		'
		Me.AddinName = "PeldeNor Personal TimeSheet Add-in"
		Me.Description = "Prepare timesheet and Project deliverables in Outlook and report to a database"
		Me.DisplayAlerts = False
		Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

	End Sub

End Class
