Partial Public Class AddinModule
  Inherits AddinExpress.MSO.ADXAddinModule

  Friend WithEvents objExplorerRibbonTab As AddinExpress.MSO.ADXRibbonTab

  Friend WithEvents objExplorerRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup

  Friend WithEvents RibbonInspectorTab As AddinExpress.MSO.ADXRibbonTab

  Friend WithEvents dnAdminSettingsE As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdAdminSettingsDataSourceE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnAdminSettingsSep1E As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdAdminConfigureCommonListsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnAdminSettingsSep2E As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdAdminProblemsListE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdAdminCustomFieldsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdAdminTemplatesManagerE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnAdminSettingsSep3E As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdAdminConfigureSettingsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnPersonalOptionsE As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdTeamSettingsDataSourceE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdSettingsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnAdvancedMenuSep1E As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdTemplatesE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents sepMail00E As AddinExpress.MSO.ADXRibbonSeparator

  Friend WithEvents dnPublishToE As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdSyncSettingsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdHelpTopicsE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdRegisterE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdVideoTourE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdProductPageE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdAboutE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents il16 As System.Windows.Forms.ImageList

  Friend WithEvents il32 As System.Windows.Forms.ImageList

  Friend WithEvents RibbonInspectorTabGroup As AddinExpress.MSO.ADXRibbonGroup

  Friend WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdReplyWithKBI As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents

  Friend WithEvents cmdCheckUpdate As AddinExpress.MSO.ADXRibbonButton

  Private WithEvents FM As AddinExpress.OL.ADXOlFormsManager

  Friend WithEvents KBForm As AddinExpress.OL.ADXOlFormsCollectionItem

  Friend WithEvents sepMail4E As AddinExpress.MSO.ADXRibbonSeparator

  Friend WithEvents cmdKBSiteE As AddinExpress.MSO.ADXRibbonButton

  Private WithEvents TKBSPContextMail As AddinExpress.MSO.ADXRibbonContextMenu

  Friend WithEvents cmdSepContext1 As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents dnPublishToC As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cmdReplyWithKBC As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents cmdSupportSubscriptionE As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnAdminSettingsSep0E As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdSepContext3 As AddinExpress.MSO.ADXRibbonMenuSeparator

  Friend WithEvents cmdReplyWithKBE2 As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnKBFolders As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents dnNewKBE As AddinExpress.MSO.ADXRibbonMenu

  Private WithEvents objExplorerRibbonContactTab As AddinExpress.MSO.ADXRibbonTab

  Friend WithEvents objExplorerRibbonContactTabGroup As AddinExpress.MSO.ADXRibbonGroup

  Friend WithEvents cmdReplyWithKBEC As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnKBFoldersC As AddinExpress.MSO.ADXRibbonMenu

  Friend WithEvents cbEnsureIDs As AddinExpress.MSO.ADXRibbonButton

  Friend WithEvents dnViews As AddinExpress.MSO.ADXRibbonMenu

  Private WithEvents objCompose As AddinExpress.MSO.ADXRibbonTab

  Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup

  Friend WithEvents cmdInsertKB As AddinExpress.MSO.ADXRibbonButton

  Private WithEvents objExplorerContextual As AddinExpress.MSO.ADXRibbonTab

  Friend WithEvents objExplorerContextualGroup As AddinExpress.MSO.ADXRibbonGroup

  Friend WithEvents cbInsertKBContextual As AddinExpress.MSO.ADXRibbonButton

  Private components As System.ComponentModel.IContainer

  '
  ' NOTE: The following procedure is required by the Component Designer
  ' It can be modified using the Component Designer.
  ' Do not modify it using the code editor.
  '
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
    Me.dnAdminSettingsSep2E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
    Me.cmdAdminProblemsListE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.cmdAdminCustomFieldsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.dnAdminSettingsSep3E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
    Me.cmdAdminTemplatesManagerE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.cmdAdminConfigureSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.dnPersonalOptionsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.cmdTeamSettingsDataSourceE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.cmdSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.dnAdvancedMenuSep1E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
    Me.cmdTemplatesE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.cmdSyncSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.sepMail00E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.dnNewKBE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.il32 = New System.Windows.Forms.ImageList(Me.components)
    Me.dnPublishToE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.dnKBFolders = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.cmdReplyWithKBE2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.sepMail4E = New AddinExpress.MSO.ADXRibbonSeparator(Me.components)
    Me.cbEnsureIDs = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.dnViews = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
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
    Me.dnPublishToI = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.cmdReplyWithKBI = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.adxOutlookEvents = New AddinExpress.MSO.ADXOutlookAppEvents(Me.components)
    Me.FM = New AddinExpress.OL.ADXOlFormsManager(Me.components)
    Me.KBForm = New AddinExpress.OL.ADXOlFormsCollectionItem(Me.components)
    Me.TKBSPContextMail = New AddinExpress.MSO.ADXRibbonContextMenu(Me.components)
    Me.cmdSepContext1 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
    Me.dnPublishToC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.cmdReplyWithKBC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.cmdSepContext3 = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
    Me.objExplorerRibbonContactTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.objExplorerRibbonContactTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.cmdReplyWithKBEC = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.dnKBFoldersC = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
    Me.objCompose = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.cmdInsertKB = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    Me.objExplorerContextual = New AddinExpress.MSO.ADXRibbonTab(Me.components)
    Me.objExplorerContextualGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
    Me.cbInsertKBContextual = New AddinExpress.MSO.ADXRibbonButton(Me.components)
    '
    'il16
    '
    Me.il16.ImageStream = CType(resources.GetObject("il16.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.il16.TransparentColor = System.Drawing.Color.Transparent
    Me.il16.Images.SetKeyName(0, "newKB")
    Me.il16.Images.SetKeyName(1, "replyKB")
    Me.il16.Images.SetKeyName(2, "folder")
    '
    'objExplorerRibbonTab
    '
    Me.objExplorerRibbonTab.Caption = "PelviVan"
    Me.objExplorerRibbonTab.Controls.Add(Me.objExplorerRibbonTabGroup)
    Me.objExplorerRibbonTab.Id = "adxRibbonTab_08605d7aa562459a9179d50fe6f119d0"
    Me.objExplorerRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'objExplorerRibbonTabGroup
    '
    Me.objExplorerRibbonTabGroup.Caption = "PelviVan"
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnAdminSettingsE)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnPersonalOptionsE)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail00E)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnNewKBE)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnPublishToE)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnKBFolders)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdReplyWithKBE2)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail4E)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.cbEnsureIDs)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnViews)
    Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnHelpPopup)
    Me.objExplorerRibbonTabGroup.Id = "adxRibbonGroup_d68c2311d15c41c599e0275e4891acb8"
    Me.objExplorerRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.objExplorerRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnAdminSettingsE
    '
    Me.dnAdminSettingsE.Caption = "Team Settings..."
    Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep0E)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminSettingsDataSourceE)
    Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep1E)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureCommonListsE)
    Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep2E)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminProblemsListE)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminCustomFieldsE)
    Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep3E)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminTemplatesManagerE)
    Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureSettingsE)
    Me.dnAdminSettingsE.Id = "adxRibbonMenu_4351ab19f3774986b712979c0f23d8d8"
    Me.dnAdminSettingsE.ImageMso = "TableSharePointListsModifyColumnsAndSettings"
    Me.dnAdminSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnAdminSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnAdminSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'dnAdminSettingsSep0E
    '
    Me.dnAdminSettingsSep0E.Caption = "Global Settings Repository ..."
    Me.dnAdminSettingsSep0E.Id = "adxRibbonMenuSeparator_4a91fe38adb346fd96424e6b38599fb1"
    Me.dnAdminSettingsSep0E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminSettingsDataSourceE
    '
    Me.cmdAdminSettingsDataSourceE.Caption = "Configure KB Settings Data Source..."
    Me.cmdAdminSettingsDataSourceE.Id = "adxRibbonButton_5acb407d91df4523bfbfc277d7e35717"
    Me.cmdAdminSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
    Me.cmdAdminSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminSettingsDataSourceE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnAdminSettingsSep1E
    '
    Me.dnAdminSettingsSep1E.Caption = "Linked KB Folders..."
    Me.dnAdminSettingsSep1E.Id = "adxRibbonMenuSeparator_51660f4619f84643b07279faf84b781a"
    Me.dnAdminSettingsSep1E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminConfigureCommonListsE
    '
    Me.cmdAdminConfigureCommonListsE.Caption = "Configure KB Folders"
    Me.cmdAdminConfigureCommonListsE.Id = "adxRibbonButton_c4a6f1b6a72947889d2c25efe7deebb1"
    Me.cmdAdminConfigureCommonListsE.Image = 2
    Me.cmdAdminConfigureCommonListsE.ImageList = Me.il16
    Me.cmdAdminConfigureCommonListsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminConfigureCommonListsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnAdminSettingsSep2E
    '
    Me.dnAdminSettingsSep2E.Caption = "Customize Fields and Drop-downs..."
    Me.dnAdminSettingsSep2E.Id = "adxRibbonMenuSeparator_75e1a52358c5404e850671970d1fd2f0"
    Me.dnAdminSettingsSep2E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminProblemsListE
    '
    Me.cmdAdminProblemsListE.Caption = "Problems List"
    Me.cmdAdminProblemsListE.Id = "adxRibbonButton_b4df8ff138464517a95f82fa99e1d9c5"
    Me.cmdAdminProblemsListE.ImageMso = "Zoom100"
    Me.cmdAdminProblemsListE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminProblemsListE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminCustomFieldsE
    '
    Me.cmdAdminCustomFieldsE.Caption = "Customs Fields"
    Me.cmdAdminCustomFieldsE.Id = "adxRibbonButton_442010c688754e0288a17545332dfd68"
    Me.cmdAdminCustomFieldsE.ImageMso = "Zoom100"
    Me.cmdAdminCustomFieldsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminCustomFieldsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnAdminSettingsSep3E
    '
    Me.dnAdminSettingsSep3E.Caption = "Customize Settings..."
    Me.dnAdminSettingsSep3E.Id = "adxRibbonMenuSeparator_3ffe7722076b4b4095ded8d021f0b9b6"
    Me.dnAdminSettingsSep3E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminTemplatesManagerE
    '
    Me.cmdAdminTemplatesManagerE.Caption = "Templates Manager"
    Me.cmdAdminTemplatesManagerE.Id = "adxRibbonButton_ddf0e4ba2a87453e8656f24baef77cd5"
    Me.cmdAdminTemplatesManagerE.ImageMso = "RmsSendBizcardDesign"
    Me.cmdAdminTemplatesManagerE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminTemplatesManagerE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAdminConfigureSettingsE
    '
    Me.cmdAdminConfigureSettingsE.Caption = "Advanced Team Options"
    Me.cmdAdminConfigureSettingsE.Id = "adxRibbonButton_a09ad99dde0f4ffaa4fd389c0659a57a"
    Me.cmdAdminConfigureSettingsE.ImageMso = "ComAddInsDialog"
    Me.cmdAdminConfigureSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAdminConfigureSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnPersonalOptionsE
    '
    Me.dnPersonalOptionsE.Caption = "My Options..."
    Me.dnPersonalOptionsE.Controls.Add(Me.cmdTeamSettingsDataSourceE)
    Me.dnPersonalOptionsE.Controls.Add(Me.cmdSettingsE)
    Me.dnPersonalOptionsE.Controls.Add(Me.dnAdvancedMenuSep1E)
    Me.dnPersonalOptionsE.Controls.Add(Me.cmdTemplatesE)
    Me.dnPersonalOptionsE.Controls.Add(Me.cmdSyncSettingsE)
    Me.dnPersonalOptionsE.Id = "adxRibbonMenu_dfd6f5116ebd41348048181aa3775752"
    Me.dnPersonalOptionsE.ImageMso = "AccountSettings"
    Me.dnPersonalOptionsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnPersonalOptionsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnPersonalOptionsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'cmdTeamSettingsDataSourceE
    '
    Me.cmdTeamSettingsDataSourceE.Caption = "Set KB Settings Data Source..."
    Me.cmdTeamSettingsDataSourceE.Id = "adxRibbonButton_6d97f03f691c4592a0af5dd084e142b8"
    Me.cmdTeamSettingsDataSourceE.ImageMso = "DataAutomaticallyLink"
    Me.cmdTeamSettingsDataSourceE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdTeamSettingsDataSourceE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdSettingsE
    '
    Me.cmdSettingsE.Caption = "My Preferences..."
    Me.cmdSettingsE.Id = "adxRibbonButton_73be64ea02164b64847e995cebbcf6d4"
    Me.cmdSettingsE.ImageMso = "ComAddInsDialog"
    Me.cmdSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnAdvancedMenuSep1E
    '
    Me.dnAdvancedMenuSep1E.Id = "adxRibbonMenuSeparator_1d2f7bf62e5f4e4bb9d59a669e2b9c7b"
    Me.dnAdvancedMenuSep1E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdTemplatesE
    '
    Me.cmdTemplatesE.Caption = "Reply Templates"
    Me.cmdTemplatesE.Id = "adxRibbonButton_3f170896f1ea44e6850b3eb6ce02634d"
    Me.cmdTemplatesE.ImageMso = "RmsSendBizcardDesign"
    Me.cmdTemplatesE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdTemplatesE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdSyncSettingsE
    '
    Me.cmdSyncSettingsE.Caption = "Sync Settings..."
    Me.cmdSyncSettingsE.Id = "adxRibbonButton_86a95496013149e3b55f0ed5e42b843e"
    Me.cmdSyncSettingsE.ImageMso = "Synchronize"
    Me.cmdSyncSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdSyncSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.cmdSyncSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'sepMail00E
    '
    Me.sepMail00E.Id = "adxRibbonSeparator_ff2c23ae9a0f40b6a9279de944f9c48e"
    Me.sepMail00E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnNewKBE
    '
    Me.dnNewKBE.Caption = "New Empty KB"
    Me.dnNewKBE.Dynamic = True
    Me.dnNewKBE.Id = "adxRibbonMenu_8f8459a290a742e59542f63be2f14749"
    Me.dnNewKBE.Image = 0
    Me.dnNewKBE.ImageList = Me.il32
    Me.dnNewKBE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnNewKBE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnNewKBE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'il32
    '
    Me.il32.ImageStream = CType(resources.GetObject("il32.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.il32.TransparentColor = System.Drawing.Color.Transparent
    Me.il32.Images.SetKeyName(0, "newKB")
    Me.il32.Images.SetKeyName(1, "editKB")
    Me.il32.Images.SetKeyName(2, "newKBfromEmail")
    Me.il32.Images.SetKeyName(3, "replyEmailKB")
    Me.il32.Images.SetKeyName(4, "folder")
    Me.il32.Images.SetKeyName(5, "process")
    '
    'dnPublishToE
    '
    Me.dnPublishToE.Caption = "Raise KB In..."
    Me.dnPublishToE.Dynamic = True
    Me.dnPublishToE.Id = "adxRibbonMenu_fffa8134bfed4f22a0cee3fa6c0bf5bb"
    Me.dnPublishToE.Image = 2
    Me.dnPublishToE.ImageList = Me.il32
    Me.dnPublishToE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnPublishToE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnPublishToE.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'dnKBFolders
    '
    Me.dnKBFolders.Caption = "Navigate to KB Folder"
    Me.dnKBFolders.Dynamic = True
    Me.dnKBFolders.Id = "adxRibbonMenu_d458d539982b424fa4f83a662ebe544a"
    Me.dnKBFolders.Image = 4
    Me.dnKBFolders.ImageList = Me.il32
    Me.dnKBFolders.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnKBFolders.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnKBFolders.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'cmdReplyWithKBE2
    '
    Me.cmdReplyWithKBE2.Caption = "Reply with a KB"
    Me.cmdReplyWithKBE2.Id = "adxRibbonButton_6952adbd32f44c7180c9928a484a948e"
    Me.cmdReplyWithKBE2.Image = 3
    Me.cmdReplyWithKBE2.ImageList = Me.il32
    Me.cmdReplyWithKBE2.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdReplyWithKBE2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.cmdReplyWithKBE2.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'sepMail4E
    '
    Me.sepMail4E.Id = "adxRibbonSeparator_40d526798e5045f2a97bef8292331a88"
    Me.sepMail4E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cbEnsureIDs
    '
    Me.cbEnsureIDs.Caption = "Ensure IDs"
    Me.cbEnsureIDs.Id = "adxRibbonButton_742f0628b22048da8fb0d81edef9dd08"
    Me.cbEnsureIDs.Image = 5
    Me.cbEnsureIDs.ImageList = Me.il32
    Me.cbEnsureIDs.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cbEnsureIDs.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.cbEnsureIDs.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'dnViews
    '
    Me.dnViews.Caption = "Current View"
    Me.dnViews.Dynamic = True
    Me.dnViews.Id = "adxRibbonMenu_7b2f97d5b6f84e20a2590dd13eb9382c"
    Me.dnViews.ImageMso = "WatchWindow"
    Me.dnViews.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnViews.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnViews.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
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
    Me.dnHelpPopup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'cmdHelpTopicsE
    '
    Me.cmdHelpTopicsE.Caption = "Help Topics"
    Me.cmdHelpTopicsE.Id = "adxRibbonButton_9fd55329620a4364a6ce9ceedeb80b4e"
    Me.cmdHelpTopicsE.ImageMso = "Help"
    Me.cmdHelpTopicsE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdHelpTopicsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdRegisterE
    '
    Me.cmdRegisterE.Caption = "License Information"
    Me.cmdRegisterE.Id = "adxRibbonButton_d94b5aa8e0f54e92b83dd2a9f3ad6447"
    Me.cmdRegisterE.ImageMso = "NeedPassword"
    Me.cmdRegisterE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdRegisterE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdVideoTourE
    '
    Me.cmdVideoTourE.Caption = "Video Tour"
    Me.cmdVideoTourE.Id = "adxRibbonButton_5d555d53af884b3790fa32743225da45"
    Me.cmdVideoTourE.ImageMso = "MovieFromFileInsert"
    Me.cmdVideoTourE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdVideoTourE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdCheckUpdate
    '
    Me.cmdCheckUpdate.Caption = "Check Update"
    Me.cmdCheckUpdate.Id = "adxRibbonButton_e7ffd99ccf6349fd943584f83ee68e11"
    Me.cmdCheckUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdCheckUpdate.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdKBSiteE
    '
    Me.cmdKBSiteE.Caption = "Knowledge Base"
    Me.cmdKBSiteE.Id = "adxRibbonButton_4db17c19c3ba45dfaa1ce2e53afc7e63"
    Me.cmdKBSiteE.ImageMso = "HyperlinkInsert"
    Me.cmdKBSiteE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdKBSiteE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdSupportSubscriptionE
    '
    Me.cmdSupportSubscriptionE.Caption = "Check validity of Support Subscription"
    Me.cmdSupportSubscriptionE.Id = "adxRibbonButton_e6a32e6822624da2b104a915f0c2c61d"
    Me.cmdSupportSubscriptionE.ImageMso = "HyperlinkInsert"
    Me.cmdSupportSubscriptionE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdSupportSubscriptionE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdProductPageE
    '
    Me.cmdProductPageE.Caption = "Visit the Product Home Page"
    Me.cmdProductPageE.Id = "adxRibbonButton_b75ba97573754782b5e0ab3a1c916e59"
    Me.cmdProductPageE.ImageMso = "HyperlinkInsert"
    Me.cmdProductPageE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdProductPageE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdAboutE
    '
    Me.cmdAboutE.Caption = "About"
    Me.cmdAboutE.Id = "adxRibbonButton_f175b5b8451f4c42bb085bbb8bfafecf"
    Me.cmdAboutE.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdAboutE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'RibbonInspectorTab
    '
    Me.RibbonInspectorTab.Caption = "PelviVan"
    Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
    Me.RibbonInspectorTab.Id = "adxRibbonTab_a5588f1df7314f64b96be9727e538a51"
    Me.RibbonInspectorTab.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
    '
    'RibbonInspectorTabGroup
    '
    Me.RibbonInspectorTabGroup.Caption = "PelviVan SharePoint"
    Me.RibbonInspectorTabGroup.Controls.Add(Me.dnPublishToI)
    Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdReplyWithKBI)
    Me.RibbonInspectorTabGroup.Id = "adxRibbonGroup_3ac0e582330c411aa8028d204da9e8fc"
    Me.RibbonInspectorTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.RibbonInspectorTabGroup.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
    '
    'dnPublishToI
    '
    Me.dnPublishToI.Caption = "Raise KB In..."
    Me.dnPublishToI.Dynamic = True
    Me.dnPublishToI.Id = "adxRibbonMenu_50a5077f9d4845a29dca681740fe488e"
    Me.dnPublishToI.Image = 2
    Me.dnPublishToI.ImageList = Me.il32
    Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnPublishToI.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
    Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'cmdReplyWithKBI
    '
    Me.cmdReplyWithKBI.Caption = "Reply with KB"
    Me.cmdReplyWithKBI.Id = "adxRibbonButton_fd30be5ca4fd4d22910cdc5d517fd85c"
    Me.cmdReplyWithKBI.Image = 3
    Me.cmdReplyWithKBI.ImageList = Me.il32
    Me.cmdReplyWithKBI.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdReplyWithKBI.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
    Me.cmdReplyWithKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'FM
    '
    Me.FM.Items.Add(Me.KBForm)
    Me.FM.SetOwner(Me)
    '
    'KBForm
    '
    Me.KBForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
    Me.KBForm.FormClassName = "PeldeNor.PelviVanAddin.adxKBForm"
    Me.KBForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
    Me.KBForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
    Me.KBForm.InspectorMessageClass = "IPM.POST.TKB.KB"
    Me.KBForm.IsHiddenStateAllowed = False
    Me.KBForm.IsMinimizedStateAllowed = False
    Me.KBForm.Splitter = CType(0, AddinExpress.OL.ADXOlSplitterBehavior)
    Me.KBForm.UseOfficeThemeForBackground = False
    '
    'TKBSPContextMail
    '
    Me.TKBSPContextMail.ContextMenuNames.AddRange(New String() {"Outlook.Explorer.ContextMenuMailItem"})
    Me.TKBSPContextMail.Controls.Add(Me.cmdSepContext1)
    Me.TKBSPContextMail.Controls.Add(Me.dnPublishToC)
    Me.TKBSPContextMail.Controls.Add(Me.cmdReplyWithKBC)
    Me.TKBSPContextMail.Controls.Add(Me.cmdSepContext3)
    Me.TKBSPContextMail.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdSepContext1
    '
    Me.cmdSepContext1.Id = "adxRibbonMenuSeparator_5ecbb63e271a4511ac71cbf4e7608be2"
    Me.cmdSepContext1.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'dnPublishToC
    '
    Me.dnPublishToC.Caption = "Raise KB In..."
    Me.dnPublishToC.Dynamic = True
    Me.dnPublishToC.Id = "adxRibbonMenu_56335a3ec7094a639a98de676eb73769"
    Me.dnPublishToC.Image = 0
    Me.dnPublishToC.ImageList = Me.il16
    Me.dnPublishToC.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnPublishToC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdReplyWithKBC
    '
    Me.cmdReplyWithKBC.Caption = "Reply with a KB"
    Me.cmdReplyWithKBC.Id = "adxRibbonButton_1abf9d77261f468e84209d208938dcaf"
    Me.cmdReplyWithKBC.Image = 1
    Me.cmdReplyWithKBC.ImageList = Me.il16
    Me.cmdReplyWithKBC.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdReplyWithKBC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdSepContext3
    '
    Me.cmdSepContext3.Id = "adxRibbonMenuSeparator_8931967fd54940c1bd27bc18d09001b0"
    Me.cmdSepContext3.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'objExplorerRibbonContactTab
    '
    Me.objExplorerRibbonContactTab.Caption = "PelviVan"
    Me.objExplorerRibbonContactTab.Controls.Add(Me.objExplorerRibbonContactTabGroup)
    Me.objExplorerRibbonContactTab.Id = "adxRibbonTab_a149ec0a1afd48bf9107a8897d55e1d2"
    Me.objExplorerRibbonContactTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'objExplorerRibbonContactTabGroup
    '
    Me.objExplorerRibbonContactTabGroup.Caption = "PelviVan"
    Me.objExplorerRibbonContactTabGroup.Controls.Add(Me.cmdReplyWithKBEC)
    Me.objExplorerRibbonContactTabGroup.Controls.Add(Me.dnKBFoldersC)
    Me.objExplorerRibbonContactTabGroup.Id = "adxRibbonGroup_f459cddbbf4f4cb3a4dc29b585ef5973"
    Me.objExplorerRibbonContactTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.objExplorerRibbonContactTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdReplyWithKBEC
    '
    Me.cmdReplyWithKBEC.Caption = "Reply with a KB"
    Me.cmdReplyWithKBEC.Id = "adxRibbonButton_6d28d0fdde384db2b982a0c2054ae91f"
    Me.cmdReplyWithKBEC.Image = 3
    Me.cmdReplyWithKBEC.ImageList = Me.il32
    Me.cmdReplyWithKBEC.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdReplyWithKBEC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.cmdReplyWithKBEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'dnKBFoldersC
    '
    Me.dnKBFoldersC.Caption = "Navigate To"
    Me.dnKBFoldersC.Dynamic = True
    Me.dnKBFoldersC.Id = "adxRibbonMenu_503f1e3dee4742d49eb36a1b906a938d"
    Me.dnKBFoldersC.Image = 4
    Me.dnKBFoldersC.ImageList = Me.il32
    Me.dnKBFoldersC.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.dnKBFoldersC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.dnKBFoldersC.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'objCompose
    '
    Me.objCompose.Caption = "PelviVan"
    Me.objCompose.Controls.Add(Me.AdxRibbonGroup1)
    Me.objCompose.Id = "adxRibbonTab_92fc828bc0594592880df5d0b52f3ff9"
    Me.objCompose.IdMso = "TabNewMailMessage"
    Me.objCompose.Ribbons = CType(34L, AddinExpress.MSO.ADXRibbons)
    '
    'AdxRibbonGroup1
    '
    Me.AdxRibbonGroup1.Caption = "Team Knowledgebase"
    Me.AdxRibbonGroup1.Controls.Add(Me.cmdInsertKB)
    Me.AdxRibbonGroup1.Id = "adxRibbonGroup_861530cab45d4c2dbed14deccb799ebe"
    Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.AdxRibbonGroup1.InsertAfterIdMso = "GroupIncludeMainTab"
    Me.AdxRibbonGroup1.Ribbons = CType(34L, AddinExpress.MSO.ADXRibbons)
    '
    'cmdInsertKB
    '
    Me.cmdInsertKB.Caption = "Insert a KB"
    Me.cmdInsertKB.Id = "adxRibbonButton_f8e861b034c441c4b59d3b9a54d66ed4"
    Me.cmdInsertKB.Image = 3
    Me.cmdInsertKB.ImageList = Me.il32
    Me.cmdInsertKB.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cmdInsertKB.Ribbons = CType(34L, AddinExpress.MSO.ADXRibbons)
    Me.cmdInsertKB.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'objExplorerContextual
    '
    Me.objExplorerContextual.Caption = "PelviVan"
    Me.objExplorerContextual.Context = "Outlook.TabComposeTools"
    Me.objExplorerContextual.Controls.Add(Me.objExplorerContextualGroup)
    Me.objExplorerContextual.Id = "adxRibbonTab_ccc01c24617b41b5b04decea19b2d506"
    Me.objExplorerContextual.IdMso = "TabMessage"
    Me.objExplorerContextual.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'objExplorerContextualGroup
    '
    Me.objExplorerContextualGroup.Caption = "Team Knowledgebase"
    Me.objExplorerContextualGroup.Controls.Add(Me.cbInsertKBContextual)
    Me.objExplorerContextualGroup.Id = "adxRibbonGroup_1bbf10206e5a4b56924d95636db26781"
    Me.objExplorerContextualGroup.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.objExplorerContextualGroup.InsertAfterIdMso = "GroupIncludeMainTab"
    Me.objExplorerContextualGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    '
    'cbInsertKBContextual
    '
    Me.cbInsertKBContextual.Caption = "Insert KB"
    Me.cbInsertKBContextual.Id = "adxRibbonButton_b476df8356ee467cafe5a5193b8dd51b"
    Me.cbInsertKBContextual.Image = 3
    Me.cbInsertKBContextual.ImageList = Me.il32
    Me.cbInsertKBContextual.ImageTransparentColor = System.Drawing.Color.Transparent
    Me.cbInsertKBContextual.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
    Me.cbInsertKBContextual.Size = AddinExpress.MSO.ADXRibbonXControlSize.RibbonXControlSizeLarge
    '
    'AddinModule
    '
    Me.AddinName = "PeldeNor PelviVan Add-in"
    Me.Description = "Team KnowledgeBase for Outlook Add-in"
    Me.DisplayAlerts = False
    Me.RegisterForAllUsers = True
    Me.SupportedApps = CType(4, AddinExpress.MSO.ADXOfficeHostApp)

  End Sub

End Class
