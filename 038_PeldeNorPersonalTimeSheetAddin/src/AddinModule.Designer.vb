Imports AddinExpress.MSO
Imports AddinExpress.OL

<System.Runtime.InteropServices.Guid("FC173219-7111-45C8-B6AD-1E576E9D1B2A")>
<System.Runtime.InteropServices.ProgId("PersonalTimeSheetAddin.AddinModule")>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " Designer Support Code "

    Friend WithEvents objPTOExplorerCalRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objPTOExplorerCalRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objPTOExplorerCalRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdStaticFieldsEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdWithdrawReportEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents adxOutlookEvents As Global.AddinExpress.MSO.ADXOutlookAppEvents

    ''' <summary>
    ''' Points to the MAPI item that was selected by the user when invoking the context menu.
    ''' </summary>
    Public objSelectedItem As Object

    ''' <summary>
    ''' Explorer layout ID for the calendar layouts
    ''' </summary>
    Public SelectedLayOutIDCalendar As AddinExpress.OL.ADXOlExplorerLayout

    ''' <summary>
    ''' Explorer layout ID for the task and contact folder layouts
    ''' </summary>
    Public SelectedLayOutIDTask As AddinExpress.OL.ADXOlExplorerLayout

    Public SelectedLayOutIDInspectorAppointment As AddinExpress.OL.ADXOlInspectorLayout
    Public SelectedLayOutIDInspectorTask As AddinExpress.OL.ADXOlInspectorLayout

    Friend WithEvents objPTOExplorerTaskRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objPTOExplorerTaskRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objPTOExplorerTaskRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdWithdrawReportET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStaticFieldsET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents objPTOInspectorCalRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objTTOInspectorCalRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objTTOInspectorCalRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdReportIC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdWithdrawReportIC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStaticFieldsIC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents objPTOInspectorTaskRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objTTOInspectorTaskRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objTTOInspectorTaskRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdReportIT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdWithdrawReportIT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStaticFieldsIT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents il As Global.System.Windows.Forms.ImageList

    Friend WithEvents objPTOExplorerCalTableRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objPTOExplorerCalTableRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objPTOExplorerCalTableRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdWithdrawReportECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStaticFieldsECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents objPTOExplorerCalContextualRibbonTab As Global.AddinExpress.MSO.ADXRibbonTab

    Friend WithEvents objPTOExplorerCalContextualRibbonTabGroup As Global.AddinExpress.MSO.ADXRibbonGroup

    Friend WithEvents objPTOExplorerCalContextualRibbonTabGroupBox As Global.AddinExpress.MSO.ADXRibbonBox

    Friend WithEvents cmdWithdrawReportECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStaticFieldsECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents dnViewsEC As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents dnViewsECT As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents dnViewsECC As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents dnViewsET As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdReportBatchEC As Global.AddinExpress.MSO.ADXRibbonSplitButton

    Friend WithEvents cmdPublishMenuEC As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdPublishThisWeekEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastWeekEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarterEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishTodayEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishYesterday As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportBatchET As Global.AddinExpress.MSO.ADXRibbonSplitButton

    Friend WithEvents cmdReportMenuET As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdPublishTodayET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishYesterdayET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisWeekET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastWeekET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarterET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagIC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdUntagIT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportBatchECT As Global.AddinExpress.MSO.ADXRibbonSplitButton

    Friend WithEvents cmdReportBatchMenuECT As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdPublishTodayECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishYesterdayECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisWeekECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastWeekECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportBatchECC As Global.AddinExpress.MSO.ADXRibbonSplitButton

    Friend WithEvents cmdReportBatchMenuECC As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdPublishTodayECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishYesterdayECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisWeekECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastWeekECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarter As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarterECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewECC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdRevewEC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewET As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewECT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSettingsCC As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdProjectDataSourceCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyProjectsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyReportingOptionsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSummaryReportsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStatisticsReportedCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptCC2 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdHelpTopicsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVideoTutorialsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCheckUpdatesCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVisitHomepageCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAboutCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptCC1 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdSettingsA As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdSeptA1 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdProjectDataSourceA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyProjectsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyReportingOptionsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSummaryReportsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStatisticsReportedA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptA2 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdHelpTopicsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVideoTutorialsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCheckUpdatesA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVisitHomepageA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAboutA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSettingsAT As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdSeptAT1 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdProjectDataSourceAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyProjectsCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyReportingOptionsAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSummaryReportsAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStatisticsReportedAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptAT2 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdHelpTopicsAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVideoTutorialsAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCheckUpdatesAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVisitHomepageAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAboutAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSettingsT As Global.AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdSeptT1 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdProjectDataSourceT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyProjectsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyReportingOptionsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSummaryReportsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStatisticsReportedT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptT2 As Global.AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdHelpTopicsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVideoTutorialsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCheckUpdatesT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVisitHomepageT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAboutT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents FM As Global.AddinExpress.OL.ADXOlFormsManager

    Friend WithEvents AppointmentFormSP As Global.AddinExpress.OL.ADXOlFormsCollectionItem

    Friend WithEvents TaskFormSP As Global.AddinExpress.OL.ADXOlFormsCollectionItem

    Friend WithEvents AppointmentPreviewFormSP As Global.AddinExpress.OL.ADXOlFormsCollectionItem

    Friend WithEvents TaskPreviewFormSP As Global.AddinExpress.OL.ADXOlFormsCollectionItem

    Friend WithEvents cmdKBSiteA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdKBSiteT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdKBSiteAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdKBSiteCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSearchA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSearchT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSearchAT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSearchCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdManagerListCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCustomFieldsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdTemplatesCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdFormOptionsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdManagerListC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdFormOptionsC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCustomFieldsC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdTemplatesC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdManagerListT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCustomFieldsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdFormOptionsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdTemplatesT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdManagerListCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdCustomFieldsCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdFormOptionsCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdTemplatesCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyActivitiesA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyActivitiesCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyActivitiesT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyActivitiesCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAdvancedOptionsCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAdvancedOptionsA As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAdvancedOptionsT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdAdvancedOptionsCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdLicenseC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdLicenseT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdLicenseCT As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdLicenseCC As Global.AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents PTOManagerSettingsTab As AddinExpress.MSO.ADXBackstageTab

    Friend WithEvents GroupSettingsToolsCategory1 As AddinExpress.MSO.ADXBackstageGroup

    Friend WithEvents cmdFormOptions1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdReportingOptions1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdAdvancedOptions As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdTemplates1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdProjectDatabase1 As AddinExpress.MSO.ADXBackstageRegularButton

    Friend WithEvents cmdProjectsList1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdTasksList1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdCustomFields1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdManagersList1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents GroupPTOMangerialToolsCategory2 As AddinExpress.MSO.ADXBackstageGroup

    Friend WithEvents cmdSearchCases1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdStatistics1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdSummaryReports1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents GroupPTOHelpMenu1 As AddinExpress.MSO.ADXBackstageGroup

    Friend WithEvents cmdHelpTopics1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdVideoTutorials1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdLicense1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdVisitHomepage1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdCheckUpdate1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdKBSite1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdSupportSubscription1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents cmdAbout1 As AddinExpress.MSO.ADXBackstageGroupButton

    Friend WithEvents AdxRibbonMenuSeparator2 As ADXRibbonMenuSeparator

    Friend WithEvents AdxRibbonMenuSeparator3 As ADXRibbonMenuSeparator

    Friend WithEvents AdxRibbonMenuSeparator4 As ADXRibbonMenuSeparator

    Friend WithEvents AdxRibbonMenuSeparator1 As ADXRibbonMenuSeparator
    Private components As System.ComponentModel.IContainer

#End Region
End Class
