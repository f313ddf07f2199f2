Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    Friend WithEvents objExplorerToolbar As AddinExpress.MSO.ADXOlExplorerCommandBar
    Friend WithEvents cmdTitle As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdministratorPopup As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdAdminSettingsDataSource As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminConfigureLists As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdKBMappings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminProblemsList As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminProblemsStatuses As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminTechniciansList As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminCustomLists As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminCustomFields As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminTemplatesManager As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdminConfigureSettings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdPersonalPopup As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdTeamSettingsDataSource As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdSyncTeamSettings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdSettings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAutomation As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdTemplates As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdClearCredentials As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdNewIssue As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdUpdate As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdOpenTicketInSharePoint As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAddComment As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdUnTag As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents dnPublishTo As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdAddToIssue As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdKB As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdNewKB As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdConvertToKB As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdReplyWithKB As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAdvanced As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdSearchCases As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdReports As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdStatistics As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdHelpPopup As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdHelpTopics As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdVideoTour As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdRegister As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdPurchaseNow As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdProductPage As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdAbout As AddinExpress.MSO.ADXCommandBarButton
End Class
