Imports AddinExpress.MSO
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports PeldeNor.ProjectMgt
Imports PeldeNor.TimeTracking

Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdPublishLastWeekECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportBatchECC As AddinExpress.MSO.ADXRibbonSplitButton

    Friend WithEvents cmdReportBatchMenuECC As AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdPublishTodayECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishYesterdayECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisWeekECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastWeekECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisMonthECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastMonthECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisYearECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastYearECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportEC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReportET As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarter As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishThisQuarterECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdPublishLastQuarterECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewECC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdRevewEC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewET As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdReviewECT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSettingsCC As AddinExpress.MSO.ADXRibbonMenu

    Friend WithEvents cmdProjectDataSourceCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSyncProjectSettingsCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyProjectsTasksCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyLocalSettingsCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdMyReportingOptionsCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSummaryReportsCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdStatisticsReportedCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdSeptCC2 As AddinExpress.MSO.ADXRibbonMenuSeparator

    Friend WithEvents cmdHelpTopicsCC As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents cmdVideoTutorialsCC As AddinExpress.MSO.ADXRibbonButton

End Class
