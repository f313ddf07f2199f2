Imports AddinExpress.MSO

Partial Public Class AddinModule
    Inherits ADXAddinModule

    Friend WithEvents cmdOpenIT As ADXRibbonButton
    Friend WithEvents cmdReportECT As ADXRibbonButton
    Friend WithEvents cmdReportBatchECT As ADXRibbonSplitButton
    Friend WithEvents cmdReportBatchMenuECT As ADXRibbonMenu
    Friend WithEvents cmdPublishTodayECT As ADXRibbonButton
    Friend WithEvents cmdPublishYesterdayECT As ADXRibbonButton
    Friend WithEvents cmdPublishThisWeekECT As ADXRibbonButton
    Friend WithEvents cmdPublishLastWeekECT As ADXRibbonButton
    Friend WithEvents cmdPublishThisMonthECT As ADXRibbonButton
    Friend WithEvents cmdPublishLastMonthECT As ADXRibbonButton
    Friend WithEvents cmdPublishThisYearECT As ADXRibbonButton
    Friend WithEvents cmdPublishLastYearECT As ADXRibbonButton
    Friend WithEvents cmdReportECC As ADXRibbonButton
    Friend WithEvents cmdReportBatchECC As ADXRibbonSplitButton
    Friend WithEvents cmdReportBatchMenuECC As ADXRibbonMenu
    Friend WithEvents cmdPublishTodayECC As ADXRibbonButton
    Friend WithEvents cmdPublishYesterdayECC As ADXRibbonButton
    Friend WithEvents cmdPublishThisWeekECC As ADXRibbonButton
    Friend WithEvents cmdPublishLastWeekECC As ADXRibbonButton
    Friend WithEvents cmdPublishThisMonthECC As ADXRibbonButton
    Friend WithEvents cmdPublishLastMonthECC As ADXRibbonButton
    Friend WithEvents cmdPublishThisYearECC As ADXRibbonButton
    Friend WithEvents cmdPublishLastYearECC As ADXRibbonButton
    Friend WithEvents cmdReportEC As ADXRibbonButton
    Friend WithEvents cmdReportET As ADXRibbonButton
    Friend WithEvents cmdPublishThisQuarterECC As ADXRibbonButton
    Friend WithEvents cmdPublishLastQuarter As ADXRibbonButton
    Friend WithEvents cmdPublishThisQuarterECT As ADXRibbonButton
    Friend WithEvents cmdPublishLastQuarterECT As ADXRibbonButton
    Friend WithEvents cmdReviewECC As ADXRibbonButton
    Friend WithEvents cmdRevewEC As ADXRibbonButton
    Friend WithEvents cmdReviewET As ADXRibbonButton
    Friend WithEvents cmdReviewECT As ADXRibbonButton
    Friend WithEvents cmdSettingsCC As ADXRibbonMenu
    Friend WithEvents cmdSeptCC1 As ADXRibbonMenuSeparator
    Friend WithEvents cmdMyProjectsCC As ADXRibbonButton
End Class
