Partial Public Class AddinModule
	Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents cmdUntagC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdResolvedC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdRejectC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSepContext2 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdConvertToKBC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdReplyWithKBC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep6E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdSearchCasesEE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSummaryReportsEE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdStatisticsEE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSupportSubscriptionE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep0E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdNewE As AddinExpress.MSO.ADXRibbonSplitButton
    Friend WithEvents cmdNewEMenu As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdSepContext3 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdOutgoingAccounts As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOutgoingAccountsC As AddinExpress.MSO.ADXCommandBarButton
End Class
