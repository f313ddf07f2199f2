Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdCheckUpdatesT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVisitHomepageT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSettingsAT As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdSeptAT1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdMappingAppointmentAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMappingTaskAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyProjectsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyTasksAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyReportingOptionsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsReportedAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSeptAT2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdHelpTopicsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTutorialsAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdatesAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVisitHomepageAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutAT As AddinExpress.MSO.ADXRibbonButton

    Friend WithEvents FM As AddinExpress.OL.ADXOlFormsManager
    Friend WithEvents AppointmentForm As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents TaskForm As AddinExpress.OL.ADXOlFormsCollectionItem

    Friend WithEvents GroupPTSSettingsToolsClient1 As AddinExpress.MSO.ADXBackstageGroup
    Friend WithEvents cmdFormOptions As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdAdvancedOptions As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdMyReportingOptions1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdHelpTopics1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdVideoTutorials1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdCheckUpdates1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdVisitHomepage1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdAbout1 As AddinExpress.MSO.ADXBackstageGroupButton
    Friend WithEvents cmdSearchA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchAT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSearchCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMappingAppointmentCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMappingTaskCC As AddinExpress.MSO.ADXRibbonButton

End Class
