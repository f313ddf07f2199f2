Imports AddinExpress.MSO
Imports PeldeNor.TeamTimeSheetCommonSP

''' <summary>
''' The ribbon, menu and backstage buttons whose handlers were not joined: each copy of a button (the
''' calendar EC/ECC/ECT, task ET, inspector IC/IT, settings menus A/T/AT/CC and backstage "1") runs
''' the same action as its twins.
''' </summary>
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Publish by period"
    Private Sub cmdPublishToday_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishTodayEC.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpTodayOnly)
    End Sub
    Private Sub cmdPublishYesterday_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishYesterday.OnClick, cmdPublishYesterdayET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpYesterDay)
    End Sub
    Private Sub cmdPublishThisWeek_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisWeekEC.OnClick, cmdPublishThisWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisWeek)
    End Sub
    Private Sub cmdPublishLastWeek_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastWeekEC.OnClick, cmdPublishLastWeekET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastWeek)
    End Sub
    Private Sub cmdPublishThisMonth_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisMonthEC.OnClick, cmdPublishThisMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisMonth)
    End Sub
    Private Sub cmdPublishLastMonth_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastMonthEC.OnClick, cmdPublishLastMonthET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastMonth)
    End Sub
    Private Sub cmdPublishThisQuarter_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisQuarterEC.OnClick, cmdPublishThisQuarterET.OnClick, cmdPublishThisQuarterECC.OnClick, cmdPublishThisQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisQuarter)
    End Sub
    Private Sub cmdPublishLastQuarter_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastQuarter.OnClick, cmdPublishLastQuarterEC.OnClick, cmdPublishLastQuarterET.OnClick, cmdPublishLastQuarterECT.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastQuarter)
    End Sub
    Private Sub cmdPublishThisYear_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishThisYearEC.OnClick, cmdPublishThisYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpThisYear)
    End Sub
    Private Sub cmdPublishLastYear_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdPublishLastYearEC.OnClick, cmdPublishLastYearET.OnClick
        mActions.PublishItemsToSharePointBatch(ePublishDuration.ecpLastYear)
    End Sub
#End Region

#Region "Selected item: open, untag, review"
    Private Sub cmdOpenExplorer_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenEC.OnClick, cmdOpenECC.OnClick, cmdOpenECT.OnClick, cmdOpenET.OnClick
        mActions.OpenPublishedTimeSheet(True)
    End Sub
    Private Sub cmdOpenInspector_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenIC.OnClick, cmdOpenIT.OnClick
        mActions.OpenPublishedTimeSheet(False)
    End Sub
    Private Sub cmdUntagExplorer_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagEC.OnClick, cmdUntagECC.OnClick, cmdUntagECT.OnClick, cmdUntagET.OnClick
        mActions.subEmptyPublishedTagsFromOutlookItems(True)
        subSelectionChange(True)
    End Sub
    Private Sub cmdUntagInspector_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdUntagIC.OnClick, cmdUntagIT.OnClick
        mActions.subEmptyPublishedTagsFromOutlookItems(False)
        RefreshInspectorToolbar(oua.ActiveInspector)
    End Sub
    Private Sub cmdReview_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdRevewEC.OnClick, cmdReviewECC.OnClick, cmdReviewECT.OnClick, cmdReviewET.OnClick
        mActions.ReviewPublishedTimeSheets()
    End Sub
#End Region

#Region "Settings menus (A, T, AT, CC) and backstage (1)"
    Private Sub cmdProjectDataSource_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdProjectDataSourceA.OnClick, cmdProjectDataSourceAT.OnClick, cmdProjectDataSourceCC.OnClick, cmdProjectDataSourceT.OnClick
        subLoadSection(eAdminSections.AdminSettings)
    End Sub
    Private Sub cmdProjectDataSource1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdProjectDataSource1.OnClick
        subLoadSection(eAdminSections.AdminSettings)
    End Sub
    Private Sub cmdSyncProjectSettings_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdSyncProjectSettingsA.OnClick, cmdSyncProjectSettingsAT.OnClick, cmdSyncProjectSettingsCC.OnClick, cmdSyncProjectSettingsT.OnClick
        subLoadSection(eAdminSections.SyncSettings)
    End Sub
    Private Sub cmdSyncProjectSettings1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdSyncProjectSettings1.OnClick
        subLoadSection(eAdminSections.SyncSettings)
    End Sub
    Private Sub cmdMyProjectsTasks_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdMyProjectsTasksA.OnClick, cmdMyProjectsTasksAT.OnClick, cmdMyProjectsTasksCC.OnClick, cmdMyProjectsTasksT.OnClick
        subLoadSection(eAdminSections.myProjects)
    End Sub
    Private Sub cmdMyProjectsTasks1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdMyProjectsTasks1.OnClick
        subLoadSection(eAdminSections.myProjects)
    End Sub
    Private Sub cmdMyLocalSettings_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdMyLocalSettingsA.OnClick, cmdMyLocalSettingsAT.OnClick, cmdMyLocalSettingsCC.OnClick, cmdMyLocalSettingsT.OnClick
        subLoadSection(eAdminSections.MySettings)
    End Sub
    Private Sub cmdMyLocalSettings1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdMyLocalSettings1.OnClick
        subLoadSection(eAdminSections.MySettings)
    End Sub
    Private Sub cmdMyReportingOptions_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdMyReportingOptionsA.OnClick, cmdMyReportingOptionsAT.OnClick, cmdMyReportingOptionsCC.OnClick, cmdMyReportingOptionsT.OnClick
        subLoadSection(eAdminSections.MyReportingSettings)
    End Sub
    Private Sub cmdMyReportingOptions1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdMyReportingOptions1.OnClick
        subLoadSection(eAdminSections.MyReportingSettings)
    End Sub
    Private Sub cmdSearch_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdSearchA.OnClick, cmdSearchAT.OnClick, cmdSearchCC.OnClick, cmdSearchT.OnClick
        subLoadSection(eAdminSections.SearchReportedItems)
    End Sub
    Private Sub cmdSummaryReports_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdSummaryReportsA.OnClick, cmdSummaryReportsAT.OnClick, cmdSummaryReportsCC.OnClick, cmdSummaryReportsT.OnClick
        mActions.ShowSummaryReports()
    End Sub
    Private Sub cmdSummaryReports1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdSummaryReports1.OnClick
        mActions.ShowSummaryReports()
    End Sub
    Private Sub cmdStatisticsReported_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdStatisticsReportedA.OnClick, cmdStatisticsReportedAT.OnClick, cmdStatisticsReportedCC.OnClick, cmdStatisticsReportedT.OnClick
        subLoadOLAPStatistics()
    End Sub
    Private Sub cmdStatisticsReported1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdStatisticsReported1.OnClick
        subLoadOLAPStatistics()
    End Sub
    Private Sub cmdHelpTopics_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsA.OnClick, cmdHelpTopicsAT.OnClick, cmdHelpTopicsCC.OnClick, cmdHelpTopicsT.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdHelpTopics1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdHelpTopics1.OnClick
        OpenHelpFile()
    End Sub
    Private Sub cmdVideoTutorials_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTutorialsA.OnClick, cmdVideoTutorialsAT.OnClick, cmdVideoTutorialsCC.OnClick, cmdVideoTutorialsT.OnClick
        VideoTutorialPage()
    End Sub
    Private Sub cmdVideoTutorials1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdVideoTutorials1.OnClick
        VideoTutorialPage()
    End Sub
    Private Sub cmdCheckUpdates_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdatesA.OnClick, cmdCheckUpdatesAT.OnClick, cmdCheckUpdatesCC.OnClick, cmdCheckUpdatesT.OnClick
        subLoadSection(eAdminSections.Synch_Upgrade)
    End Sub
    Private Sub cmdCheckUpdates1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdCheckUpdates1.OnClick
        subLoadSection(eAdminSections.Synch_Upgrade)
    End Sub
    Private Sub cmdVisitHomepage_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdVisitHomepageA.OnClick, cmdVisitHomepageAT.OnClick, cmdVisitHomepageCC.OnClick, cmdVisitHomepageT.OnClick
        HomePage()
    End Sub
    Private Sub cmdVisitHomepage1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdVisitHomepage1.OnClick
        HomePage()
    End Sub
    Private Sub cmdAbout_OnClick(ByVal sender As Object, ByVal control As IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutA.OnClick, cmdAboutAT.OnClick, cmdAboutCC.OnClick, cmdAboutT.OnClick
        ShowAbout()
    End Sub
    Private Sub cmdAbout1_OnClick(ByVal sender As Object, ByVal control As IRibbonControl) Handles cmdAbout1.OnClick
        ShowAbout()
    End Sub
#End Region

End Class
