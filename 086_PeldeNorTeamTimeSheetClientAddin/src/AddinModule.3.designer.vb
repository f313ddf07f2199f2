Option Strict Off
Option Explicit On

Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule
	
	
	Friend WithEvents cmdCheckUpdatesCC As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdVisitHomepageCC As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdAboutCC As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSeptCC1 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdSettingsA As AddinExpress.MSO.ADXRibbonMenu
	
	Friend WithEvents cmdSeptA1 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdProjectDataSourceA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSyncProjectSettingsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyProjectsTasksA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyLocalSettingsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyReportingOptionsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSummaryReportsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdStatisticsReportedA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSeptA2 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdHelpTopicsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdVideoTutorialsA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdCheckUpdatesA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdVisitHomepageA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdAboutA As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSettingsAT As AddinExpress.MSO.ADXRibbonMenu
	
	Friend WithEvents cmdSeptAT1 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdProjectDataSourceAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSyncProjectSettingsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyProjectsTasksAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyLocalSettingsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyReportingOptionsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSummaryReportsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdStatisticsReportedAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSeptAT2 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdHelpTopicsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdVideoTutorialsAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdCheckUpdatesAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdVisitHomepageAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdAboutAT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSettingsT As AddinExpress.MSO.ADXRibbonMenu
	
	Friend WithEvents cmdSeptT1 As AddinExpress.MSO.ADXRibbonMenuSeparator
	
	Friend WithEvents cmdProjectDataSourceT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdSyncProjectSettingsT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyProjectsTasksT As AddinExpress.MSO.ADXRibbonButton
	
	Friend WithEvents cmdMyLocalSettingsT As AddinExpress.MSO.ADXRibbonButton
End Class
