Partial Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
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
        Me.cmdAdminCustomFieldsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep3E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminTemplatesManagerE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdSLA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdOutgoingAccounts = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdGroupAlerts = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.dnTicketLists = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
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
        Me.il16.Images.SetKeyName(10, "sharepoint")
        '
        'objExplorerRibbonTab
        '
        Me.objExplorerRibbonTab.Caption = "PeldeNor Issue Tracker"
        Me.objExplorerRibbonTab.Controls.Add(Me.objExplorerRibbonTabGroup)
        Me.objExplorerRibbonTab.Id = "adxRibbonTab_08605d7aa562459a9179d50fe6f119d0"
        Me.objExplorerRibbonTab.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'objExplorerRibbonTabGroup
        '
        Me.objExplorerRibbonTabGroup.Caption = "PeldeNor Issue Tracker"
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
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnTicketLists)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnHelpPopup)
        Me.objExplorerRibbonTabGroup.Id = "adxRibbonGroup_d68c2311d15c41c599e0275e4891acb8"
        Me.objExplorerRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objExplorerRibbonTabGroup.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsE
        '
        Me.dnAdminSettingsE.Caption = "Settings..."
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
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminCustomFieldsE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep3E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminTemplatesManagerE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSLA)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureSettingsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdOutgoingAccounts)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdGroupAlerts)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep6E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSearchCasesEE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdSummaryReportsEE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdStatisticsEE)
        Me.dnAdminSettingsE.Id = "adxRibbonMenu_4351ab19f3774986b712979c0f23d8d8"
        Me.dnAdminSettingsE.ImageMso = "TableSharePointListsModifyColumnsAndSettings"
        Me.dnAdminSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'dnAdminSettingsSep0E
        '
        Me.dnAdminSettingsSep0E.Caption = "Global Settings Repository ..."
        Me.dnAdminSettingsSep0E.Id = "adxRibbonMenuSeparator_4a91fe38adb346fd96424e6b38599fb1"
        Me.dnAdminSettingsSep0E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminSettingsDataSourceE
        '
        Me.cmdAdminSettingsDataSourceE.Caption = "Configure Helpdesk Settings Data Source..."
        Me.cmdAdminSettingsDataSourceE.Id = "adxRibbonButton_5acb407d91df4523bfbfc277d7e35717"
        Me.cmdAdminSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
        Me.cmdAdminSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminSettingsDataSourceE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsSep1E
        '
        Me.dnAdminSettingsSep1E.Caption = "Link SharePoint Lists..."
        Me.dnAdminSettingsSep1E.Id = "adxRibbonMenuSeparator_51660f4619f84643b07279faf84b781a"
        Me.dnAdminSettingsSep1E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsE
        '
        Me.cmdAdminConfigureCommonListsE.Caption = "Configure SharePoint Ticket Lists"
        Me.cmdAdminConfigureCommonListsE.Id = "adxRibbonButton_c4a6f1b6a72947889d2c25efe7deebb1"
        Me.cmdAdminConfigureCommonListsE.ImageMso = "SubmitOptions"
        Me.cmdAdminConfigureCommonListsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdKBMappingsE
        '
        Me.cmdKBMappingsE.Caption = "Configure KB SharePoint List"
        Me.cmdKBMappingsE.Id = "adxRibbonButton_8b8984322d39474495f9571eb3209467"
        Me.cmdKBMappingsE.ImageMso = "SubmitOptions"
        Me.cmdKBMappingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMappingsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsSep2E
        '
        Me.dnAdminSettingsSep2E.Caption = "Customize Fields and Drop-downs..."
        Me.dnAdminSettingsSep2E.Id = "adxRibbonMenuSeparator_75e1a52358c5404e850671970d1fd2f0"
        Me.dnAdminSettingsSep2E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminProblemsListE
        '
        Me.cmdAdminProblemsListE.Caption = "Problems List"
        Me.cmdAdminProblemsListE.Id = "adxRibbonButton_b4df8ff138464517a95f82fa99e1d9c5"
        Me.cmdAdminProblemsListE.ImageMso = "Zoom100"
        Me.cmdAdminProblemsListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsListE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminProblemsStatusesE
        '
        Me.cmdAdminProblemsStatusesE.Caption = "Statuses List"
        Me.cmdAdminProblemsStatusesE.Id = "adxRibbonButton_41f69c546b71439faf05b15e6189f530"
        Me.cmdAdminProblemsStatusesE.ImageMso = "Zoom100"
        Me.cmdAdminProblemsStatusesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsStatusesE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminTechniciansListE
        '
        Me.cmdAdminTechniciansListE.Caption = "Technicians List"
        Me.cmdAdminTechniciansListE.Id = "adxRibbonButton_bbbf0129011a40ce8dfedb25d761dbdd"
        Me.cmdAdminTechniciansListE.ImageMso = "Zoom100"
        Me.cmdAdminTechniciansListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTechniciansListE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCompaniesListE
        '
        Me.cmdCompaniesListE.Caption = "Companies List"
        Me.cmdCompaniesListE.Id = "adxRibbonButton_5a7e9624f3b8406592aef98d394461c4"
        Me.cmdCompaniesListE.ImageMso = "Zoom100"
        Me.cmdCompaniesListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCompaniesListE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminCustomListsE
        '
        Me.cmdAdminCustomListsE.Caption = "Custom Lists - Simple"
        Me.cmdAdminCustomListsE.Id = "adxRibbonButton_e8f444001ec94139bc6f9ef62c3f8409"
        Me.cmdAdminCustomListsE.ImageMso = "Zoom100"
        Me.cmdAdminCustomListsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomListsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminCustomFieldsE
        '
        Me.cmdAdminCustomFieldsE.Caption = "Customs Fields"
        Me.cmdAdminCustomFieldsE.Id = "adxRibbonButton_442010c688754e0288a17545332dfd68"
        Me.cmdAdminCustomFieldsE.ImageMso = "Zoom100"
        Me.cmdAdminCustomFieldsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomFieldsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsSep3E
        '
        Me.dnAdminSettingsSep3E.Caption = "Customize Settings..."
        Me.dnAdminSettingsSep3E.Id = "adxRibbonMenuSeparator_3ffe7722076b4b4095ded8d021f0b9b6"
        Me.dnAdminSettingsSep3E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminTemplatesManagerE
        '
        Me.cmdAdminTemplatesManagerE.Caption = "Templates Manager"
        Me.cmdAdminTemplatesManagerE.Id = "adxRibbonButton_ddf0e4ba2a87453e8656f24baef77cd5"
        Me.cmdAdminTemplatesManagerE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdAdminTemplatesManagerE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTemplatesManagerE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSLA
        '
        Me.cmdSLA.Caption = "Service Level Agreements"
        Me.cmdSLA.Id = "adxRibbonButton_c16b0a5e02f5401791101e57bcbe726d"
        Me.cmdSLA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSLA.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureSettingsE
        '
        Me.cmdAdminConfigureSettingsE.Caption = "Advanced Team Options"
        Me.cmdAdminConfigureSettingsE.Id = "adxRibbonButton_a09ad99dde0f4ffaa4fd389c0659a57a"
        Me.cmdAdminConfigureSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOutgoingAccounts
        '
        Me.cmdOutgoingAccounts.Caption = "Outgoing Accounts"
        Me.cmdOutgoingAccounts.Id = "adxRibbonButton_7f4fd37834934a35b7928b31377e5c3f"
        Me.cmdOutgoingAccounts.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOutgoingAccounts.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdGroupAlerts
        '
        Me.cmdGroupAlerts.Caption = "Group Alerts"
        Me.cmdGroupAlerts.Id = "adxRibbonButton_71f0a495da8442bdbcac75872f123757"
        Me.cmdGroupAlerts.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdGroupAlerts.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdminSettingsSep6E
        '
        Me.dnAdminSettingsSep6E.Caption = "Reports & Statistics..."
        Me.dnAdminSettingsSep6E.Id = "adxRibbonMenuSeparator_7168035ac502491cbb11c326603ebb5e"
        Me.dnAdminSettingsSep6E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchCasesEE
        '
        Me.cmdSearchCasesEE.Caption = "Ticket Dashboard"
        Me.cmdSearchCasesEE.Id = "adxRibbonButton_428ed802a90848629ce3a7820f4debe5"
        Me.cmdSearchCasesEE.ImageMso = "SearchUpscopeToAllItemsOfType"
        Me.cmdSearchCasesEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCasesEE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsEE
        '
        Me.cmdSummaryReportsEE.Caption = "Summary Reports"
        Me.cmdSummaryReportsEE.Id = "adxRibbonButton_2d3b4e43230e466b9b648e6cfdecf5f1"
        Me.cmdSummaryReportsEE.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsEE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsEE
        '
        Me.cmdStatisticsEE.Caption = "OLAP Statistics"
        Me.cmdStatisticsEE.Id = "adxRibbonButton_df284a8e9bb7417d822d70bb198a1aec"
        Me.cmdStatisticsEE.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsEE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsEE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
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
        Me.dnPersonalOptionsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnPersonalOptionsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdTeamSettingsDataSourceE
        '
        Me.cmdTeamSettingsDataSourceE.Caption = "Set Helpdesk Settings Data Source..."
        Me.cmdTeamSettingsDataSourceE.Id = "adxRibbonButton_6d97f03f691c4592a0af5dd084e142b8"
        Me.cmdTeamSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
        Me.cmdTeamSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTeamSettingsDataSourceE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSettingsE
        '
        Me.cmdSettingsE.Caption = "My Preferences..."
        Me.cmdSettingsE.Id = "adxRibbonButton_73be64ea02164b64847e995cebbcf6d4"
        Me.cmdSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSettingsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnAdvancedMenuSep1E
        '
        Me.dnAdvancedMenuSep1E.Id = "adxRibbonMenuSeparator_1d2f7bf62e5f4e4bb9d59a669e2b9c7b"
        Me.dnAdvancedMenuSep1E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAutomationE
        '
        Me.cmdAutomationE.Caption = "Tickets Automation..."
        Me.cmdAutomationE.Id = "adxRibbonButton_616c528afe9447b199231e99a7fc4c98"
        Me.cmdAutomationE.ImageMso = "AdministrationHome"
        Me.cmdAutomationE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAutomationE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdTemplatesE
        '
        Me.cmdTemplatesE.Caption = "Reply Templates"
        Me.cmdTemplatesE.Id = "adxRibbonButton_3f170896f1ea44e6850b3eb6ce02634d"
        Me.cmdTemplatesE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdClearCredentialsE
        '
        Me.cmdClearCredentialsE.Caption = "Clear Cached Credentials"
        Me.cmdClearCredentialsE.Id = "adaXjaknnMvtkvg_539539j700h11c0t09r948w1v418vv3f"
        Me.cmdClearCredentialsE.ImageMso = "WebControlPassword"
        Me.cmdClearCredentialsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdClearCredentialsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSyncSettingsE
        '
        Me.cmdSyncSettingsE.Caption = "Sync Settings..."
        Me.cmdSyncSettingsE.Id = "adxRibbonButton_86a95496013149e3b55f0ed5e42b843e"
        Me.cmdSyncSettingsE.ImageMso = "Synchronize"
        Me.cmdSyncSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSyncSettingsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdSyncSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'sepMail00E
        '
        Me.sepMail00E.Id = "adxRibbonSeparator_ff2c23ae9a0f40b6a9279de944f9c48e"
        Me.sepMail00E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewE
        '
        Me.cmdNewE.Caption = "New"
        Me.cmdNewE.Controls.Add(Me.cmdNewEMenu)
        Me.cmdNewE.Id = "adxRibbonSplitButton_34b46764f87149d7ad820a2fdf3fcee7"
        Me.cmdNewE.Image = 3
        Me.cmdNewE.ImageList = Me.il32
        Me.cmdNewE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdNewE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdNewEMenu
        '
        Me.cmdNewEMenu.Controls.Add(Me.cmdNewIssueE)
        Me.cmdNewEMenu.Controls.Add(Me.cmdNewKBE)
        Me.cmdNewEMenu.Id = "adxRibbonMenu_6a868a69e7d44685b83c3567bef48352"
        Me.cmdNewEMenu.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewEMenu.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewIssueE
        '
        Me.cmdNewIssueE.Caption = "New Empty Ticket"
        Me.cmdNewIssueE.Id = "adxRibbonButton_87a304cc212b430eace3c1f9f699ac58"
        Me.cmdNewIssueE.Image = 8
        Me.cmdNewIssueE.ImageList = Me.il16
        Me.cmdNewIssueE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssueE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewKBE
        '
        Me.cmdNewKBE.Caption = "New Empty KB"
        Me.cmdNewKBE.Id = "adxRibbonButton_54cc8214fb35491ebbe2851d7ad88c41"
        Me.cmdNewKBE.Image = 7
        Me.cmdNewKBE.ImageList = Me.il16
        Me.cmdNewKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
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
        Me.il32.Images.SetKeyName(10, "sharepoint")
        '
        'cmdEditMenuE
        '
        Me.cmdEditMenuE.Caption = "Edit Ticket"
        Me.cmdEditMenuE.Controls.Add(Me.AdxRibbonMenu1)
        Me.cmdEditMenuE.Id = "adxRibbonSplitButton_f66d34b6ca114730b00cdd1fbad1e1bf"
        Me.cmdEditMenuE.Image = 1
        Me.cmdEditMenuE.ImageList = Me.il32
        Me.cmdEditMenuE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdEditMenuE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdEditMenuE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
        Me.AdxRibbonMenu1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReplyToCallerE
        '
        Me.cmdReplyToCallerE.Caption = "Reply To Caller of Ticket #123"
        Me.cmdReplyToCallerE.Id = "adxRibbonButton_f36cd0be11b24c8f97eb213f951b2fe7"
        Me.cmdReplyToCallerE.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdReplyToCallerE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdAddCommentE
        '
        Me.cmdAddCommentE.Caption = "Edit"
        Me.cmdAddCommentE.Id = "adxRibbonButton_bcaa1fa9ea2c454a8da6cebcb5f09f1e"
        Me.cmdAddCommentE.Image = 3
        Me.cmdAddCommentE.ImageList = Me.il16
        Me.cmdAddCommentE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenTicketInSharePointE
        '
        Me.cmdOpenTicketInSharePointE.Caption = "Open Ticket"
        Me.cmdOpenTicketInSharePointE.Id = "adxRibbonButton_6420e9474cef481c9662590f3cc93be5"
        Me.cmdOpenTicketInSharePointE.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagE
        '
        Me.cmdUntagE.Caption = "Untag"
        Me.cmdUntagE.Id = "adxRibbonButton_ca286d36ef0a49a496a40c84e3099b82"
        Me.cmdUntagE.Image = 5
        Me.cmdUntagE.ImageList = Me.il32
        Me.cmdUntagE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdResolvedE
        '
        Me.cmdResolvedE.Caption = "Mark Resolved"
        Me.cmdResolvedE.Id = "adxRibbonButton_9ee3f3979c2a43b3a07455cb68ee2be6"
        Me.cmdResolvedE.Image = 0
        Me.cmdResolvedE.ImageList = Me.il16
        Me.cmdResolvedE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRejectE
        '
        Me.cmdRejectE.Caption = "Mark Rejected"
        Me.cmdRejectE.Id = "adxRibbonButton_f41bcbbc7b6546e0b92286c21a029f2b"
        Me.cmdRejectE.Image = 9
        Me.cmdRejectE.ImageList = Me.il16
        Me.cmdRejectE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateE
        '
        Me.cmdUpdateE.Caption = "Update"
        Me.cmdUpdateE.Id = "adxRibbonButton_9772f9ee80f141b3b85dad6b928c72d6"
        Me.cmdUpdateE.Image = 0
        Me.cmdUpdateE.ImageList = Me.il32
        Me.cmdUpdateE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'dnPublishToE
        '
        Me.dnPublishToE.Caption = "Raise Ticket In..."
        Me.dnPublishToE.Dynamic = True
        Me.dnPublishToE.Id = "adxRibbonMenu_fffa8134bfed4f22a0cee3fa6c0bf5bb"
        Me.dnPublishToE.Image = 2
        Me.dnPublishToE.ImageList = Me.il32
        Me.dnPublishToE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
        Me.cmdAddToTicketE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdAddToTicketE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdAddToTicketViaSearchE
        '
        Me.cmdAddToTicketViaSearchE.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchE.Id = "adxRibbonButton_b789cafba87b434cafa888e9ba80fb8e"
        Me.cmdAddToTicketViaSearchE.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAddToTicketIDE
        '
        Me.cmdAddToTicketIDE.Caption = "Via Ticket ID"
        Me.cmdAddToTicketIDE.Id = "adxRibbonButton_205289c378824803854aa5abbcfe2015"
        Me.cmdAddToTicketIDE.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdOtherActionsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdOtherActionsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdOpenTicketIDToEditE
        '
        Me.cmdOpenTicketIDToEditE.Caption = "Enter Ticket Number to Edit"
        Me.cmdOpenTicketIDToEditE.Id = "adxRibbonButton_a14cd38684f14b87bd316a3cee3024d9"
        Me.cmdOpenTicketIDToEditE.Image = 3
        Me.cmdOpenTicketIDToEditE.ImageList = Me.il16
        Me.cmdOpenTicketIDToEditE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketIDToEditE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenKBIDToEditE
        '
        Me.cmdOpenKBIDToEditE.Caption = "Enter KB Number to Edit"
        Me.cmdOpenKBIDToEditE.Id = "adxRibbonButton_d715eff3443d4b01af7f1c138bd2abcb"
        Me.cmdOpenKBIDToEditE.Image = 5
        Me.cmdOpenKBIDToEditE.ImageList = Me.il16
        Me.cmdOpenKBIDToEditE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenKBIDToEditE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'sepMail1E
        '
        Me.sepMail1E.Id = "adxRibbonSeparator_144ac2603f8f40fcb963eba02f838691"
        Me.sepMail1E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdKBMenuE
        '
        Me.cmdKBMenuE.Caption = "Reply with a KB"
        Me.cmdKBMenuE.Controls.Add(Me.cmdKBMenuDrops)
        Me.cmdKBMenuE.Id = "adxRibbonSplitButton_7e1a6bd23c3143a6ab7d2833d882de06"
        Me.cmdKBMenuE.Image = 8
        Me.cmdKBMenuE.ImageList = Me.il32
        Me.cmdKBMenuE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMenuE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdKBMenuE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdKBMenuDrops
        '
        Me.cmdKBMenuDrops.Caption = "AdxRibbonMenu3"
        Me.cmdKBMenuDrops.Controls.Add(Me.cmdConvertToKBE)
        Me.cmdKBMenuDrops.Controls.Add(Me.cmdReplyWithKBE)
        Me.cmdKBMenuDrops.Id = "adxRibbonMenu_3feaca3a6ece424f8f0c3f49384b73d0"
        Me.cmdKBMenuDrops.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBMenuDrops.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdConvertToKBE
        '
        Me.cmdConvertToKBE.Caption = "Convert To KB"
        Me.cmdConvertToKBE.Id = "adxRibbonButton_0f18853e1990464b9aab788d206f8b1b"
        Me.cmdConvertToKBE.Image = 6
        Me.cmdConvertToKBE.ImageList = Me.il16
        Me.cmdConvertToKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReplyWithKBE
        '
        Me.cmdReplyWithKBE.Caption = "Reply with a KB"
        Me.cmdReplyWithKBE.Id = "adxRibbonButton_90bb2963f2c44799b30fd82c1bd1ab2f"
        Me.cmdReplyWithKBE.Image = 2
        Me.cmdReplyWithKBE.ImageList = Me.il16
        Me.cmdReplyWithKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'sepMail2E
        '
        Me.sepMail2E.Id = "adxRibbonSeparator_920ef909bed542118e246a4f84185c03"
        Me.sepMail2E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSearchCasesE
        '
        Me.cmdSearchCasesE.Caption = "Ticket Dashboard"
        Me.cmdSearchCasesE.Id = "adxRibbonButton_574bb513b70546deb4e6ddceb7f67b90"
        Me.cmdSearchCasesE.ImageMso = "SearchUpscopeToAllItemsOfType"
        Me.cmdSearchCasesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSearchCasesE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSummaryReportsE
        '
        Me.cmdSummaryReportsE.Caption = "Ticket Reporting..."
        Me.cmdSummaryReportsE.Id = "adxRibbonButton_90e6159777ed4c9594c836a07907c19a"
        Me.cmdSummaryReportsE.ImageMso = "SignatureLineInsert"
        Me.cmdSummaryReportsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSummaryReportsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdStatisticsE
        '
        Me.cmdStatisticsE.Caption = "Ticket Metrics"
        Me.cmdStatisticsE.Id = "adxRibbonButton_c069df3bed8e4fa8ab5424998a1af1ad"
        Me.cmdStatisticsE.ImageMso = "Chart3DColumnChart"
        Me.cmdStatisticsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdStatisticsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'sepMail3E
        '
        Me.sepMail3E.Id = "adxRibbonSeparator_aa8ba3e6adcb44849c092c3da88de66e"
        Me.sepMail3E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.sepMail3E.Visible = False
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
        Me.cmdViewE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.cmdViewE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        Me.cmdViewE.Visible = False
        '
        'ddNavigateTo
        '
        Me.ddNavigateTo.Caption = "Draft Folder"
        Me.ddNavigateTo.Controls.Add(Me.cmdDraftFolderTickets)
        Me.ddNavigateTo.Controls.Add(Me.cmdDraftFolderKB)
        Me.ddNavigateTo.Id = "adxRibbonMenu_6a43b51c18d14eacb6972438bd9bdd99"
        Me.ddNavigateTo.ImageMso = "FilesToolNavigateToParentFolder"
        Me.ddNavigateTo.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ddNavigateTo.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.ddNavigateTo.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        Me.ddNavigateTo.Visible = False
        '
        'cmdDraftFolderTickets
        '
        Me.cmdDraftFolderTickets.Caption = "Tickets"
        Me.cmdDraftFolderTickets.Id = "adxRibbonButton_aa305697ee6d408d94b87eea92ea445c"
        Me.cmdDraftFolderTickets.Image = 3
        Me.cmdDraftFolderTickets.ImageList = Me.il16
        Me.cmdDraftFolderTickets.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDraftFolderTickets.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdDraftFolderKB
        '
        Me.cmdDraftFolderKB.Caption = "KB Articles"
        Me.cmdDraftFolderKB.Id = "adxRibbonButton_fa3ec22bd919435fb12007748bb612dc"
        Me.cmdDraftFolderKB.Image = 5
        Me.cmdDraftFolderKB.ImageList = Me.il16
        Me.cmdDraftFolderKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDraftFolderKB.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnViewsE
        '
        Me.dnViewsE.Caption = "Current View"
        Me.dnViewsE.Dynamic = True
        Me.dnViewsE.Id = "adxRibbonMenu_298c195d31e34611bce617bc657ba28b"
        Me.dnViewsE.ImageMso = "WatchWindow"
        Me.dnViewsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViewsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnViewsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        Me.dnViewsE.Visible = False
        '
        'sepMail4E
        '
        Me.sepMail4E.Id = "adxRibbonSeparator_40d526798e5045f2a97bef8292331a88"
        Me.sepMail4E.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnTicketLists
        '
        Me.dnTicketLists.Caption = "Open Ticket Lists"
        Me.dnTicketLists.Dynamic = True
        Me.dnTicketLists.Id = "adxRibbonMenu_f5f3ad54aaef48bf94e6c85128a38f97"
        Me.dnTicketLists.Image = 10
        Me.dnTicketLists.ImageList = Me.il32
        Me.dnTicketLists.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnTicketLists.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnTicketLists.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
        Me.dnHelpPopup.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdHelpTopicsE
        '
        Me.cmdHelpTopicsE.Caption = "Help Topics"
        Me.cmdHelpTopicsE.Id = "adxRibbonButton_9fd55329620a4364a6ce9ceedeb80b4e"
        Me.cmdHelpTopicsE.ImageMso = "Help"
        Me.cmdHelpTopicsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRegisterE
        '
        Me.cmdRegisterE.Caption = "License Information"
        Me.cmdRegisterE.Id = "adxRibbonButton_d94b5aa8e0f54e92b83dd2a9f3ad6447"
        Me.cmdRegisterE.ImageMso = "NeedPassword"
        Me.cmdRegisterE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdVideoTourE
        '
        Me.cmdVideoTourE.Caption = "Video Tour"
        Me.cmdVideoTourE.Id = "adxRibbonButton_5d555d53af884b3790fa32743225da45"
        Me.cmdVideoTourE.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdCheckUpdate
        '
        Me.cmdCheckUpdate.Caption = "Check Update"
        Me.cmdCheckUpdate.Id = "adxRibbonButton_e7ffd99ccf6349fd943584f83ee68e11"
        Me.cmdCheckUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdate.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdKBSiteE
        '
        Me.cmdKBSiteE.Caption = "Knowledge Base"
        Me.cmdKBSiteE.Id = "adxRibbonButton_4db17c19c3ba45dfaa1ce2e53afc7e63"
        Me.cmdKBSiteE.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSupportSubscriptionE
        '
        Me.cmdSupportSubscriptionE.Caption = "Check validity of Support Subscription"
        Me.cmdSupportSubscriptionE.Id = "adxRibbonButton_e6a32e6822624da2b104a915f0c2c61d"
        Me.cmdSupportSubscriptionE.ImageMso = "HyperlinkInsert"
        Me.cmdSupportSubscriptionE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSupportSubscriptionE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdProductPageE
        '
        Me.cmdProductPageE.Caption = "Visit the Product Home Page"
        Me.cmdProductPageE.Id = "adxRibbonButton_b75ba97573754782b5e0ab3a1c916e59"
        Me.cmdProductPageE.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAboutE
        '
        Me.cmdAboutE.Caption = "About"
        Me.cmdAboutE.Id = "adxRibbonButton_f175b5b8451f4c42bb085bbb8bfafecf"
        Me.cmdAboutE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutE.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'RibbonInspectorTab
        '
        Me.RibbonInspectorTab.Caption = "PeldeNor Issue Tracker"
        Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
        Me.RibbonInspectorTab.Id = "adxRibbonTab_a5588f1df7314f64b96be9727e538a51"
        Me.RibbonInspectorTab.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'RibbonInspectorTabGroup
        '
        Me.RibbonInspectorTabGroup.Caption = "PeldeNor Issue Tracker"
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
        Me.RibbonInspectorTabGroup.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewIssueI
        '
        Me.cmdNewIssueI.Caption = "New Empty Ticket"
        Me.cmdNewIssueI.Id = "adxRibbonButton_95b639e69bc74351811c0c7fb9d66afd"
        Me.cmdNewIssueI.Image = 3
        Me.cmdNewIssueI.ImageList = Me.il32
        Me.cmdNewIssueI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewIssueI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdNewIssueI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'dnPublishToI
        '
        Me.dnPublishToI.Caption = "Raise Ticket In..."
        Me.dnPublishToI.Dynamic = True
        Me.dnPublishToI.Id = "adxRibbonMenu_50a5077f9d4845a29dca681740fe488e"
        Me.dnPublishToI.Image = 2
        Me.dnPublishToI.ImageList = Me.il32
        Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdUpdateI
        '
        Me.cmdUpdateI.Caption = "Update"
        Me.cmdUpdateI.Id = "adxRibbonButton_fcb5a81e864941298f1e3eee8d6c3650"
        Me.cmdUpdateI.Image = 0
        Me.cmdUpdateI.ImageList = Me.il32
        Me.cmdUpdateI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdUpdateI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdEditMenuI
        '
        Me.cmdEditMenuI.Caption = "Edit #X"
        Me.cmdEditMenuI.Controls.Add(Me.AdxRibbonMenu2)
        Me.cmdEditMenuI.Id = "adxRibbonSplitButton_566c86fae4474315a48924923aef72c2"
        Me.cmdEditMenuI.Image = 1
        Me.cmdEditMenuI.ImageList = Me.il32
        Me.cmdEditMenuI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdEditMenuI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdEditMenuI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
        Me.AdxRibbonMenu2.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReplyToCallerI
        '
        Me.cmdReplyToCallerI.Caption = "Reply To Caller of Ticket #"
        Me.cmdReplyToCallerI.Id = "adxRibbonButton_5ac7d2e00d504b139649fd6d2f9d9d0a"
        Me.cmdReplyToCallerI.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdReplyToCallerI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdAddCommentI
        '
        Me.cmdAddCommentI.Caption = "Edit"
        Me.cmdAddCommentI.Id = "adxRibbonButton_ace89b891994487f94352bcbd2d358cf"
        Me.cmdAddCommentI.Image = 3
        Me.cmdAddCommentI.ImageList = Me.il16
        Me.cmdAddCommentI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenTicketInSharePointI
        '
        Me.cmdOpenTicketInSharePointI.Caption = "Open Ticket in Browser"
        Me.cmdOpenTicketInSharePointI.Id = "adxRibbonButton_40f617c5500f45798971fffa6ec85347"
        Me.cmdOpenTicketInSharePointI.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagI
        '
        Me.cmdUntagI.Caption = "Untag"
        Me.cmdUntagI.Id = "adxRibbonButton_df3bb79436d244db84a8b6c31f8b0db6"
        Me.cmdUntagI.Image = 5
        Me.cmdUntagI.ImageList = Me.il32
        Me.cmdUntagI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdResolvedI
        '
        Me.cmdResolvedI.Caption = "Mark Resolved"
        Me.cmdResolvedI.Id = "adxRibbonButton_ba2e8a23877f4fafb5eeff717edb7301"
        Me.cmdResolvedI.Image = 0
        Me.cmdResolvedI.ImageList = Me.il16
        Me.cmdResolvedI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRejectI
        '
        Me.cmdRejectI.Caption = "Reject #X"
        Me.cmdRejectI.Id = "adxRibbonButton_1ab0a74514434876b7c7805ded4b896e"
        Me.cmdRejectI.Image = 9
        Me.cmdRejectI.ImageList = Me.il16
        Me.cmdRejectI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdAddToTicketI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdAddToTicketI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdAddToTicketViaSearchI
        '
        Me.cmdAddToTicketViaSearchI.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchI.Id = "adxRibbonButton_4d123ec9e4d04a048f337e4440f52f15"
        Me.cmdAddToTicketViaSearchI.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAddToTicketIDI
        '
        Me.cmdAddToTicketIDI.Caption = "Via Ticket ID"
        Me.cmdAddToTicketIDI.Id = "adxRibbonButton_c20d1865811c4245885525664545211c"
        Me.cmdAddToTicketIDI.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewKBI
        '
        Me.cmdNewKBI.Caption = "New Empty KB"
        Me.cmdNewKBI.Id = "adxRibbonButton_e9601a1b3825466ebe8dc449d7e69b86"
        Me.cmdNewKBI.Image = 6
        Me.cmdNewKBI.ImageList = Me.il32
        Me.cmdNewKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdNewKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdConvertToKBI
        '
        Me.cmdConvertToKBI.Caption = "Convert to KB"
        Me.cmdConvertToKBI.Id = "adxRibbonButton_84717b9cacbb4f29abd1d6edf7227ab7"
        Me.cmdConvertToKBI.Image = 7
        Me.cmdConvertToKBI.ImageList = Me.il32
        Me.cmdConvertToKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdConvertToKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
        '
        'cmdReplyWithKBI
        '
        Me.cmdReplyWithKBI.Caption = "Reply with KB"
        Me.cmdReplyWithKBI.Id = "adxRibbonButton_fd30be5ca4fd4d22910cdc5d517fd85c"
        Me.cmdReplyWithKBI.Image = 8
        Me.cmdReplyWithKBI.ImageList = Me.il32
        Me.cmdReplyWithKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBI.Ribbons = CType(1, AddinExpress.MSO.ADXRibbons)
        Me.cmdReplyWithKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonControlSizeLarge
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
        Me.KBForm.FormClassName = "PeldeNor.IssueTrackerAddin.adxKBForm"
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
        Me.TicketForm.FormClassName = "PeldeNor.IssueTrackerAddin.adxTicketForm"
        Me.TicketForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.TicketForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.TicketForm.InspectorMessageClass = "IPM.POST.TIT.TICKET"
        Me.TicketForm.IsHiddenStateAllowed = False
        Me.TicketForm.IsMinimizedStateAllowed = False
        Me.TicketForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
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
        Me.TITContextMail.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSepContext1
        '
        Me.cmdSepContext1.Id = "adxRibbonMenuSeparator_5ecbb63e271a4511ac71cbf4e7608be2"
        Me.cmdSepContext1.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'dnPublishToC
        '
        Me.dnPublishToC.Caption = "Raise Ticket In..."
        Me.dnPublishToC.Dynamic = True
        Me.dnPublishToC.Id = "adxRibbonMenu_56335a3ec7094a639a98de676eb73769"
        Me.dnPublishToC.Image = 8
        Me.dnPublishToC.ImageList = Me.il16
        Me.dnPublishToC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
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
        Me.cmdAddToTicketC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAddToTicketViaSearchC
        '
        Me.cmdAddToTicketViaSearchC.Caption = "Via Search"
        Me.cmdAddToTicketViaSearchC.Id = "adxRibbonButton_5f86edb914834f47b49f6a8cc00af3c8"
        Me.cmdAddToTicketViaSearchC.ImageMso = "FindText"
        Me.cmdAddToTicketViaSearchC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketViaSearchC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAddToTicketIDC
        '
        Me.cmdAddToTicketIDC.Caption = "Via ID"
        Me.cmdAddToTicketIDC.Id = "adxRibbonButton_992e6feb600348909c2aefc41ec26e24"
        Me.cmdAddToTicketIDC.ImageMso = "AsianLayoutHorizontalInVertical"
        Me.cmdAddToTicketIDC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddToTicketIDC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUpdateC
        '
        Me.cmdUpdateC.Caption = "Update #X"
        Me.cmdUpdateC.Id = "adxRibbonButton_c390f900393943019df95a17f79812c4"
        Me.cmdUpdateC.Image = 4
        Me.cmdUpdateC.ImageList = Me.il16
        Me.cmdUpdateC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUpdateC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAddCommentC
        '
        Me.cmdAddCommentC.Caption = "Comment/Edit Ticket #X"
        Me.cmdAddCommentC.Id = "adxRibbonButton_af12b2e47b9b4b5fb44bcf524b1180d1"
        Me.cmdAddCommentC.Image = 3
        Me.cmdAddCommentC.ImageList = Me.il16
        Me.cmdAddCommentC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAddCommentC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReplyToCallerC
        '
        Me.cmdReplyToCallerC.Caption = "Reply to Caller of Ticket #X"
        Me.cmdReplyToCallerC.Id = "adxRibbonButton_1f21736743e54e9e92457b9d1e8a340c"
        Me.cmdReplyToCallerC.ImageMso = "ContactSendMenu"
        Me.cmdReplyToCallerC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyToCallerC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdOpenTicketInSharePointC
        '
        Me.cmdOpenTicketInSharePointC.Caption = "Open #X in Web Browser"
        Me.cmdOpenTicketInSharePointC.Id = "adxRibbonButton_2113e7c99e644d53addcd535d58b8975"
        Me.cmdOpenTicketInSharePointC.ImageMso = "WebPagePreview"
        Me.cmdOpenTicketInSharePointC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenTicketInSharePointC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdUntagC
        '
        Me.cmdUntagC.Caption = "Untag #X from email"
        Me.cmdUntagC.Id = "adxRibbonButton_a9e1e529eb284b3caa6c4f3f57e902f2"
        Me.cmdUntagC.Image = 1
        Me.cmdUntagC.ImageList = Me.il16
        Me.cmdUntagC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdUntagC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdResolvedC
        '
        Me.cmdResolvedC.Caption = "Mark Complete #X"
        Me.cmdResolvedC.Id = "adxRibbonButton_38d0e5ef947a488097ffd7a3114d7a9d"
        Me.cmdResolvedC.Image = 0
        Me.cmdResolvedC.ImageList = Me.il16
        Me.cmdResolvedC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdResolvedC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdRejectC
        '
        Me.cmdRejectC.Caption = "Reject #X"
        Me.cmdRejectC.Id = "adxRibbonButton_7386827fa6c9421590f8fa42f2f36f57"
        Me.cmdRejectC.Image = 9
        Me.cmdRejectC.ImageList = Me.il16
        Me.cmdRejectC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRejectC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSepContext2
        '
        Me.cmdSepContext2.Id = "adxRibbonMenuSeparator_1be2231d3e584f63adda08029ca690f7"
        Me.cmdSepContext2.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdConvertToKBC
        '
        Me.cmdConvertToKBC.Caption = "Convert To KB"
        Me.cmdConvertToKBC.Id = "adxRibbonButton_e5b7122d829a4215b2a51ea93be36bb5"
        Me.cmdConvertToKBC.Image = 6
        Me.cmdConvertToKBC.ImageList = Me.il16
        Me.cmdConvertToKBC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdConvertToKBC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdReplyWithKBC
        '
        Me.cmdReplyWithKBC.Caption = "Reply with a KB"
        Me.cmdReplyWithKBC.Id = "adxRibbonButton_1abf9d77261f468e84209d208938dcaf"
        Me.cmdReplyWithKBC.Image = 2
        Me.cmdReplyWithKBC.ImageList = Me.il16
        Me.cmdReplyWithKBC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBC.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'cmdSepContext3
        '
        Me.cmdSepContext3.Id = "adxRibbonMenuSeparator_8931967fd54940c1bd27bc18d09001b0"
        Me.cmdSepContext3.Ribbons = CType(16777216, AddinExpress.MSO.ADXRibbons)
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Issue Tracker Add-in"
        Me.Description = "Microsoft Outlook add-in to enable support team to raise trouble tickets from Out" &
    "look emails to one or more SharePoint® lists, in a single click or, on the fly."
        Me.RegisterForAllUsers = True
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

End Class
