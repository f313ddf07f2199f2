Imports AddinExpress.MSO
Imports AddinExpress.OL

Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

#Region " Component Designer generated code "

	Friend WithEvents objTTOExplorerCalRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOExplorerCalRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOExplorerCalRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdStaticFieldsEC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdWithdrawReportEC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
	Friend WithEvents cmdSyncProjectSettingsEC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents objTTOExplorerTaskRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOExplorerTaskRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOExplorerTaskRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdWithdrawReportET As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdStaticFieldsET As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdSyncProjectSettingsET As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents objTTOInspectorCalRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOInspectorCalRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOInspectorCalRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdReportIC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdWithdrawReportIC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdStaticFieldsIC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents objTTOInspectorTaskRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOInspectorTaskRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOInspectorTaskRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdReportIT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdWithdrawReportIT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdStaticFieldsIT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents il As System.Windows.Forms.ImageList
	Friend WithEvents objTTOExplorerCalTableRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOExplorerCalTableRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOExplorerCalTableRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdWithdrawReportECT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdStaticFieldsECT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdSyncProjectSettingsECT As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents objTTOExplorerCalContextualRibbonTab As AddinExpress.MSO.ADXRibbonTab
	Friend WithEvents objTTOExplorerCalContextualRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
	Friend WithEvents objTTOExplorerCalContextualRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
	Friend WithEvents cmdWithdrawReportECC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdStaticFieldsECC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents cmdSyncProjectSettingsECC As AddinExpress.MSO.ADXRibbonButton
	Friend WithEvents dnViewsEC As AddinExpress.MSO.ADXRibbonMenu
	Friend WithEvents dnViewsECT As AddinExpress.MSO.ADXRibbonMenu
	Friend WithEvents dnViewsECC As AddinExpress.MSO.ADXRibbonMenu

#End Region

End Class
