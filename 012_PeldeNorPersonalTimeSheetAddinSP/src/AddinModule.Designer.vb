Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region "Add-in Express automatic code"

    Friend WithEvents PTSClientSettingsMenu As AddinExpress.MSO.ADXBackstageView
    Friend WithEvents PTSClientSettingsTab As AddinExpress.MSO.ADXBackstageTab
    Friend WithEvents objPTSExplorerCalRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objPTSExplorerCalRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSExplorerCalRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdStaticFieldsEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdWithdrawReportEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    Friend WithEvents objPTSExplorerTaskRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objPTSExplorerTaskRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSExplorerTaskRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdWithdrawReportET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStaticFieldsET As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents objPTSInspectorCalRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objTTSInspectorCalRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSInspectorCalRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdReportIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdWithdrawReportIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStaticFieldsIC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents objPTSInspectorTaskRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objTTSInspectorTaskRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSInspectorTaskRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdReportIT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdWithdrawReportIT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStaticFieldsIT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents objPTSExplorerCalTableRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objPTSExplorerCalTableRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSExplorerCalTableRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdWithdrawReportECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStaticFieldsECT As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents objPTSExplorerCalContextualRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objPTSExplorerCalContextualRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents objPTSExplorerCalContextualRibbonTabGroupBox As AddinExpress.MSO.ADXRibbonBox
    Friend WithEvents cmdWithdrawReportECC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStaticFieldsECC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnViewsEC As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnViewsECT As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnViewsECC As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnViewsET As AddinExpress.MSO.ADXRibbonMenu

#End Region

End Class
