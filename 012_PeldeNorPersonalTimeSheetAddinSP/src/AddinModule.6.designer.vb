Imports AddinExpress.OL

Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule
	
	Friend WithEvents cmdCustomFields1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdManagers As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents AdxBackstageGroup1 As AddinExpress.MSO.ADXBackstageGroup
	
	Friend WithEvents cmdSearchCases1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdStatistics1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdSummaryReports1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdLicense1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdKB1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents cmdTemplatesManager1 As AddinExpress.MSO.ADXBackstageGroupButton
	
	Friend WithEvents AppointmentPreviewForm As AddinExpress.OL.ADXOlFormsCollectionItem
	
	Friend WithEvents TaskPreviewForm As AddinExpress.OL.ADXOlFormsCollectionItem
End Class
