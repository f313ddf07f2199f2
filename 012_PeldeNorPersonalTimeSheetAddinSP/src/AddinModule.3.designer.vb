Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdMyTasksCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyReportingOptionsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsReportedCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSeptCC2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdHelpTopicsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTutorialsCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdatesCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVisitHomepageCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutCC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSettingsA As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdSeptA1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdMappingA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMappingTaskA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyProjectsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTasksA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyReportingOptionsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsReportedA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSeptA2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdHelpTopicsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTutorialsA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdCheckUpdatesA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVisitHomepageA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSettingsT As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdSeptT1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdMappingAppointmentT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMappingTasksT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyProjectsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTasksT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdMyReportingOptionsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsReportedT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSeptT2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdHelpTopicsT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTutorialsT As AddinExpress.MSO.ADXRibbonButton
End Class
