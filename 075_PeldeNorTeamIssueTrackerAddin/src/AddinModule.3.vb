Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports System.ComponentModel

Partial Public Class AddinModule
    Inherits ADXAddinModule

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.objExplorerToolbar = New AddinExpress.MSO.ADXOlExplorerCommandBar(Me.components)
        Me.cmdTitle = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdministratorPopup = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdAdminSettingsDataSource = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminConfigureLists = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdKBMappings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminProblemsList = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminProblemsStatuses = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminTechniciansList = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdCompaniesList = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminCustomLists = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminParentChildFields = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminCustomFields = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminTemplatesManager = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdSLACB = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdminConfigureSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdOutgoingAccountsC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdPersonalPopup = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdTeamSettingsDataSource = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdSyncTeamSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAutomation = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdTemplates = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdClearCredentials = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdNewIssue = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdUpdate = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdOpenTicketInSharePoint = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAddComment = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUnTag = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.dnPublishTo = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdAddToIssue = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdReplyToCaller = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdKB = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdNewKB = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdConvertToKB = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdReplyWithKB = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAdvanced = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdSearchCases = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdReports = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdStatistics = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdHelpPopup = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdHelpTopics = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdVideoTour = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdRegister = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdPurchaseNow = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdCheckUpdateC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdProductPage = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAbout = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.objExplorerRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objExplorerRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnAdminSettingsSep0E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminSettingsDataSourceE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep1E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminConfigureCommonListsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBMappingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep2E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminProblemsListE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminProblemsStatusesE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminTechniciansListE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCompaniesListE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminCustomListsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminParentChildFieldsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminCustomFieldsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep3E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminTemplatesManagerE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSLA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOutgoingAccounts = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep6E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdSearchCasesEE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsEE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsEE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPersonalOptionsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdTeamSettingsDataSourceE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdvancedMenuSep1E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAutomationE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdClearCredentialsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSyncSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail00E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdNewE = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdNewEMenu = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdNewIssueE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdNewKBE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdEditMenuE = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenu1 = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdReplyToCallerE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddCommentE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenTicketInSharePointE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdResolvedE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRejectE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUpdateE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAddToTicketE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAddToTicketViaSearchE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddToTicketIDE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOtherActionsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdOpenTicketIDToEditE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenKBIDToEditE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail1E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdKBMenuE = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.cmdKBMenuDrops = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdConvertToKBE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReplyWithKBE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail2E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdSearchCasesE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSummaryReportsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdStatisticsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.sepMail3E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.cmdViewE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.ddNavigateTo = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdDraftFolderTickets = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDraftFolderKB = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnViewsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.sepMail4E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
        Me.dnHelpPopup = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdHelpTopicsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRegisterE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdVideoTourE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdCheckUpdate = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdKBSiteE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSupportSubscriptionE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdProductPageE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAboutE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.RibbonInspectorTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.RibbonInspectorTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.cmdNewIssueI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnPublishToI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdUpdateI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdEditMenuI = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenu2 = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdReplyToCallerI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddCommentI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenTicketInSharePointI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdResolvedI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRejectI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddToTicketI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAddToTicketViaSearchI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddToTicketIDI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdNewKBI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdConvertToKBI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReplyWithKBI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
        Me.objInspectorToolbar = New AddinExpress.MSO.ADXOlInspectorCommandBar(Me.components)
        Me.cmdTitleIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdNewIssueIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUpdateIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdOpenTicketInSharePointIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdAddCommentIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdUnTagIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.dnPublishToIC = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdAddToIssueIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdReplyToCallerIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdKBIC = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdNewKBIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdConvertToKBIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdReplyWithKBIC = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
        Me.KBForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TicketForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
        Me.TITContextMail = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
        Me.cmdSepContext1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.dnPublishToC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAddToTicketC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdAddToTicketViaSearchC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddToTicketIDC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUpdateC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAddCommentC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReplyToCallerC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOpenTicketInSharePointC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdUntagC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdResolvedC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdRejectC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSepContext2 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdConvertToKBC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdReplyWithKBC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSepContext3 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        '
        'objExplorerToolbar
        '
        Me.objExplorerToolbar.CommandBarName = "objExplorerToolbar"
        Me.objExplorerToolbar.CommandBarTag = "1189ed96-9a6d-4698-a890-96d4c6326f42"
        Me.objExplorerToolbar.Controls.Add(Me.cmdTitle)
        Me.objExplorerToolbar.Controls.Add(Me.cmdAdministratorPopup)
        Me.objExplorerToolbar.Controls.Add(Me.cmdPersonalPopup)
        Me.objExplorerToolbar.Controls.Add(Me.cmdNewIssue)
        Me.objExplorerToolbar.Controls.Add(Me.cmdUpdate)
        Me.objExplorerToolbar.Controls.Add(Me.cmdOpenTicketInSharePoint)
        Me.objExplorerToolbar.Controls.Add(Me.cmdAddComment)
        Me.objExplorerToolbar.Controls.Add(Me.cmdUnTag)
        Me.objExplorerToolbar.Controls.Add(Me.dnPublishTo)
        Me.objExplorerToolbar.Controls.Add(Me.cmdAddToIssue)
        Me.objExplorerToolbar.Controls.Add(Me.cmdReplyToCaller)
        Me.objExplorerToolbar.Controls.Add(Me.cmdKB)
        Me.objExplorerToolbar.Controls.Add(Me.cmdAdvanced)
        Me.objExplorerToolbar.Controls.Add(Me.cmdHelpPopup)
        Me.objExplorerToolbar.ItemTypes = CType((AddinExpress.MSO.ADXOlExplorerItemTypes.olMailItem Or AddinExpress.MSO.ADXOlExplorerItemTypes.olPostItem), AddinExpress.MSO.ADXOlExplorerItemTypes)
        Me.objExplorerToolbar.Temporary = True
        Me.objExplorerToolbar.UpdateCounter = 45
        '
        'cmdTitle
        '
        Me.cmdTitle.Caption = "Issue Tracker"
        Me.cmdTitle.ControlTag = "33e3cca8-8740-4ea2-bdf2-d01971cb166c"
        Me.cmdTitle.Enabled = False
        Me.cmdTitle.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTitle.Temporary = True
        Me.cmdTitle.UpdateCounter = 3
        '
        'cmdAdministratorPopup
        '
        Me.cmdAdministratorPopup.Caption = "Team Settings"
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminSettingsDataSource)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminConfigureLists)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdKBMappings)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminProblemsList)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminProblemsStatuses)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminTechniciansList)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdCompaniesList)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminCustomLists)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminParentChildFields)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminCustomFields)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminTemplatesManager)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdSLACB)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdAdminConfigureSettings)
        Me.cmdAdministratorPopup.Controls.Add(Me.cmdOutgoingAccountsC)
        Me.cmdAdministratorPopup.ControlTag = "f3da3519-4b57-4f39-aaaa-b95221ee6d56"
        Me.cmdAdministratorPopup.Temporary = True
        Me.cmdAdministratorPopup.UpdateCounter = 3
        '
        'cmdAdminSettingsDataSource
        '
        Me.cmdAdminSettingsDataSource.Caption = "Configure Helpdesk Settings Data Source"
        Me.cmdAdminSettingsDataSource.ControlTag = "28a3160c-5ec1-4b38-a73d-258dc7287f18"
        Me.cmdAdminSettingsDataSource.FaceID = 6066
        Me.cmdAdminSettingsDataSource.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminSettingsDataSource.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminSettingsDataSource.Temporary = True
        Me.cmdAdminSettingsDataSource.UpdateCounter = 6
        '
        'cmdAdminConfigureLists
        '
        Me.cmdAdminConfigureLists.BeginGroup = True
        Me.cmdAdminConfigureLists.Caption = "Configure SharePoint Ticket Lists"
        Me.cmdAdminConfigureLists.ControlTag = "d461dddf-6ec7-44a4-88ff-0de66ac8a7bd"
        Me.cmdAdminConfigureLists.FaceID = 7276
        Me.cmdAdminConfigureLists.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureLists.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminConfigureLists.Temporary = True
        Me.cmdAdminConfigureLists.UpdateCounter = 7
        '
        'cmdKBMappings
        '
        Me.cmdKBMappings.Caption = "Configure KB SharePoint List"
        Me.cmdKBMappings.ControlTag = "3db2b742-d2c3-44af-9d0f-13f8841c2a1a"
        Me.cmdKBMappings.FaceID = 7276
        Me.cmdKBMappings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMappings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdKBMappings.Temporary = True
        Me.cmdKBMappings.UpdateCounter = 6
        '
        'cmdAdminProblemsList
        '
        Me.cmdAdminProblemsList.BeginGroup = True
        Me.cmdAdminProblemsList.Caption = "Problems List"
        Me.cmdAdminProblemsList.ControlTag = "096c1558-98e0-4e1a-bbff-bcd02e19f670"
        Me.cmdAdminProblemsList.FaceID = 44
        Me.cmdAdminProblemsList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsList.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminProblemsList.Temporary = True
        Me.cmdAdminProblemsList.UpdateCounter = 7
        '
        'cmdAdminProblemsStatuses
        '
        Me.cmdAdminProblemsStatuses.Caption = "Problem Statuses List"
        Me.cmdAdminProblemsStatuses.ControlTag = "3d42dbda-3fd4-4713-90d2-7d95178cffdd"
        Me.cmdAdminProblemsStatuses.FaceID = 44
        Me.cmdAdminProblemsStatuses.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsStatuses.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminProblemsStatuses.Temporary = True
        Me.cmdAdminProblemsStatuses.UpdateCounter = 6
        '
        'cmdAdminTechniciansList
        '
        Me.cmdAdminTechniciansList.Caption = "Technicians List"
        Me.cmdAdminTechniciansList.ControlTag = "a1c5eb39-80c0-44ca-9aac-451e078dee4e"
        Me.cmdAdminTechniciansList.FaceID = 44
        Me.cmdAdminTechniciansList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTechniciansList.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminTechniciansList.Temporary = True
        Me.cmdAdminTechniciansList.UpdateCounter = 7
        '
        'cmdCompaniesList
        '
        Me.cmdCompaniesList.Caption = "Companies List"
        Me.cmdCompaniesList.ControlTag = "05a4aeb2-4c1c-479c-840d-5741967ecafc"
        Me.cmdCompaniesList.FaceID = 44
        Me.cmdCompaniesList.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCompaniesList.Temporary = True
        Me.cmdCompaniesList.UpdateCounter = 5
        '
        'cmdAdminCustomLists
        '
        Me.cmdAdminCustomLists.Caption = "Custom Lists - Simple"
        Me.cmdAdminCustomLists.ControlTag = "6b9670e7-9612-4118-b8a8-575877778c75"
        Me.cmdAdminCustomLists.FaceID = 44
        Me.cmdAdminCustomLists.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomLists.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminCustomLists.Temporary = True
        Me.cmdAdminCustomLists.UpdateCounter = 7
        '
        'cmdAdminParentChildFields
        '
        Me.cmdAdminParentChildFields.Caption = "Custom Lists - Parent/Child"
        Me.cmdAdminParentChildFields.ControlTag = "9e1ab646-669e-4f2a-99b1-c3a263454bad"
        Me.cmdAdminParentChildFields.FaceID = 44
        Me.cmdAdminParentChildFields.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminParentChildFields.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminParentChildFields.Temporary = True
        Me.cmdAdminParentChildFields.UpdateCounter = 7
        '
        'cmdAdminCustomFields
        '
        Me.cmdAdminCustomFields.Caption = "Custom Fields"
        Me.cmdAdminCustomFields.ControlTag = "754e8541-7bd6-4cd9-92ba-8d55d7535491"
        Me.cmdAdminCustomFields.FaceID = 44
        Me.cmdAdminCustomFields.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomFields.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminCustomFields.Temporary = True
        Me.cmdAdminCustomFields.UpdateCounter = 6
        '
        'cmdAdminTemplatesManager
        '
        Me.cmdAdminTemplatesManager.Caption = "Templates Manager"
        Me.cmdAdminTemplatesManager.ControlTag = "83c0af75-7368-4997-9c1a-341aff277c9d"
        Me.cmdAdminTemplatesManager.FaceID = 9148
        Me.cmdAdminTemplatesManager.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTemplatesManager.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminTemplatesManager.Temporary = True
        Me.cmdAdminTemplatesManager.UpdateCounter = 6
        '
        'cmdSLACB
        '
        Me.cmdSLACB.Caption = "Service Levels Agreements"
        Me.cmdSLACB.ControlTag = "3a77abe4-57d4-43ae-9b94-2ff20fa0b881"
        Me.cmdSLACB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSLACB.Temporary = True
        Me.cmdSLACB.UpdateCounter = 4
        '
        'cmdAdminConfigureSettings
        '
        Me.cmdAdminConfigureSettings.BeginGroup = True
        Me.cmdAdminConfigureSettings.Caption = "Advanced Team Options"
        Me.cmdAdminConfigureSettings.ControlTag = "66edb059-a00c-4232-958b-ed0817e028ac"
        Me.cmdAdminConfigureSettings.FaceID = 2946
        Me.cmdAdminConfigureSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAdminConfigureSettings.Temporary = True
        Me.cmdAdminConfigureSettings.UpdateCounter = 7
        '
        'cmdOutgoingAccountsC
        '
        Me.cmdOutgoingAccountsC.Caption = "Outgoing Accounts"
        Me.cmdOutgoingAccountsC.ControlTag = "0d807ed8-0d79-4988-b70d-12662972cd69"
        Me.cmdOutgoingAccountsC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOutgoingAccountsC.Temporary = True
        Me.cmdOutgoingAccountsC.UpdateCounter = 4
        '
        'cmdPersonalPopup
        '
        Me.cmdPersonalPopup.Caption = "My Options..."
        Me.cmdPersonalPopup.Controls.Add(Me.cmdTeamSettingsDataSource)
        Me.cmdPersonalPopup.Controls.Add(Me.cmdSyncTeamSettings)
        Me.cmdPersonalPopup.Controls.Add(Me.cmdSettings)
        Me.cmdPersonalPopup.Controls.Add(Me.cmdAutomation)
        Me.cmdPersonalPopup.Controls.Add(Me.cmdTemplates)
        Me.cmdPersonalPopup.Controls.Add(Me.cmdClearCredentials)
        Me.cmdPersonalPopup.ControlTag = "79f4d17b-5f25-46e6-b360-d1b77ecb5b51"
        Me.cmdPersonalPopup.Temporary = True
        Me.cmdPersonalPopup.UpdateCounter = 2
        '
        'cmdTeamSettingsDataSource
        '
        Me.cmdTeamSettingsDataSource.Caption = "Set Helpdesk Settings Data Source..."
        Me.cmdTeamSettingsDataSource.ControlTag = "9e02fb01-b278-44b1-b098-519d7dfaa5bc"
        Me.cmdTeamSettingsDataSource.FaceID = 6066
        Me.cmdTeamSettingsDataSource.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTeamSettingsDataSource.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdTeamSettingsDataSource.Temporary = True
        Me.cmdTeamSettingsDataSource.UpdateCounter = 6
        '
        'cmdSyncTeamSettings
        '
        Me.cmdSyncTeamSettings.Caption = "Sync Settings..."
        Me.cmdSyncTeamSettings.ControlTag = "2a1e6542-c1bb-4d34-b94b-669b5cc9423f"
        Me.cmdSyncTeamSettings.FaceID = 1977
        Me.cmdSyncTeamSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncTeamSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdSyncTeamSettings.Temporary = True
        Me.cmdSyncTeamSettings.UpdateCounter = 6
        '
        'cmdSettings
        '
        Me.cmdSettings.Caption = "My Preferences"
        Me.cmdSettings.ControlTag = "2eb14422-6406-4cf3-8b3e-67648cabb442"
        Me.cmdSettings.FaceID = 2569
        Me.cmdSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdSettings.Temporary = True
        Me.cmdSettings.UpdateCounter = 6
        '
        'cmdAutomation
        '
        Me.cmdAutomation.Caption = "Tickets Automation..."
        Me.cmdAutomation.ControlTag = "9d286dc8-1e32-498b-9eda-dea32ab49cd3"
        Me.cmdAutomation.FaceID = 2144
        Me.cmdAutomation.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomation.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAutomation.Temporary = True
        Me.cmdAutomation.UpdateCounter = 6
        '
        'cmdTemplates
        '
        Me.cmdTemplates.Caption = "Reply Templates"
        Me.cmdTemplates.ControlTag = "4a9e3deb-f3ac-4c2f-b885-df844f79f917"
        Me.cmdTemplates.FaceID = 9148
        Me.cmdTemplates.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplates.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdTemplates.Temporary = True
        Me.cmdTemplates.UpdateCounter = 6
        '
        'cmdClearCredentials
        '
        Me.cmdClearCredentials.Caption = "Clear Cached Credentials"
        Me.cmdClearCredentials.ControlTag = "af7fc680-e89a-447b-92ec-b2e9507a8418"
        Me.cmdClearCredentials.FaceID = 3949
        Me.cmdClearCredentials.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdClearCredentials.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdClearCredentials.Temporary = True
        Me.cmdClearCredentials.UpdateCounter = 6
        '
        'cmdNewIssue
        '
        Me.cmdNewIssue.Caption = "New Ticket"
        Me.cmdNewIssue.ControlTag = "43f979d7-4986-4edc-aa1d-a492a7f19110"
        Me.cmdNewIssue.Image = 8
        Me.cmdNewIssue.ImageList = Me.il16
        Me.cmdNewIssue.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssue.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdNewIssue.Temporary = True
        Me.cmdNewIssue.UpdateCounter = 10
        '
        'il16
        '
        Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il16.TransparentColor = System.Drawing.Color.Transparent
        Me.il16.Images.SetKeyName(0, "Resolved")
        Me.il16.Images.SetKeyName(1, "Untag")
        Me.il16.Images.SetKeyName(2, "ReplyMailWithKB")
        Me.il16.Images.SetKeyName(3, "EditTicket")
        Me.il16.Images.SetKeyName(4, "AddEmailToTicket")
        Me.il16.Images.SetKeyName(5, "EditKB")
        Me.il16.Images.SetKeyName(6, "ConvertMailToKB")
        Me.il16.Images.SetKeyName(7, "NewKB")
        Me.il16.Images.SetKeyName(8, "NewTicket")
        Me.il16.Images.SetKeyName(9, "Reject")
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Caption = "Update Issue"
        Me.cmdUpdate.ControlTag = "50c2775c-b084-4f67-a760-ab529cf053b5"
        Me.cmdUpdate.Image = 4
        Me.cmdUpdate.ImageList = Me.il16
        Me.cmdUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdate.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUpdate.Temporary = True
        Me.cmdUpdate.UpdateCounter = 10
        '
        'cmdOpenTicketInSharePoint
        '
        Me.cmdOpenTicketInSharePoint.Caption = "Open Ticket in Browser"
        Me.cmdOpenTicketInSharePoint.ControlTag = "84166d1f-1656-4c89-a0a3-fee34d660a6c"
        Me.cmdOpenTicketInSharePoint.FaceID = 1922
        Me.cmdOpenTicketInSharePoint.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePoint.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdOpenTicketInSharePoint.Temporary = True
        Me.cmdOpenTicketInSharePoint.UpdateCounter = 6
        '
        'cmdAddComment
        '
        Me.cmdAddComment.Caption = "Comment/Edit Ticket"
        Me.cmdAddComment.ControlTag = "7e5ffcd0-b6b2-4279-9a5e-6e8fe1877d6b"
        Me.cmdAddComment.Image = 3
        Me.cmdAddComment.ImageList = Me.il16
        Me.cmdAddComment.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddComment.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAddComment.Temporary = True
        Me.cmdAddComment.UpdateCounter = 9
        '
        'cmdUnTag
        '
        Me.cmdUnTag.Caption = "Untag"
        Me.cmdUnTag.ControlTag = "e05aba89-99fa-42c0-9cec-e4d42e2a3276"
        Me.cmdUnTag.Image = 1
        Me.cmdUnTag.ImageList = Me.il16
        Me.cmdUnTag.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUnTag.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUnTag.Temporary = True
        Me.cmdUnTag.UpdateCounter = 9
        '
        'dnPublishTo
        '
        Me.dnPublishTo.Caption = "Raise Ticket In..."
        Me.dnPublishTo.ControlTag = "834ac14e-0b9b-4cbd-bbd7-99184ec7eac9"
        Me.dnPublishTo.Temporary = True
        Me.dnPublishTo.UpdateCounter = 8
        '
        'cmdAddToIssue
        '
        Me.cmdAddToIssue.Caption = "Add to Existing Ticket..."
        Me.cmdAddToIssue.ControlTag = "b89ed1fd-d9d0-4135-a7a6-ff97b6963f92"
        Me.cmdAddToIssue.Image = 4
        Me.cmdAddToIssue.ImageList = Me.il16
        Me.cmdAddToIssue.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToIssue.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAddToIssue.Temporary = True
        Me.cmdAddToIssue.UpdateCounter = 12
        '
        'cmdReplyToCaller
        '
        Me.cmdReplyToCaller.Caption = "Reply To Caller"
        Me.cmdReplyToCaller.ControlTag = "b1c49e75-8dcc-4683-82b1-c6f4dec78936"
        Me.cmdReplyToCaller.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCaller.Temporary = True
        Me.cmdReplyToCaller.UpdateCounter = 5
        Me.cmdReplyToCaller.Visible = False
        '
        'cmdKB
        '
        Me.cmdKB.Caption = "Knowledge Base..."
        Me.cmdKB.Controls.Add(Me.cmdNewKB)
        Me.cmdKB.Controls.Add(Me.cmdConvertToKB)
        Me.cmdKB.Controls.Add(Me.cmdReplyWithKB)
        Me.cmdKB.ControlTag = "ca0aeeae-a493-4630-8bd2-995915a9a150"
        Me.cmdKB.Temporary = True
        Me.cmdKB.UpdateCounter = 2
        '
        'cmdNewKB
        '
        Me.cmdNewKB.Caption = "New Empty KB"
        Me.cmdNewKB.ControlTag = "dc75fbec-70a0-46bd-97fd-881cce8f34a1"
        Me.cmdNewKB.Image = 7
        Me.cmdNewKB.ImageList = Me.il16
        Me.cmdNewKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKB.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdNewKB.Temporary = True
        Me.cmdNewKB.UpdateCounter = 9
        '
        'cmdConvertToKB
        '
        Me.cmdConvertToKB.Caption = "Convert Email to KB"
        Me.cmdConvertToKB.ControlTag = "5fb423fd-0578-4dfc-90ef-61e1c9ec6ba7"
        Me.cmdConvertToKB.Image = 6
        Me.cmdConvertToKB.ImageList = Me.il16
        Me.cmdConvertToKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKB.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdConvertToKB.Temporary = True
        Me.cmdConvertToKB.UpdateCounter = 9
        '
        'cmdReplyWithKB
        '
        Me.cmdReplyWithKB.Caption = "Reply Email with a KB"
        Me.cmdReplyWithKB.ControlTag = "bd447045-1079-43ca-85e3-69db45c962fa"
        Me.cmdReplyWithKB.Image = 2
        Me.cmdReplyWithKB.ImageList = Me.il16
        Me.cmdReplyWithKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKB.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdReplyWithKB.Temporary = True
        Me.cmdReplyWithKB.UpdateCounter = 9
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.Caption = "Tools..."
        Me.cmdAdvanced.Controls.Add(Me.cmdSearchCases)
        Me.cmdAdvanced.Controls.Add(Me.cmdReports)
        Me.cmdAdvanced.Controls.Add(Me.cmdStatistics)
        Me.cmdAdvanced.ControlTag = "10d9ca5d-1c9e-41b7-8655-17bc2a8d0fa4"
        Me.cmdAdvanced.Temporary = True
        Me.cmdAdvanced.UpdateCounter = 2
        '
        'cmdSearchCases
        '
        Me.cmdSearchCases.Caption = "Search/ My Tickets..."
        Me.cmdSearchCases.ControlTag = "0c6f1223-6dea-400f-8657-052de2fbf7cf"
        Me.cmdSearchCases.FaceID = 2683
        Me.cmdSearchCases.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCases.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdSearchCases.Temporary = True
        Me.cmdSearchCases.UpdateCounter = 9
        '
        'cmdReports
        '
        Me.cmdReports.Caption = "Summary Reports..."
        Me.cmdReports.ControlTag = "aa00cf31-4886-44a3-b01c-d4e624ac2d35"
        Me.cmdReports.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReports.Temporary = True
        Me.cmdReports.UpdateCounter = 4
        '
        'cmdStatistics
        '
        Me.cmdStatistics.Caption = "OLAP Statistics..."
        Me.cmdStatistics.ControlTag = "be76ea19-f285-4765-a820-2d8b2cbd6298"
        Me.cmdStatistics.FaceID = 956
        Me.cmdStatistics.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatistics.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdStatistics.Temporary = True
        Me.cmdStatistics.UpdateCounter = 6
        '
        'cmdHelpPopup
        '
        Me.cmdHelpPopup.Caption = "Help"
        Me.cmdHelpPopup.Controls.Add(Me.cmdHelpTopics)
        Me.cmdHelpPopup.Controls.Add(Me.cmdVideoTour)
        Me.cmdHelpPopup.Controls.Add(Me.cmdRegister)
        Me.cmdHelpPopup.Controls.Add(Me.cmdPurchaseNow)
        Me.cmdHelpPopup.Controls.Add(Me.cmdCheckUpdateC)
        Me.cmdHelpPopup.Controls.Add(Me.cmdProductPage)
        Me.cmdHelpPopup.Controls.Add(Me.cmdAbout)
        Me.cmdHelpPopup.ControlTag = "8ca5d0f8-42e2-47e3-9703-daa33bdcd276"
        Me.cmdHelpPopup.Temporary = True
        Me.cmdHelpPopup.UpdateCounter = 2
        '
        'cmdHelpTopics
        '
        Me.cmdHelpTopics.Caption = "Help Topics"
        Me.cmdHelpTopics.ControlTag = "0a095dcd-c52a-4970-9911-7c10088b9219"
        Me.cmdHelpTopics.FaceID = 983
        Me.cmdHelpTopics.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopics.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdHelpTopics.Temporary = True
        Me.cmdHelpTopics.UpdateCounter = 6
        '
        'cmdVideoTour
        '
        Me.cmdVideoTour.Caption = "Video Tour"
        Me.cmdVideoTour.ControlTag = "811c631a-906a-4d90-a2bd-1d17071ba79f"
        Me.cmdVideoTour.FaceID = 3525
        Me.cmdVideoTour.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTour.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdVideoTour.Temporary = True
        Me.cmdVideoTour.UpdateCounter = 6
        '
        'cmdRegister
        '
        Me.cmdRegister.Caption = "License Information"
        Me.cmdRegister.ControlTag = "557a3bb0-ac5d-419e-8404-014d3bd37526"
        Me.cmdRegister.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegister.Temporary = True
        Me.cmdRegister.UpdateCounter = 4
        '
        'cmdPurchaseNow
        '
        Me.cmdPurchaseNow.Caption = "Purchase a license"
        Me.cmdPurchaseNow.ControlTag = "6a7c0ec6-1171-49b4-bf5a-a0756f0e8387"
        Me.cmdPurchaseNow.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdPurchaseNow.Temporary = True
        Me.cmdPurchaseNow.UpdateCounter = 4
        '
        'cmdCheckUpdateC
        '
        Me.cmdCheckUpdateC.Caption = "Check Update"
        Me.cmdCheckUpdateC.ControlTag = "fb8f55c4-94eb-4978-95f7-9bd260ea43c6"
        Me.cmdCheckUpdateC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdateC.Temporary = True
        Me.cmdCheckUpdateC.UpdateCounter = 4
        '
        'cmdProductPage
        '
        Me.cmdProductPage.Caption = "Visit Product Web Site"
        Me.cmdProductPage.ControlTag = "75734c52-d5ec-418e-8674-0af1a1ad4d5f"
        Me.cmdProductPage.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPage.Temporary = True
        Me.cmdProductPage.UpdateCounter = 4
        '
        'cmdAbout
        '
        Me.cmdAbout.Caption = "About"
        Me.cmdAbout.ControlTag = "d898769b-a85d-4dc9-9bfe-55038080b408"
        Me.cmdAbout.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAbout.Temporary = True
        Me.cmdAbout.UpdateCounter = 4
        '
        'objExplorerRibbonTab
        '
        Me.objExplorerRibbonTab.Caption = "Issue Tracker"
        Me.objExplorerRibbonTab.Controls.Add(Me.objExplorerRibbonTabGroup)
        Me.objExplorerRibbonTab.Id = "adxRibbonTab_08605d7aa562459a9179d50fe6f119d0"
        Me.objExplorerRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'objExplorerRibbonTabGroup
        '
        Me.objExplorerRibbonTabGroup.Caption = "Team Issue Tracker"
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnAdminSettingsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnPersonalOptionsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail00E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdNewE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdEditMenuE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdUpdateE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnPublishToE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdAddToTicketE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdOtherActionsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail1E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdKBMenuE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail2E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdSearchCasesE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdSummaryReportsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdStatisticsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail3E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdViewE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail4E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnHelpPopup)
        Me.objExplorerRibbonTabGroup.Id = "adxRibbonGroup_d68c2311d15c41c599e0275e4891acb8"
        Me.objExplorerRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objExplorerRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdminSettingsE
        '
        Me.dnAdminSettingsE.Caption = "Team Settings..."
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep0E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminSettingsDataSourceE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep1E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureCommonListsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdKBMappingsE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep2E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminProblemsListE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminProblemsStatusesE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminTechniciansListE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdCompaniesListE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminCustomListsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminParentChildFieldsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminCustomFieldsE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep3E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminTemplatesManagerE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSLA)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureSettingsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdOutgoingAccounts)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep6E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSearchCasesEE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSummaryReportsEE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdStatisticsEE)
        Me.dnAdminSettingsE.Id = "adxRibbonMenu_4351ab19f3774986b712979c0f23d8d8"
        Me.dnAdminSettingsE.ImageMso = "TableSharePointListsModifyColumnsAndSettings"
        Me.dnAdminSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnAdminSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnAdminSettingsSep0E
        '
        Me.dnAdminSettingsSep0E.Caption = "Global Settings Repository ..."
        Me.dnAdminSettingsSep0E.Id = "adxRibbonMenuSeparator_4a91fe38adb346fd96424e6b38599fb1"
        Me.dnAdminSettingsSep0E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminSettingsDataSourceE
        '
        Me.cmdAdminSettingsDataSourceE.Caption = "Configure Helpdesk Settings Data Source..."
        Me.cmdAdminSettingsDataSourceE.Id = "adxRibbonButton_5acb407d91df4523bfbfc277d7e35717"
        Me.cmdAdminSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
        Me.cmdAdminSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminSettingsDataSourceE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdminSettingsSep1E
        '
        Me.dnAdminSettingsSep1E.Caption = "Link SharePoint Lists..."
        Me.dnAdminSettingsSep1E.Id = "adxRibbonMenuSeparator_51660f4619f84643b07279faf84b781a"
        Me.dnAdminSettingsSep1E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminConfigureCommonListsE
        '
        Me.cmdAdminConfigureCommonListsE.Caption = "Configure SharePoint Ticket Lists"
        Me.cmdAdminConfigureCommonListsE.Id = "adxRibbonButton_c4a6f1b6a72947889d2c25efe7deebb1"
        Me.cmdAdminConfigureCommonListsE.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBMappingsE
        '
        Me.cmdKBMappingsE.Caption = "Configure KB SharePoint List"
        Me.cmdKBMappingsE.Id = "adxRibbonButton_8b8984322d39474495f9571eb3209467"
        Me.cmdKBMappingsE.ImageMso = "SubmitOptions"
        Me.cmdKBMappingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMappingsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdminSettingsSep2E
        '
        Me.dnAdminSettingsSep2E.Caption = "Customize Fields and Drop-downs..."
        Me.dnAdminSettingsSep2E.Id = "adxRibbonMenuSeparator_75e1a52358c5404e850671970d1fd2f0"
        Me.dnAdminSettingsSep2E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminProblemsListE
        '
        Me.cmdAdminProblemsListE.Caption = "Problems List"
        Me.cmdAdminProblemsListE.Id = "adxRibbonButton_b4df8ff138464517a95f82fa99e1d9c5"
        Me.cmdAdminProblemsListE.ImageMso = "Zoom100"
        Me.cmdAdminProblemsListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsListE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminProblemsStatusesE
        '
        Me.cmdAdminProblemsStatusesE.Caption = "Statuses List"
        Me.cmdAdminProblemsStatusesE.Id = "adxRibbonButton_41f69c546b71439faf05b15e6189f530"
        Me.cmdAdminProblemsStatusesE.ImageMso = "Zoom100"
        Me.cmdAdminProblemsStatusesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsStatusesE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminTechniciansListE
        '
        Me.cmdAdminTechniciansListE.Caption = "Technicians List"
        Me.cmdAdminTechniciansListE.Id = "adxRibbonButton_bbbf0129011a40ce8dfedb25d761dbdd"
        Me.cmdAdminTechniciansListE.ImageMso = "Zoom100"
        Me.cmdAdminTechniciansListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTechniciansListE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCompaniesListE
        '
        Me.cmdCompaniesListE.Caption = "Companies List"
        Me.cmdCompaniesListE.Id = "adxRibbonButton_5a7e9624f3b8406592aef98d394461c4"
        Me.cmdCompaniesListE.ImageMso = "Zoom100"
        Me.cmdCompaniesListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCompaniesListE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminCustomListsE
        '
        Me.cmdAdminCustomListsE.Caption = "Custom Lists - Simple"
        Me.cmdAdminCustomListsE.Id = "adxRibbonButton_e8f444001ec94139bc6f9ef62c3f8409"
        Me.cmdAdminCustomListsE.ImageMso = "Zoom100"
        Me.cmdAdminCustomListsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomListsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminParentChildFieldsE
        '
        Me.cmdAdminParentChildFieldsE.Caption = "Custom Lists - Parent/Child"
        Me.cmdAdminParentChildFieldsE.Id = "adxRibbonButton_3ebdb38fa3674a6e80cecbe84470c1fd"
        Me.cmdAdminParentChildFieldsE.ImageMso = "Zoom100"
        Me.cmdAdminParentChildFieldsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminParentChildFieldsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminCustomFieldsE
        '
        Me.cmdAdminCustomFieldsE.Caption = "Customs Fields"
        Me.cmdAdminCustomFieldsE.Id = "adxRibbonButton_442010c688754e0288a17545332dfd68"
        Me.cmdAdminCustomFieldsE.ImageMso = "Zoom100"
        Me.cmdAdminCustomFieldsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomFieldsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdminSettingsSep3E
        '
        Me.dnAdminSettingsSep3E.Caption = "Customize Settings..."
        Me.dnAdminSettingsSep3E.Id = "adxRibbonMenuSeparator_3ffe7722076b4b4095ded8d021f0b9b6"
        Me.dnAdminSettingsSep3E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminTemplatesManagerE
        '
        Me.cmdAdminTemplatesManagerE.Caption = "Templates Manager"
        Me.cmdAdminTemplatesManagerE.Id = "adxRibbonButton_ddf0e4ba2a87453e8656f24baef77cd5"
        Me.cmdAdminTemplatesManagerE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdAdminTemplatesManagerE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTemplatesManagerE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSLA
        '
        Me.cmdSLA.Caption = "Service Level Agreements"
        Me.cmdSLA.Id = "adxRibbonButton_c16b0a5e02f5401791101e57bcbe726d"
        Me.cmdSLA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSLA.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAdminConfigureSettingsE
        '
        Me.cmdAdminConfigureSettingsE.Caption = "Advanced Team Options"
        Me.cmdAdminConfigureSettingsE.Id = "adxRibbonButton_a09ad99dde0f4ffaa4fd389c0659a57a"
        Me.cmdAdminConfigureSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOutgoingAccounts
        '
        Me.cmdOutgoingAccounts.Caption = "Outgoing Accounts"
        Me.cmdOutgoingAccounts.Id = "adxRibbonButton_7f4fd37834934a35b7928b31377e5c3f"
        Me.cmdOutgoingAccounts.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOutgoingAccounts.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdminSettingsSep6E
        '
        Me.dnAdminSettingsSep6E.Caption = "Reports & Statistics..."
        Me.dnAdminSettingsSep6E.Id = "adxRibbonMenuSeparator_7168035ac502491cbb11c326603ebb5e"
        Me.dnAdminSettingsSep6E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchCasesEE
        '
        Me.cmdSearchCasesEE.Caption = "Search Cases"
        Me.cmdSearchCasesEE.Id = "adxRibbonButton_428ed802a90848629ce3a7820f4debe5"
        Me.cmdSearchCasesEE.ImageMso = "SearchUpscopeToAllItemsOfType"
        Me.cmdSearchCasesEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCasesEE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsEE
        '
        Me.cmdSummaryReportsEE.Caption = "Summary Reports"
        Me.cmdSummaryReportsEE.Id = "adxRibbonButton_2d3b4e43230e466b9b648e6cfdecf5f1"
        Me.cmdSummaryReportsEE.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsEE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsEE
        '
        Me.cmdStatisticsEE.Caption = "OLAP Statistics"
        Me.cmdStatisticsEE.Id = "adxRibbonButton_df284a8e9bb7417d822d70bb198a1aec"
        Me.cmdStatisticsEE.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsEE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnPersonalOptionsE
        '
        Me.dnPersonalOptionsE.Caption = "My Options..."
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdTeamSettingsDataSourceE)
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdSettingsE)
        Me.dnPersonalOptionsE.Controls.Add(Me.dnAdvancedMenuSep1E)
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdAutomationE)
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdTemplatesE)
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdClearCredentialsE)
        Me.dnPersonalOptionsE.Controls.Add(Me.cmdSyncSettingsE)
        Me.dnPersonalOptionsE.Id = "adxRibbonMenu_dfd6f5116ebd41348048181aa3775752"
        Me.dnPersonalOptionsE.ImageMso = "AccountSettings"
        Me.dnPersonalOptionsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPersonalOptionsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnPersonalOptionsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdTeamSettingsDataSourceE
        '
        Me.cmdTeamSettingsDataSourceE.Caption = "Set Helpdesk Settings Data Source..."
        Me.cmdTeamSettingsDataSourceE.Id = "adxRibbonButton_6d97f03f691c4592a0af5dd084e142b8"
        Me.cmdTeamSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
        Me.cmdTeamSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTeamSettingsDataSourceE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSettingsE
        '
        Me.cmdSettingsE.Caption = "My Preferences..."
        Me.cmdSettingsE.Id = "adxRibbonButton_73be64ea02164b64847e995cebbcf6d4"
        Me.cmdSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnAdvancedMenuSep1E
        '
        Me.dnAdvancedMenuSep1E.Id = "adxRibbonMenuSeparator_1d2f7bf62e5f4e4bb9d59a669e2b9c7b"
        Me.dnAdvancedMenuSep1E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAutomationE
        '
        Me.cmdAutomationE.Caption = "Tickets Automation..."
        Me.cmdAutomationE.Id = "adxRibbonButton_616c528afe9447b199231e99a7fc4c98"
        Me.cmdAutomationE.ImageMso = "AdministrationHome"
        Me.cmdAutomationE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdTemplatesE
        '
        Me.cmdTemplatesE.Caption = "Reply Templates"
        Me.cmdTemplatesE.Id = "adxRibbonButton_3f170896f1ea44e6850b3eb6ce02634d"
        Me.cmdTemplatesE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdClearCredentialsE
        '
        Me.cmdClearCredentialsE.Caption = "Clear Cached Credentials"
        Me.cmdClearCredentialsE.Id = "adaXjaknnMvtkvg_539539j700h11c0t09r948w1v418vv3f"
        Me.cmdClearCredentialsE.ImageMso = "WebControlPassword"
        Me.cmdClearCredentialsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdClearCredentialsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSyncSettingsE
        '
        Me.cmdSyncSettingsE.Caption = "Sync Settings..."
        Me.cmdSyncSettingsE.Id = "adxRibbonButton_86a95496013149e3b55f0ed5e42b843e"
        Me.cmdSyncSettingsE.ImageMso = "Synchronize"
        Me.cmdSyncSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdSyncSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'sepMail00E
        '
        Me.sepMail00E.Id = "adxRibbonSeparator_ff2c23ae9a0f40b6a9279de944f9c48e"
        Me.sepMail00E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdNewE
        '
        Me.cmdNewE.Caption = "New"
        Me.cmdNewE.Controls.Add(Me.cmdNewEMenu)
        Me.cmdNewE.Id = "adxRibbonSplitButton_34b46764f87149d7ad820a2fdf3fcee7"
        Me.cmdNewE.Image = 3
        Me.cmdNewE.ImageList = Me.il32
        Me.cmdNewE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdNewE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdNewEMenu
        '
        Me.cmdNewEMenu.Controls.Add(Me.cmdNewIssueE)
        Me.cmdNewEMenu.Controls.Add(Me.cmdNewKBE)
        Me.cmdNewEMenu.Id = "adxRibbonMenu_6a868a69e7d44685b83c3567bef48352"
        Me.cmdNewEMenu.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewEMenu.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdNewIssueE
        '
        Me.cmdNewIssueE.Caption = "New Empty Ticket"
        Me.cmdNewIssueE.Id = "adxRibbonButton_87a304cc212b430eace3c1f9f699ac58"
        Me.cmdNewIssueE.Image = 8
        Me.cmdNewIssueE.ImageList = Me.il16
        Me.cmdNewIssueE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssueE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdNewKBE
        '
        Me.cmdNewKBE.Caption = "New Empty KB"
        Me.cmdNewKBE.Id = "adxRibbonButton_54cc8214fb35491ebbe2851d7ad88c41"
        Me.cmdNewKBE.Image = 7
        Me.cmdNewKBE.ImageList = Me.il16
        Me.cmdNewKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'il32
        '
        Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il32.TransparentColor = System.Drawing.Color.Transparent
        Me.il32.Images.SetKeyName(0, "AddToTicket")
        Me.il32.Images.SetKeyName(1, "EditTicket")
        Me.il32.Images.SetKeyName(2, "EmailToTicket")
        Me.il32.Images.SetKeyName(3, "NewTicket")
        Me.il32.Images.SetKeyName(4, "CompleteTicket")
        Me.il32.Images.SetKeyName(5, "Untag32x32")
        Me.il32.Images.SetKeyName(6, "NewKB")
        Me.il32.Images.SetKeyName(7, "ConvertToKB")
        Me.il32.Images.SetKeyName(8, "ReplyWithKB")
        Me.il32.Images.SetKeyName(9, "folder")
        '
        'cmdEditMenuE
        '
        Me.cmdEditMenuE.Caption = "Edit Ticket"
        Me.cmdEditMenuE.Controls.Add(Me.AdxRibbonMenu1)
        Me.cmdEditMenuE.Id = "adxRibbonSplitButton_f66d34b6ca114730b00cdd1fbad1e1bf"
        Me.cmdEditMenuE.Image = 1
        Me.cmdEditMenuE.ImageList = Me.il32
        Me.cmdEditMenuE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdEditMenuE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdEditMenuE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonMenu1
        '
        Me.AdxRibbonMenu1.Caption = "AdxRibbonMenu1"
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdReplyToCallerE)
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdAddCommentE)
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdOpenTicketInSharePointE)
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdUntagE)
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdResolvedE)
        Me.AdxRibbonMenu1.Controls.Add(Me.cmdRejectE)
        Me.AdxRibbonMenu1.Id = "adxRibbonMenu_19e358c16c884b808eeb995f4d0a33d9"
        Me.AdxRibbonMenu1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenu1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReplyToCallerE
        '
        Me.cmdReplyToCallerE.Caption = "Reply To Caller of Ticket #123"
        Me.cmdReplyToCallerE.Id = "adxRibbonButton_f36cd0be11b24c8f97eb213f951b2fe7"
        Me.cmdReplyToCallerE.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdReplyToCallerE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAddCommentE
        '
        Me.cmdAddCommentE.Caption = "Edit"
        Me.cmdAddCommentE.Id = "adxRibbonButton_bcaa1fa9ea2c454a8da6cebcb5f09f1e"
        Me.cmdAddCommentE.Image = 3
        Me.cmdAddCommentE.ImageList = Me.il16
        Me.cmdAddCommentE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenTicketInSharePointE
        '
        Me.cmdOpenTicketInSharePointE.Caption = "Open Ticket"
        Me.cmdOpenTicketInSharePointE.Id = "adxRibbonButton_6420e9474cef481c9662590f3cc93be5"
        Me.cmdOpenTicketInSharePointE.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUntagE
        '
        Me.cmdUntagE.Caption = "Untag"
        Me.cmdUntagE.Id = "adxRibbonButton_ca286d36ef0a49a496a40c84e3099b82"
        Me.cmdUntagE.Image = 5
        Me.cmdUntagE.ImageList = Me.il32
        Me.cmdUntagE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdResolvedE
        '
        Me.cmdResolvedE.Caption = "Mark Resolved"
        Me.cmdResolvedE.Id = "adxRibbonButton_9ee3f3979c2a43b3a07455cb68ee2be6"
        Me.cmdResolvedE.Image = 0
        Me.cmdResolvedE.ImageList = Me.il16
        Me.cmdResolvedE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdRejectE
        '
        Me.cmdRejectE.Caption = "Mark Rejected"
        Me.cmdRejectE.Id = "adxRibbonButton_f41bcbbc7b6546e0b92286c21a029f2b"
        Me.cmdRejectE.Image = 9
        Me.cmdRejectE.ImageList = Me.il16
        Me.cmdRejectE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUpdateE
        '
        Me.cmdUpdateE.Caption = "Update"
        Me.cmdUpdateE.Id = "adxRibbonButton_9772f9ee80f141b3b85dad6b928c72d6"
        Me.cmdUpdateE.Image = 0
        Me.cmdUpdateE.ImageList = Me.il32
        Me.cmdUpdateE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdUpdateE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToE
        '
        Me.dnPublishToE.Caption = "Raise Ticket In..."
        Me.dnPublishToE.Dynamic = True
        Me.dnPublishToE.Id = "adxRibbonMenu_fffa8134bfed4f22a0cee3fa6c0bf5bb"
        Me.dnPublishToE.Image = 2
        Me.dnPublishToE.ImageList = Me.il32
        Me.dnPublishToE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnPublishToE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAddToTicketE
        '
        Me.cmdAddToTicketE.Caption = "Add to Ticket"
        Me.cmdAddToTicketE.Controls.Add(Me.cmdAddToTicketViaSearchE)
        Me.cmdAddToTicketE.Controls.Add(Me.cmdAddToTicketIDE)
        Me.cmdAddToTicketE.Id = "adxRibbonMenu_c574dc7fcc0e43b69751623629073e54"
        Me.cmdAddToTicketE.Image = 0
        Me.cmdAddToTicketE.ImageList = Me.il32
        Me.cmdAddToTicketE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdAddToTicketE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAddToTicketViaSearchE
        '
        Me.cmdAddToTicketViaSearchE.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchE.Id = "adxRibbonButton_b789cafba87b434cafa888e9ba80fb8e"
        Me.cmdAddToTicketViaSearchE.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAddToTicketIDE
        '
        Me.cmdAddToTicketIDE.Caption = "Via Ticket ID"
        Me.cmdAddToTicketIDE.Id = "adxRibbonButton_205289c378824803854aa5abbcfe2015"
        Me.cmdAddToTicketIDE.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOtherActionsE
        '
        Me.cmdOtherActionsE.Caption = "Edit Item..."
        Me.cmdOtherActionsE.Controls.Add(Me.cmdOpenTicketIDToEditE)
        Me.cmdOtherActionsE.Controls.Add(Me.cmdOpenKBIDToEditE)
        Me.cmdOtherActionsE.Id = "adxRibbonMenu_a38ad7dc15d648a6bf365fc9d8163637"
        Me.cmdOtherActionsE.Image = 1
        Me.cmdOtherActionsE.ImageList = Me.il32
        Me.cmdOtherActionsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOtherActionsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdOtherActionsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdOpenTicketIDToEditE
        '
        Me.cmdOpenTicketIDToEditE.Caption = "Enter Ticket Number to Edit"
        Me.cmdOpenTicketIDToEditE.Id = "adxRibbonButton_a14cd38684f14b87bd316a3cee3024d9"
        Me.cmdOpenTicketIDToEditE.Image = 3
        Me.cmdOpenTicketIDToEditE.ImageList = Me.il16
        Me.cmdOpenTicketIDToEditE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketIDToEditE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenKBIDToEditE
        '
        Me.cmdOpenKBIDToEditE.Caption = "Enter KB Number to Edit"
        Me.cmdOpenKBIDToEditE.Id = "adxRibbonButton_d715eff3443d4b01af7f1c138bd2abcb"
        Me.cmdOpenKBIDToEditE.Image = 5
        Me.cmdOpenKBIDToEditE.ImageList = Me.il16
        Me.cmdOpenKBIDToEditE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenKBIDToEditE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'sepMail1E
        '
        Me.sepMail1E.Id = "adxRibbonSeparator_144ac2603f8f40fcb963eba02f838691"
        Me.sepMail1E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBMenuE
        '
        Me.cmdKBMenuE.Caption = "Reply with a KB"
        Me.cmdKBMenuE.Controls.Add(Me.cmdKBMenuDrops)
        Me.cmdKBMenuE.Id = "adxRibbonSplitButton_7e1a6bd23c3143a6ab7d2833d882de06"
        Me.cmdKBMenuE.Image = 8
        Me.cmdKBMenuE.ImageList = Me.il32
        Me.cmdKBMenuE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMenuE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdKBMenuE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdKBMenuDrops
        '
        Me.cmdKBMenuDrops.Caption = "AdxRibbonMenu3"
        Me.cmdKBMenuDrops.Controls.Add(Me.cmdConvertToKBE)
        Me.cmdKBMenuDrops.Controls.Add(Me.cmdReplyWithKBE)
        Me.cmdKBMenuDrops.Id = "adxRibbonMenu_3feaca3a6ece424f8f0c3f49384b73d0"
        Me.cmdKBMenuDrops.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMenuDrops.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdConvertToKBE
        '
        Me.cmdConvertToKBE.Caption = "Convert To KB"
        Me.cmdConvertToKBE.Id = "adxRibbonButton_0f18853e1990464b9aab788d206f8b1b"
        Me.cmdConvertToKBE.Image = 6
        Me.cmdConvertToKBE.ImageList = Me.il16
        Me.cmdConvertToKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReplyWithKBE
        '
        Me.cmdReplyWithKBE.Caption = "Reply with a KB"
        Me.cmdReplyWithKBE.Id = "adxRibbonButton_90bb2963f2c44799b30fd82c1bd1ab2f"
        Me.cmdReplyWithKBE.Image = 2
        Me.cmdReplyWithKBE.ImageList = Me.il16
        Me.cmdReplyWithKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'sepMail2E
        '
        Me.sepMail2E.Id = "adxRibbonSeparator_920ef909bed542118e246a4f84185c03"
        Me.sepMail2E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSearchCasesE
        '
        Me.cmdSearchCasesE.Caption = "Search Tickets..."
        Me.cmdSearchCasesE.Id = "adxRibbonButton_574bb513b70546deb4e6ddceb7f67b90"
        Me.cmdSearchCasesE.ImageMso = "SearchUpscopeToAllItemsOfType"
        Me.cmdSearchCasesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCasesE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSummaryReportsE
        '
        Me.cmdSummaryReportsE.Caption = "Summary Reports..."
        Me.cmdSummaryReportsE.Id = "adxRibbonButton_90e6159777ed4c9594c836a07907c19a"
        Me.cmdSummaryReportsE.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdStatisticsE
        '
        Me.cmdStatisticsE.Caption = "OLAP Statistics..."
        Me.cmdStatisticsE.Id = "adxRibbonButton_c069df3bed8e4fa8ab5424998a1af1ad"
        Me.cmdStatisticsE.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'sepMail3E
        '
        Me.sepMail3E.Id = "adxRibbonSeparator_aa8ba3e6adcb44849c092c3da88de66e"
        Me.sepMail3E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdViewE
        '
        Me.cmdViewE.Caption = "View"
        Me.cmdViewE.Controls.Add(Me.ddNavigateTo)
        Me.cmdViewE.Controls.Add(Me.dnViewsE)
        Me.cmdViewE.Id = "adxRibbonMenu_c3617524a481441bbee914c1183b71ad"
        Me.cmdViewE.Image = 9
        Me.cmdViewE.ImageList = Me.il32
        Me.cmdViewE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdViewE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.cmdViewE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'ddNavigateTo
        '
        Me.ddNavigateTo.Caption = "Draft Folder"
        Me.ddNavigateTo.Controls.Add(Me.cmdDraftFolderTickets)
        Me.ddNavigateTo.Controls.Add(Me.cmdDraftFolderKB)
        Me.ddNavigateTo.Id = "adxRibbonMenu_6a43b51c18d14eacb6972438bd9bdd99"
        Me.ddNavigateTo.ImageMso = "FilesToolNavigateToParentFolder"
        Me.ddNavigateTo.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ddNavigateTo.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.ddNavigateTo.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdDraftFolderTickets
        '
        Me.cmdDraftFolderTickets.Caption = "Tickets"
        Me.cmdDraftFolderTickets.Id = "adxRibbonButton_aa305697ee6d408d94b87eea92ea445c"
        Me.cmdDraftFolderTickets.Image = 3
        Me.cmdDraftFolderTickets.ImageList = Me.il16
        Me.cmdDraftFolderTickets.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDraftFolderTickets.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdDraftFolderKB
        '
        Me.cmdDraftFolderKB.Caption = "KB Articles"
        Me.cmdDraftFolderKB.Id = "adxRibbonButton_fa3ec22bd919435fb12007748bb612dc"
        Me.cmdDraftFolderKB.Image = 5
        Me.cmdDraftFolderKB.ImageList = Me.il16
        Me.cmdDraftFolderKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDraftFolderKB.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnViewsE
        '
        Me.dnViewsE.Caption = "Current View"
        Me.dnViewsE.Dynamic = True
        Me.dnViewsE.Id = "adxRibbonMenu_298c195d31e34611bce617bc657ba28b"
        Me.dnViewsE.ImageMso = "WatchWindow"
        Me.dnViewsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnViewsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'sepMail4E
        '
        Me.sepMail4E.Id = "adxRibbonSeparator_40d526798e5045f2a97bef8292331a88"
        Me.sepMail4E.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnHelpPopup
        '
        Me.dnHelpPopup.Caption = "Help"
        Me.dnHelpPopup.Controls.Add(Me.cmdHelpTopicsE)
        Me.dnHelpPopup.Controls.Add(Me.cmdRegisterE)
        Me.dnHelpPopup.Controls.Add(Me.cmdVideoTourE)
        Me.dnHelpPopup.Controls.Add(Me.cmdCheckUpdate)
        Me.dnHelpPopup.Controls.Add(Me.cmdKBSiteE)
        Me.dnHelpPopup.Controls.Add(Me.cmdSupportSubscriptionE)
        Me.dnHelpPopup.Controls.Add(Me.cmdProductPageE)
        Me.dnHelpPopup.Controls.Add(Me.cmdAboutE)
        Me.dnHelpPopup.Id = "adxRibbonMenu_0c2c83d3ab9643abbd0fb18d1e3ead1a"
        Me.dnHelpPopup.ImageMso = "Help"
        Me.dnHelpPopup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnHelpPopup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsE
        '
        Me.cmdHelpTopicsE.Caption = "Help Topics"
        Me.cmdHelpTopicsE.Id = "adxRibbonButton_9fd55329620a4364a6ce9ceedeb80b4e"
        Me.cmdHelpTopicsE.ImageMso = "Help"
        Me.cmdHelpTopicsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdRegisterE
        '
        Me.cmdRegisterE.Caption = "License Information"
        Me.cmdRegisterE.Id = "adxRibbonButton_d94b5aa8e0f54e92b83dd2a9f3ad6447"
        Me.cmdRegisterE.ImageMso = "NeedPassword"
        Me.cmdRegisterE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdVideoTourE
        '
        Me.cmdVideoTourE.Caption = "Video Tour"
        Me.cmdVideoTourE.Id = "adxRibbonButton_5d555d53af884b3790fa32743225da45"
        Me.cmdVideoTourE.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdCheckUpdate
        '
        Me.cmdCheckUpdate.Caption = "Check Update"
        Me.cmdCheckUpdate.Id = "adxRibbonButton_e7ffd99ccf6349fd943584f83ee68e11"
        Me.cmdCheckUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdate.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdKBSiteE
        '
        Me.cmdKBSiteE.Caption = "Knowledge Base"
        Me.cmdKBSiteE.Id = "adxRibbonButton_4db17c19c3ba45dfaa1ce2e53afc7e63"
        Me.cmdKBSiteE.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSupportSubscriptionE
        '
        Me.cmdSupportSubscriptionE.Caption = "Check validity of Support Subscription"
        Me.cmdSupportSubscriptionE.Id = "adxRibbonButton_e6a32e6822624da2b104a915f0c2c61d"
        Me.cmdSupportSubscriptionE.ImageMso = "HyperlinkInsert"
        Me.cmdSupportSubscriptionE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSupportSubscriptionE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdProductPageE
        '
        Me.cmdProductPageE.Caption = "Visit the Product Home Page"
        Me.cmdProductPageE.Id = "adxRibbonButton_b75ba97573754782b5e0ab3a1c916e59"
        Me.cmdProductPageE.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAboutE
        '
        Me.cmdAboutE.Caption = "About"
        Me.cmdAboutE.Id = "adxRibbonButton_f175b5b8451f4c42bb085bbb8bfafecf"
        Me.cmdAboutE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutE.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'RibbonInspectorTab
        '
        Me.RibbonInspectorTab.Caption = "Issue Tracker"
        Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
        Me.RibbonInspectorTab.Id = "adxRibbonTab_a5588f1df7314f64b96be9727e538a51"
        Me.RibbonInspectorTab.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'RibbonInspectorTabGroup
        '
        Me.RibbonInspectorTabGroup.Caption = "Team Issue Tracker"
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdNewIssueI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.dnPublishToI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdUpdateI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdEditMenuI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdAddToTicketI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdNewKBI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdConvertToKBI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdReplyWithKBI)
        Me.RibbonInspectorTabGroup.Id = "adxRibbonGroup_3ac0e582330c411aa8028d204da9e8fc"
        Me.RibbonInspectorTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.RibbonInspectorTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdNewIssueI
        '
        Me.cmdNewIssueI.Caption = "New Empty Ticket"
        Me.cmdNewIssueI.Id = "adxRibbonButton_95b639e69bc74351811c0c7fb9d66afd"
        Me.cmdNewIssueI.Image = 3
        Me.cmdNewIssueI.ImageList = Me.il32
        Me.cmdNewIssueI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssueI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdNewIssueI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnPublishToI
        '
        Me.dnPublishToI.Caption = "Raise Ticket In..."
        Me.dnPublishToI.Dynamic = True
        Me.dnPublishToI.Id = "adxRibbonMenu_50a5077f9d4845a29dca681740fe488e"
        Me.dnPublishToI.Image = 2
        Me.dnPublishToI.ImageList = Me.il32
        Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdUpdateI
        '
        Me.cmdUpdateI.Caption = "Update"
        Me.cmdUpdateI.Id = "adxRibbonButton_fcb5a81e864941298f1e3eee8d6c3650"
        Me.cmdUpdateI.Image = 0
        Me.cmdUpdateI.ImageList = Me.il32
        Me.cmdUpdateI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdUpdateI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdEditMenuI
        '
        Me.cmdEditMenuI.Caption = "Edit #X"
        Me.cmdEditMenuI.Controls.Add(Me.AdxRibbonMenu2)
        Me.cmdEditMenuI.Id = "adxRibbonSplitButton_566c86fae4474315a48924923aef72c2"
        Me.cmdEditMenuI.Image = 1
        Me.cmdEditMenuI.ImageList = Me.il32
        Me.cmdEditMenuI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdEditMenuI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdEditMenuI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxRibbonMenu2
        '
        Me.AdxRibbonMenu2.Caption = "AdxRibbonMenu2"
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdReplyToCallerI)
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdAddCommentI)
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdOpenTicketInSharePointI)
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdUntagI)
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdResolvedI)
        Me.AdxRibbonMenu2.Controls.Add(Me.cmdRejectI)
        Me.AdxRibbonMenu2.Id = "adxRibbonMenu_8821d192b3134e9e868d043adf03c40f"
        Me.AdxRibbonMenu2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenu2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdReplyToCallerI
        '
        Me.cmdReplyToCallerI.Caption = "Reply To Caller of Ticket #"
        Me.cmdReplyToCallerI.Id = "adxRibbonButton_5ac7d2e00d504b139649fd6d2f9d9d0a"
        Me.cmdReplyToCallerI.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdReplyToCallerI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAddCommentI
        '
        Me.cmdAddCommentI.Caption = "Edit"
        Me.cmdAddCommentI.Id = "adxRibbonButton_ace89b891994487f94352bcbd2d358cf"
        Me.cmdAddCommentI.Image = 3
        Me.cmdAddCommentI.ImageList = Me.il16
        Me.cmdAddCommentI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdOpenTicketInSharePointI
        '
        Me.cmdOpenTicketInSharePointI.Caption = "Open Ticket in Browser"
        Me.cmdOpenTicketInSharePointI.Id = "adxRibbonButton_40f617c5500f45798971fffa6ec85347"
        Me.cmdOpenTicketInSharePointI.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdUntagI
        '
        Me.cmdUntagI.Caption = "Untag"
        Me.cmdUntagI.Id = "adxRibbonButton_df3bb79436d244db84a8b6c31f8b0db6"
        Me.cmdUntagI.Image = 5
        Me.cmdUntagI.ImageList = Me.il32
        Me.cmdUntagI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdResolvedI
        '
        Me.cmdResolvedI.Caption = "Mark Resolved"
        Me.cmdResolvedI.Id = "adxRibbonButton_ba2e8a23877f4fafb5eeff717edb7301"
        Me.cmdResolvedI.Image = 0
        Me.cmdResolvedI.ImageList = Me.il16
        Me.cmdResolvedI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdRejectI
        '
        Me.cmdRejectI.Caption = "Reject #X"
        Me.cmdRejectI.Id = "adxRibbonButton_1ab0a74514434876b7c7805ded4b896e"
        Me.cmdRejectI.Image = 9
        Me.cmdRejectI.ImageList = Me.il16
        Me.cmdRejectI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdAddToTicketI
        '
        Me.cmdAddToTicketI.Caption = "Add to Ticket"
        Me.cmdAddToTicketI.Controls.Add(Me.cmdAddToTicketViaSearchI)
        Me.cmdAddToTicketI.Controls.Add(Me.cmdAddToTicketIDI)
        Me.cmdAddToTicketI.Id = "adxRibbonMenu_f22bd3a31ecd45efaad8ae6c7ce3fdec"
        Me.cmdAddToTicketI.Image = 0
        Me.cmdAddToTicketI.ImageList = Me.il32
        Me.cmdAddToTicketI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdAddToTicketI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdAddToTicketViaSearchI
        '
        Me.cmdAddToTicketViaSearchI.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchI.Id = "adxRibbonButton_4d123ec9e4d04a048f337e4440f52f15"
        Me.cmdAddToTicketViaSearchI.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdAddToTicketIDI
        '
        Me.cmdAddToTicketIDI.Caption = "Via Ticket ID"
        Me.cmdAddToTicketIDI.Id = "adxRibbonButton_c20d1865811c4245885525664545211c"
        Me.cmdAddToTicketIDI.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        '
        'cmdNewKBI
        '
        Me.cmdNewKBI.Caption = "New Empty KB"
        Me.cmdNewKBI.Id = "adxRibbonButton_e9601a1b3825466ebe8dc449d7e69b86"
        Me.cmdNewKBI.Image = 6
        Me.cmdNewKBI.ImageList = Me.il32
        Me.cmdNewKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdNewKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdConvertToKBI
        '
        Me.cmdConvertToKBI.Caption = "Convert to KB"
        Me.cmdConvertToKBI.Id = "adxRibbonButton_84717b9cacbb4f29abd1d6edf7227ab7"
        Me.cmdConvertToKBI.Image = 7
        Me.cmdConvertToKBI.ImageList = Me.il32
        Me.cmdConvertToKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdConvertToKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReplyWithKBI
        '
        Me.cmdReplyWithKBI.Caption = "Reply with KB"
        Me.cmdReplyWithKBI.Id = "adxRibbonButton_fd30be5ca4fd4d22910cdc5d517fd85c"
        Me.cmdReplyWithKBI.Image = 8
        Me.cmdReplyWithKBI.ImageList = Me.il32
        Me.cmdReplyWithKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBI.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookMailRead
        Me.cmdReplyWithKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objInspectorToolbar
        '
        Me.objInspectorToolbar.CommandBarName = "objInspectorToolbar"
        Me.objInspectorToolbar.CommandBarTag = "aaa9185a-28a9-48bd-914b-4b3f57e649d9"
        Me.objInspectorToolbar.Controls.Add(Me.cmdTitleIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdNewIssueIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdUpdateIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdOpenTicketInSharePointIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdAddCommentIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdUnTagIC)
        Me.objInspectorToolbar.Controls.Add(Me.dnPublishToIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdAddToIssueIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdReplyToCallerIC)
        Me.objInspectorToolbar.Controls.Add(Me.cmdKBIC)
        Me.objInspectorToolbar.Temporary = True
        Me.objInspectorToolbar.UpdateCounter = 43
        '
        'cmdTitleIC
        '
        Me.cmdTitleIC.Caption = "Issue Tracker"
        Me.cmdTitleIC.ControlTag = "4c583db4-8bdf-4916-8473-8f25da06656a"
        Me.cmdTitleIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTitleIC.Temporary = True
        Me.cmdTitleIC.UpdateCounter = 6
        '
        'cmdNewIssueIC
        '
        Me.cmdNewIssueIC.Caption = "New Ticket"
        Me.cmdNewIssueIC.ControlTag = "e2842855-f76e-42ec-93ac-f225d12bedca"
        Me.cmdNewIssueIC.Image = 8
        Me.cmdNewIssueIC.ImageList = Me.il16
        Me.cmdNewIssueIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssueIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdNewIssueIC.Temporary = True
        Me.cmdNewIssueIC.UpdateCounter = 9
        '
        'cmdUpdateIC
        '
        Me.cmdUpdateIC.Caption = "Update"
        Me.cmdUpdateIC.ControlTag = "5d554d8b-4e6d-4606-a500-0484b5af41e2"
        Me.cmdUpdateIC.Image = 4
        Me.cmdUpdateIC.ImageList = Me.il16
        Me.cmdUpdateIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUpdateIC.Temporary = True
        Me.cmdUpdateIC.UpdateCounter = 10
        '
        'cmdOpenTicketInSharePointIC
        '
        Me.cmdOpenTicketInSharePointIC.Caption = "Open in Browser"
        Me.cmdOpenTicketInSharePointIC.ControlTag = "adcd926c-34ba-41bb-870b-15cfaab113c0"
        Me.cmdOpenTicketInSharePointIC.FaceID = 1922
        Me.cmdOpenTicketInSharePointIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdOpenTicketInSharePointIC.Temporary = True
        Me.cmdOpenTicketInSharePointIC.UpdateCounter = 6
        '
        'cmdAddCommentIC
        '
        Me.cmdAddCommentIC.Caption = "Edit/Comment"
        Me.cmdAddCommentIC.ControlTag = "32ccf464-1cc7-467f-9b4f-cb8c52cb6358"
        Me.cmdAddCommentIC.Image = 3
        Me.cmdAddCommentIC.ImageList = Me.il16
        Me.cmdAddCommentIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAddCommentIC.Temporary = True
        Me.cmdAddCommentIC.UpdateCounter = 9
        '
        'cmdUnTagIC
        '
        Me.cmdUnTagIC.Caption = "Untag"
        Me.cmdUnTagIC.ControlTag = "d378a147-b5d4-4c4d-8e87-235a1b07c70c"
        Me.cmdUnTagIC.Image = 1
        Me.cmdUnTagIC.ImageList = Me.il16
        Me.cmdUnTagIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUnTagIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdUnTagIC.Temporary = True
        Me.cmdUnTagIC.UpdateCounter = 9
        '
        'dnPublishToIC
        '
        Me.dnPublishToIC.Caption = "Raise Ticket In..."
        Me.dnPublishToIC.ControlTag = "b666feb5-8cdd-4502-bc9b-7d68428ff9aa"
        Me.dnPublishToIC.Temporary = True
        Me.dnPublishToIC.UpdateCounter = 2
        '
        'cmdAddToIssueIC
        '
        Me.cmdAddToIssueIC.Caption = "Add To Ticket"
        Me.cmdAddToIssueIC.ControlTag = "a9d7d1fc-8a85-4ed9-8332-06fa6ddaacfb"
        Me.cmdAddToIssueIC.Image = 4
        Me.cmdAddToIssueIC.ImageList = Me.il16
        Me.cmdAddToIssueIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToIssueIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdAddToIssueIC.Temporary = True
        Me.cmdAddToIssueIC.UpdateCounter = 11
        '
        'cmdReplyToCallerIC
        '
        Me.cmdReplyToCallerIC.Caption = "Reply To Caller"
        Me.cmdReplyToCallerIC.ControlTag = "ff4663fa-28e0-4ab6-8bdf-9105ec708282"
        Me.cmdReplyToCallerIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerIC.Temporary = True
        Me.cmdReplyToCallerIC.UpdateCounter = 5
        Me.cmdReplyToCallerIC.Visible = False
        '
        'cmdKBIC
        '
        Me.cmdKBIC.Caption = "Knowledge Base"
        Me.cmdKBIC.Controls.Add(Me.cmdNewKBIC)
        Me.cmdKBIC.Controls.Add(Me.cmdConvertToKBIC)
        Me.cmdKBIC.Controls.Add(Me.cmdReplyWithKBIC)
        Me.cmdKBIC.ControlTag = "4297acd4-8619-42b6-8b96-2979c9ecbda8"
        Me.cmdKBIC.Temporary = True
        Me.cmdKBIC.UpdateCounter = 2
        '
        'cmdNewKBIC
        '
        Me.cmdNewKBIC.Caption = "New KB"
        Me.cmdNewKBIC.ControlTag = "f1aa18db-61ae-4ef3-96cb-99b592dcec44"
        Me.cmdNewKBIC.Image = 7
        Me.cmdNewKBIC.ImageList = Me.il16
        Me.cmdNewKBIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdNewKBIC.Temporary = True
        Me.cmdNewKBIC.UpdateCounter = 9
        '
        'cmdConvertToKBIC
        '
        Me.cmdConvertToKBIC.Caption = "Convert to KB"
        Me.cmdConvertToKBIC.ControlTag = "880efb36-637a-49f3-9ffe-d29e8156753f"
        Me.cmdConvertToKBIC.Image = 6
        Me.cmdConvertToKBIC.ImageList = Me.il16
        Me.cmdConvertToKBIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdConvertToKBIC.Temporary = True
        Me.cmdConvertToKBIC.UpdateCounter = 9
        '
        'cmdReplyWithKBIC
        '
        Me.cmdReplyWithKBIC.Caption = "Reply with KB"
        Me.cmdReplyWithKBIC.ControlTag = "78db735b-5e85-49f5-a66d-5de1a5789b69"
        Me.cmdReplyWithKBIC.Image = 2
        Me.cmdReplyWithKBIC.ImageList = Me.il16
        Me.cmdReplyWithKBIC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBIC.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdReplyWithKBIC.Temporary = True
        Me.cmdReplyWithKBIC.UpdateCounter = 11
        '
        'FM
        '
        Me.FM.Items.Add(Me.KBForm)
        Me.FM.Items.Add(Me.TicketForm)
        Me.FM.SetOwner(Me)
        '
        'KBForm
        '
        Me.KBForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.KBForm.FormClassName = "PeldeNor.TeamIssueTrackerAddin.adxKBForm"
        Me.KBForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.KBForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.KBForm.InspectorMessageClass = "IPM.POST.TIT.KB"
        Me.KBForm.IsHiddenStateAllowed = False
        Me.KBForm.IsMinimizedStateAllowed = False
        Me.KBForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
        Me.KBForm.UseOfficeThemeForBackground = False
        '
        'TicketForm
        '
        Me.TicketForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.TicketForm.FormClassName = "PeldeNor.TeamIssueTrackerAddin.adxTicketForm"
        Me.TicketForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.TicketForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.TicketForm.InspectorMessageClass = "IPM.POST.TIT.TICKET"
        Me.TicketForm.IsHiddenStateAllowed = False
        Me.TicketForm.IsMinimizedStateAllowed = False
        Me.TicketForm.UseOfficeThemeForBackground = False
        '
        'TITContextMail
        '
        Me.TITContextMail.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuMailItem"})
        Me.TITContextMail.Controls.Add(Me.cmdSepContext1)
        Me.TITContextMail.Controls.Add(Me.dnPublishToC)
        Me.TITContextMail.Controls.Add(Me.cmdAddToTicketC)
        Me.TITContextMail.Controls.Add(Me.cmdUpdateC)
        Me.TITContextMail.Controls.Add(Me.cmdAddCommentC)
        Me.TITContextMail.Controls.Add(Me.cmdReplyToCallerC)
        Me.TITContextMail.Controls.Add(Me.cmdOpenTicketInSharePointC)
        Me.TITContextMail.Controls.Add(Me.cmdUntagC)
        Me.TITContextMail.Controls.Add(Me.cmdResolvedC)
        Me.TITContextMail.Controls.Add(Me.cmdRejectC)
        Me.TITContextMail.Controls.Add(Me.cmdSepContext2)
        Me.TITContextMail.Controls.Add(Me.cmdConvertToKBC)
        Me.TITContextMail.Controls.Add(Me.cmdReplyWithKBC)
        Me.TITContextMail.Controls.Add(Me.cmdSepContext3)
        Me.TITContextMail.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSepContext1
        '
        Me.cmdSepContext1.Id = "adxRibbonMenuSeparator_5ecbb63e271a4511ac71cbf4e7608be2"
        Me.cmdSepContext1.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'dnPublishToC
        '
        Me.dnPublishToC.Caption = "Raise Ticket In..."
        Me.dnPublishToC.Dynamic = True
        Me.dnPublishToC.Id = "adxRibbonMenu_56335a3ec7094a639a98de676eb73769"
        Me.dnPublishToC.Image = 8
        Me.dnPublishToC.ImageList = Me.il16
        Me.dnPublishToC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAddToTicketC
        '
        Me.cmdAddToTicketC.Caption = "Add to Ticket..."
        Me.cmdAddToTicketC.Controls.Add(Me.cmdAddToTicketViaSearchC)
        Me.cmdAddToTicketC.Controls.Add(Me.cmdAddToTicketIDC)
        Me.cmdAddToTicketC.Id = "adxRibbonMenu_e4c756caa7a8435cb4d98fc6f24d526b"
        Me.cmdAddToTicketC.Image = 4
        Me.cmdAddToTicketC.ImageList = Me.il16
        Me.cmdAddToTicketC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAddToTicketViaSearchC
        '
        Me.cmdAddToTicketViaSearchC.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchC.Id = "adxRibbonButton_5f86edb914834f47b49f6a8cc00af3c8"
        Me.cmdAddToTicketViaSearchC.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAddToTicketIDC
        '
        Me.cmdAddToTicketIDC.Caption = "Via ID"
        Me.cmdAddToTicketIDC.Id = "adxRibbonButton_992e6feb600348909c2aefc41ec26e24"
        Me.cmdAddToTicketIDC.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUpdateC
        '
        Me.cmdUpdateC.Caption = "Update #X"
        Me.cmdUpdateC.Id = "adxRibbonButton_c390f900393943019df95a17f79812c4"
        Me.cmdUpdateC.Image = 4
        Me.cmdUpdateC.ImageList = Me.il16
        Me.cmdUpdateC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdAddCommentC
        '
        Me.cmdAddCommentC.Caption = "Comment/Edit Ticket #X"
        Me.cmdAddCommentC.Id = "adxRibbonButton_af12b2e47b9b4b5fb44bcf524b1180d1"
        Me.cmdAddCommentC.Image = 3
        Me.cmdAddCommentC.ImageList = Me.il16
        Me.cmdAddCommentC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReplyToCallerC
        '
        Me.cmdReplyToCallerC.Caption = "Reply to Caller of Ticket #X"
        Me.cmdReplyToCallerC.Id = "adxRibbonButton_1f21736743e54e9e92457b9d1e8a340c"
        Me.cmdReplyToCallerC.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdOpenTicketInSharePointC
        '
        Me.cmdOpenTicketInSharePointC.Caption = "Open #X in Web Browser"
        Me.cmdOpenTicketInSharePointC.Id = "adxRibbonButton_2113e7c99e644d53addcd535d58b8975"
        Me.cmdOpenTicketInSharePointC.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdUntagC
        '
        Me.cmdUntagC.Caption = "Untag #X from email"
        Me.cmdUntagC.Id = "adxRibbonButton_a9e1e529eb284b3caa6c4f3f57e902f2"
        Me.cmdUntagC.Image = 1
        Me.cmdUntagC.ImageList = Me.il16
        Me.cmdUntagC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdResolvedC
        '
        Me.cmdResolvedC.Caption = "Mark Complete #X"
        Me.cmdResolvedC.Id = "adxRibbonButton_38d0e5ef947a488097ffd7a3114d7a9d"
        Me.cmdResolvedC.Image = 0
        Me.cmdResolvedC.ImageList = Me.il16
        Me.cmdResolvedC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdRejectC
        '
        Me.cmdRejectC.Caption = "Reject #X"
        Me.cmdRejectC.Id = "adxRibbonButton_7386827fa6c9421590f8fa42f2f36f57"
        Me.cmdRejectC.Image = 9
        Me.cmdRejectC.ImageList = Me.il16
        Me.cmdRejectC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSepContext2
        '
        Me.cmdSepContext2.Id = "adxRibbonMenuSeparator_1be2231d3e584f63adda08029ca690f7"
        Me.cmdSepContext2.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdConvertToKBC
        '
        Me.cmdConvertToKBC.Caption = "Convert To KB"
        Me.cmdConvertToKBC.Id = "adxRibbonButton_e5b7122d829a4215b2a51ea93be36bb5"
        Me.cmdConvertToKBC.Image = 6
        Me.cmdConvertToKBC.ImageList = Me.il16
        Me.cmdConvertToKBC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdReplyWithKBC
        '
        Me.cmdReplyWithKBC.Caption = "Reply with a KB"
        Me.cmdReplyWithKBC.Id = "adxRibbonButton_1abf9d77261f468e84209d208938dcaf"
        Me.cmdReplyWithKBC.Image = 2
        Me.cmdReplyWithKBC.ImageList = Me.il16
        Me.cmdReplyWithKBC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBC.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'cmdSepContext3
        '
        Me.cmdSepContext3.Id = "adxRibbonMenuSeparator_8931967fd54940c1bd27bc18d09001b0"
        Me.cmdSepContext3.Ribbons = AddinExpress.MSO.ADXRibbons.msrOutlookExplorer
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Team Issue Tracker Add-in"
        Me.Description = "Issue Tracker Add-in"
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

End Class
