Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports AddinExpress.OL
Imports System.Windows.Forms
Imports PeldeNor.PersonalKBHelper

<ProgId("PersonalKBAddin.AddinModule"), Guid("9AB787CB-3AB5-9151-BF1E-4004D2BC96CF")> _
Partial Public Class AddinModule
    Inherits ADXAddinModule


#Region " Add-in Express automatic code "
    Friend WithEvents objExplorerRibbonTab As ADXRibbonTab
    Friend WithEvents objExplorerRibbonTabGroup As ADXRibbonGroup
    Friend WithEvents RibbonInspectorTab As ADXRibbonTab
    Friend WithEvents dnAdminSettingsE As ADXRibbonMenu
    Friend WithEvents dnAdminSettingsSep1E As ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureCommonListsE As ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep2E As ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminProblemsListE As ADXRibbonButton
    Friend WithEvents cmdAdminCustomFieldsE As ADXRibbonButton
    Friend WithEvents cmdAdminTemplatesManagerE As ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep3E As ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureSettingsE As ADXRibbonButton
    Friend WithEvents cmdTemplatesE As ADXRibbonButton
    Friend WithEvents sepMail00E As ADXRibbonSeparator
    Friend WithEvents dnPublishToE As ADXRibbonMenu
    Friend WithEvents dnHelpPopup As ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsE As ADXRibbonButton
    Friend WithEvents cmdRegisterE As ADXRibbonButton
    Friend WithEvents cmdVideoTourE As ADXRibbonButton
    Friend WithEvents cmdProductPageE As ADXRibbonButton
    Friend WithEvents cmdAboutE As ADXRibbonButton
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    Friend WithEvents il32 As System.Windows.Forms.ImageList
    Friend WithEvents RibbonInspectorTabGroup As ADXRibbonGroup
    Friend WithEvents dnPublishToI As ADXRibbonMenu
    Friend WithEvents cmdReplyWithKBI As ADXRibbonButton
    Friend WithEvents adxOutlookEvents As ADXOutlookAppEvents
    Dim strInlineEntryID As String = ""
    Dim strInlineStoreID As String = ""
    Dim objSelectedItem As Object = Nothing
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    Public intUseDedicatedRibbonTabInspector As Integer = 0
    Public InspectorRibbonPlacement As Integer = 0
    Public ExplorerRibbonPlacement As Integer = 0
    Public ContextMenuOnTop As Integer = 1
    Friend WithEvents cmdCheckUpdate As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents FM As AddinExpress.OL.ADXOlFormsManager
    Friend WithEvents KBForm As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents sepMail4E As ADXRibbonSeparator
    Friend WithEvents cmdKBSiteE As ADXRibbonButton
    Dim WithEvents TKBSPContextMail As ADXRibbonContextMenu
    Friend WithEvents cmdSepContext1 As ADXRibbonMenuSeparator
    Friend WithEvents dnPublishToC As ADXRibbonMenu
    Friend WithEvents cmdReplyWithKBC As ADXRibbonButton
    Friend WithEvents cmdSupportSubscriptionE As ADXRibbonButton
    Friend WithEvents cmdSepContext3 As ADXRibbonMenuSeparator
    Friend WithEvents cmdReplyWithKBE2 As ADXRibbonButton
    Friend WithEvents dnKBFolders As ADXRibbonMenu
    Friend WithEvents dnNewKBE As ADXRibbonMenu
    Dim WithEvents objExplorerRibbonContactTab As ADXRibbonTab
    Friend WithEvents objExplorerRibbonContactTabGroup As ADXRibbonGroup
    Friend WithEvents cmdReplyWithKBEC As ADXRibbonButton
    Friend WithEvents dnKBFoldersC As ADXRibbonMenu
    Friend WithEvents cbEnsureIDs As ADXRibbonButton
    Friend WithEvents dnViews As ADXRibbonMenu
    Dim WithEvents objCompose As ADXRibbonTab
    Friend WithEvents AdxRibbonGroup1 As ADXRibbonGroup
    Friend WithEvents cmdInsertKB As ADXRibbonButton
    Dim WithEvents objExplorerContextual As ADXRibbonTab
    Friend WithEvents objExplorerContextualGroup As ADXRibbonGroup
    Friend WithEvents cbInsertKBContextual As ADXRibbonButton
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.il16 = New System.Windows.Forms.ImageList(Me.components)
        Me.objExplorerRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.objExplorerRibbonTabGroup = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.dnAdminSettingsE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.dnAdminSettingsSep1E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminConfigureCommonListsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep2E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminProblemsListE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminCustomFieldsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnAdminSettingsSep3E = New AddinExpress.MSO.ADXRibbonMenuSeparator(Me.components)
        Me.cmdAdminTemplatesManagerE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdAdminConfigureSettingsE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdTemplatesE = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.objExplorerRibbonTab.Caption = "Personal KB"
        Me.objExplorerRibbonTab.Controls.Add(Me.objExplorerRibbonTabGroup)
        Me.objExplorerRibbonTab.Id = "adxRibbonTab_08605d7aa562459a9179d50fe6f119d0"
        Me.objExplorerRibbonTab.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'objExplorerRibbonTabGroup
        '
        Me.objExplorerRibbonTabGroup.Caption = "Personal KB"
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnAdminSettingsE)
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
        Me.objExplorerRibbonTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'dnAdminSettingsE
        '
        Me.dnAdminSettingsE.Caption = "My Settings..."
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep1E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureCommonListsE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep2E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminProblemsListE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminCustomFieldsE)
        Me.dnAdminSettingsE.Controls.Add(Me.dnAdminSettingsSep3E)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminTemplatesManagerE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdAdminConfigureSettingsE)
        Me.dnAdminSettingsE.Controls.Add(Me.cmdTemplatesE)
        Me.dnAdminSettingsE.Id = "adxRibbonMenu_4351ab19f3774986b712979c0f23d8d8"
        Me.dnAdminSettingsE.ImageMso = "TableSharePointListsModifyColumnsAndSettings"
        Me.dnAdminSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnAdminSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnAdminSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnAdminSettingsSep1E
        '
        Me.dnAdminSettingsSep1E.Caption = "Linked KB Folders..."
        Me.dnAdminSettingsSep1E.Id = "adxRibbonMenuSeparator_51660f4619f84643b07279faf84b781a"
        Me.dnAdminSettingsSep1E.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAdminConfigureCommonListsE
        '
        Me.cmdAdminConfigureCommonListsE.Caption = "Configure KB Folders"
        Me.cmdAdminConfigureCommonListsE.Id = "adxRibbonButton_c4a6f1b6a72947889d2c25efe7deebb1"
        Me.cmdAdminConfigureCommonListsE.Image = 2
        Me.cmdAdminConfigureCommonListsE.ImageList = Me.il16
        Me.cmdAdminConfigureCommonListsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureCommonListsE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'dnAdminSettingsSep2E
        '
        Me.dnAdminSettingsSep2E.Caption = "Customize Fields and Drop-downs..."
        Me.dnAdminSettingsSep2E.Id = "adxRibbonMenuSeparator_75e1a52358c5404e850671970d1fd2f0"
        Me.dnAdminSettingsSep2E.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAdminProblemsListE
        '
        Me.cmdAdminProblemsListE.Caption = "Problems List"
        Me.cmdAdminProblemsListE.Id = "adxRibbonButton_b4df8ff138464517a95f82fa99e1d9c5"
        Me.cmdAdminProblemsListE.ImageMso = "Zoom100"
        Me.cmdAdminProblemsListE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminProblemsListE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAdminCustomFieldsE
        '
        Me.cmdAdminCustomFieldsE.Caption = "Customs Fields"
        Me.cmdAdminCustomFieldsE.Id = "adxRibbonButton_442010c688754e0288a17545332dfd68"
        Me.cmdAdminCustomFieldsE.ImageMso = "Zoom100"
        Me.cmdAdminCustomFieldsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminCustomFieldsE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'dnAdminSettingsSep3E
        '
        Me.dnAdminSettingsSep3E.Caption = "Customize Settings..."
        Me.dnAdminSettingsSep3E.Id = "adxRibbonMenuSeparator_3ffe7722076b4b4095ded8d021f0b9b6"
        Me.dnAdminSettingsSep3E.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAdminTemplatesManagerE
        '
        Me.cmdAdminTemplatesManagerE.Caption = "Templates Manager"
        Me.cmdAdminTemplatesManagerE.Id = "adxRibbonButton_ddf0e4ba2a87453e8656f24baef77cd5"
        Me.cmdAdminTemplatesManagerE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdAdminTemplatesManagerE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminTemplatesManagerE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAdminConfigureSettingsE
        '
        Me.cmdAdminConfigureSettingsE.Caption = "Advanced Options"
        Me.cmdAdminConfigureSettingsE.Id = "adxRibbonButton_a09ad99dde0f4ffaa4fd389c0659a57a"
        Me.cmdAdminConfigureSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdTemplatesE
        '
        Me.cmdTemplatesE.Caption = "Reply Templates"
        Me.cmdTemplatesE.Id = "adxRibbonButton_3f170896f1ea44e6850b3eb6ce02634d"
        Me.cmdTemplatesE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'sepMail00E
        '
        Me.sepMail00E.Id = "adxRibbonSeparator_ff2c23ae9a0f40b6a9279de944f9c48e"
        Me.sepMail00E.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'dnNewKBE
        '
        Me.dnNewKBE.Caption = "New Empty KB"
        Me.dnNewKBE.Dynamic = True
        Me.dnNewKBE.Id = "adxRibbonMenu_8f8459a290a742e59542f63be2f14749"
        Me.dnNewKBE.Image = 0
        Me.dnNewKBE.ImageList = Me.il32
        Me.dnNewKBE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnNewKBE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnNewKBE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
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
        Me.dnPublishToE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnPublishToE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnKBFolders
        '
        Me.dnKBFolders.Caption = "Navigate to KB Folder"
        Me.dnKBFolders.Dynamic = True
        Me.dnKBFolders.Id = "adxRibbonMenu_d458d539982b424fa4f83a662ebe544a"
        Me.dnKBFolders.Image = 4
        Me.dnKBFolders.ImageList = Me.il32
        Me.dnKBFolders.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnKBFolders.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnKBFolders.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReplyWithKBE2
        '
        Me.cmdReplyWithKBE2.Caption = "Reply with a KB"
        Me.cmdReplyWithKBE2.Id = "adxRibbonButton_6952adbd32f44c7180c9928a484a948e"
        Me.cmdReplyWithKBE2.Image = 3
        Me.cmdReplyWithKBE2.ImageList = Me.il32
        Me.cmdReplyWithKBE2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBE2.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.cmdReplyWithKBE2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'sepMail4E
        '
        Me.sepMail4E.Id = "adxRibbonSeparator_40d526798e5045f2a97bef8292331a88"
        Me.sepMail4E.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cbEnsureIDs
        '
        Me.cbEnsureIDs.Caption = "Ensure IDs"
        Me.cbEnsureIDs.Id = "adxRibbonButton_742f0628b22048da8fb0d81edef9dd08"
        Me.cbEnsureIDs.Image = 5
        Me.cbEnsureIDs.ImageList = Me.il32
        Me.cbEnsureIDs.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cbEnsureIDs.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.cbEnsureIDs.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnViews
        '
        Me.dnViews.Caption = "Current View"
        Me.dnViews.Dynamic = True
        Me.dnViews.Id = "adxRibbonMenu_7b2f97d5b6f84e20a2590dd13eb9382c"
        Me.dnViews.ImageMso = "WatchWindow"
        Me.dnViews.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnViews.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnViews.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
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
        Me.dnHelpPopup.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdHelpTopicsE
        '
        Me.cmdHelpTopicsE.Caption = "Help Topics"
        Me.cmdHelpTopicsE.Id = "adxRibbonButton_9fd55329620a4364a6ce9ceedeb80b4e"
        Me.cmdHelpTopicsE.ImageMso = "Help"
        Me.cmdHelpTopicsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdHelpTopicsE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdRegisterE
        '
        Me.cmdRegisterE.Caption = "License Information"
        Me.cmdRegisterE.Id = "adxRibbonButton_d94b5aa8e0f54e92b83dd2a9f3ad6447"
        Me.cmdRegisterE.ImageMso = "NeedPassword"
        Me.cmdRegisterE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdRegisterE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdVideoTourE
        '
        Me.cmdVideoTourE.Caption = "Video Tour"
        Me.cmdVideoTourE.Id = "adxRibbonButton_5d555d53af884b3790fa32743225da45"
        Me.cmdVideoTourE.ImageMso = "MovieFromFileInsert"
        Me.cmdVideoTourE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdVideoTourE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdCheckUpdate
        '
        Me.cmdCheckUpdate.Caption = "Check Update"
        Me.cmdCheckUpdate.Id = "adxRibbonButton_e7ffd99ccf6349fd943584f83ee68e11"
        Me.cmdCheckUpdate.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdCheckUpdate.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdKBSiteE
        '
        Me.cmdKBSiteE.Caption = "Knowledge Base"
        Me.cmdKBSiteE.Id = "adxRibbonButton_4db17c19c3ba45dfaa1ce2e53afc7e63"
        Me.cmdKBSiteE.ImageMso = "HyperlinkInsert"
        Me.cmdKBSiteE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdKBSiteE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdSupportSubscriptionE
        '
        Me.cmdSupportSubscriptionE.Caption = "Check validity of Support Subscription"
        Me.cmdSupportSubscriptionE.Id = "adxRibbonButton_e6a32e6822624da2b104a915f0c2c61d"
        Me.cmdSupportSubscriptionE.ImageMso = "HyperlinkInsert"
        Me.cmdSupportSubscriptionE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdSupportSubscriptionE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdProductPageE
        '
        Me.cmdProductPageE.Caption = "Visit the Product Home Page"
        Me.cmdProductPageE.Id = "adxRibbonButton_b75ba97573754782b5e0ab3a1c916e59"
        Me.cmdProductPageE.ImageMso = "HyperlinkInsert"
        Me.cmdProductPageE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdProductPageE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdAboutE
        '
        Me.cmdAboutE.Caption = "About"
        Me.cmdAboutE.Id = "adxRibbonButton_f175b5b8451f4c42bb085bbb8bfafecf"
        Me.cmdAboutE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAboutE.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'RibbonInspectorTab
        '
        Me.RibbonInspectorTab.Caption = "Personal KB"
        Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
        Me.RibbonInspectorTab.Id = "adxRibbonTab_a5588f1df7314f64b96be9727e538a51"
        Me.RibbonInspectorTab.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookMailRead
        '
        'RibbonInspectorTabGroup
        '
        Me.RibbonInspectorTabGroup.Caption = "Personal KB"
        Me.RibbonInspectorTabGroup.Controls.Add(Me.dnPublishToI)
        Me.RibbonInspectorTabGroup.Controls.Add(Me.cmdReplyWithKBI)
        Me.RibbonInspectorTabGroup.Id = "adxRibbonGroup_3ac0e582330c411aa8028d204da9e8fc"
        Me.RibbonInspectorTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.RibbonInspectorTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookMailRead
        '
        'dnPublishToI
        '
        Me.dnPublishToI.Caption = "Raise KB In..."
        Me.dnPublishToI.Dynamic = True
        Me.dnPublishToI.Id = "adxRibbonMenu_50a5077f9d4845a29dca681740fe488e"
        Me.dnPublishToI.Image = 2
        Me.dnPublishToI.ImageList = Me.il32
        Me.dnPublishToI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToI.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookMailRead
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReplyWithKBI
        '
        Me.cmdReplyWithKBI.Caption = "Reply with KB"
        Me.cmdReplyWithKBI.Id = "adxRibbonButton_fd30be5ca4fd4d22910cdc5d517fd85c"
        Me.cmdReplyWithKBI.Image = 3
        Me.cmdReplyWithKBI.ImageList = Me.il32
        Me.cmdReplyWithKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBI.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookMailRead
        Me.cmdReplyWithKBI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'FM
        '
        Me.FM.Items.Add(Me.KBForm)
        Me.FM.SetOwner(Me)
        '
        'KBForm
        '
        Me.KBForm.Cached = CType(2, AddinExpress.OL.ADXOlCachingStrategy)
        Me.KBForm.FormClassName = "PeldeNor.PersonalKBAddin.adxKBForm"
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
        Me.TKBSPContextMail.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdSepContext1
        '
        Me.cmdSepContext1.Id = "adxRibbonMenuSeparator_5ecbb63e271a4511ac71cbf4e7608be2"
        Me.cmdSepContext1.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'dnPublishToC
        '
        Me.dnPublishToC.Caption = "Raise KB In..."
        Me.dnPublishToC.Dynamic = True
        Me.dnPublishToC.Id = "adxRibbonMenu_56335a3ec7094a639a98de676eb73769"
        Me.dnPublishToC.Image = 0
        Me.dnPublishToC.ImageList = Me.il16
        Me.dnPublishToC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnPublishToC.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdReplyWithKBC
        '
        Me.cmdReplyWithKBC.Caption = "Reply with a KB"
        Me.cmdReplyWithKBC.Id = "adxRibbonButton_1abf9d77261f468e84209d208938dcaf"
        Me.cmdReplyWithKBC.Image = 1
        Me.cmdReplyWithKBC.ImageList = Me.il16
        Me.cmdReplyWithKBC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBC.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdSepContext3
        '
        Me.cmdSepContext3.Id = "adxRibbonMenuSeparator_8931967fd54940c1bd27bc18d09001b0"
        Me.cmdSepContext3.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'objExplorerRibbonContactTab
        '
        Me.objExplorerRibbonContactTab.Caption = "Personal KB"
        Me.objExplorerRibbonContactTab.Controls.Add(Me.objExplorerRibbonContactTabGroup)
        Me.objExplorerRibbonContactTab.Id = "adxRibbonTab_a149ec0a1afd48bf9107a8897d55e1d2"
        Me.objExplorerRibbonContactTab.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'objExplorerRibbonContactTabGroup
        '
        Me.objExplorerRibbonContactTabGroup.Caption = "Personal KB"
        Me.objExplorerRibbonContactTabGroup.Controls.Add(Me.cmdReplyWithKBEC)
        Me.objExplorerRibbonContactTabGroup.Controls.Add(Me.dnKBFoldersC)
        Me.objExplorerRibbonContactTabGroup.Id = "adxRibbonGroup_f459cddbbf4f4cb3a4dc29b585ef5973"
        Me.objExplorerRibbonContactTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objExplorerRibbonContactTabGroup.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cmdReplyWithKBEC
        '
        Me.cmdReplyWithKBEC.Caption = "Reply with a KB"
        Me.cmdReplyWithKBEC.Id = "adxRibbonButton_6d28d0fdde384db2b982a0c2054ae91f"
        Me.cmdReplyWithKBEC.Image = 3
        Me.cmdReplyWithKBEC.ImageList = Me.il32
        Me.cmdReplyWithKBEC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBEC.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.cmdReplyWithKBEC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnKBFoldersC
        '
        Me.dnKBFoldersC.Caption = "Navigate To"
        Me.dnKBFoldersC.Dynamic = True
        Me.dnKBFoldersC.Id = "adxRibbonMenu_503f1e3dee4742d49eb36a1b906a938d"
        Me.dnKBFoldersC.Image = 4
        Me.dnKBFoldersC.ImageList = Me.il32
        Me.dnKBFoldersC.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnKBFoldersC.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.dnKBFoldersC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objCompose
        '
        Me.objCompose.Caption = "Personal KB"
        Me.objCompose.Controls.Add(Me.AdxRibbonGroup1)
        Me.objCompose.Id = "adxRibbonTab_92fc828bc0594592880df5d0b52f3ff9"
        Me.objCompose.IdMso = "TabNewMailMessage"
        Me.objCompose.Ribbons = CType((AddinExpress.MSO.ADXRibbons.rbrOutlookMailCompose Or AddinExpress.MSO.ADXRibbons.rbrOutlookContact), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "Personal Knowledgebase"
        Me.AdxRibbonGroup1.Controls.Add(Me.cmdInsertKB)
        Me.AdxRibbonGroup1.Id = "adxRibbonGroup_861530cab45d4c2dbed14deccb799ebe"
        Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup1.InsertAfterIdMso = "GroupIncludeMainTab"
        Me.AdxRibbonGroup1.Ribbons = CType((AddinExpress.MSO.ADXRibbons.rbrOutlookMailCompose Or AddinExpress.MSO.ADXRibbons.rbrOutlookContact), AddinExpress.MSO.ADXRibbons)
        '
        'cmdInsertKB
        '
        Me.cmdInsertKB.Caption = "Insert a KB"
        Me.cmdInsertKB.Id = "adxRibbonButton_f8e861b034c441c4b59d3b9a54d66ed4"
        Me.cmdInsertKB.Image = 3
        Me.cmdInsertKB.ImageList = Me.il32
        Me.cmdInsertKB.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdInsertKB.Ribbons = CType((AddinExpress.MSO.ADXRibbons.rbrOutlookMailCompose Or AddinExpress.MSO.ADXRibbons.rbrOutlookContact), AddinExpress.MSO.ADXRibbons)
        Me.cmdInsertKB.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objExplorerContextual
        '
        Me.objExplorerContextual.Caption = "Personal KB"
        Me.objExplorerContextual.Context = "Outlook.TabComposeTools"
        Me.objExplorerContextual.Controls.Add(Me.objExplorerContextualGroup)
        Me.objExplorerContextual.Id = "adxRibbonTab_ccc01c24617b41b5b04decea19b2d506"
        Me.objExplorerContextual.IdMso = "TabMessage"
        Me.objExplorerContextual.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'objExplorerContextualGroup
        '
        Me.objExplorerContextualGroup.Caption = "Personal Knowledgebase"
        Me.objExplorerContextualGroup.Controls.Add(Me.cbInsertKBContextual)
        Me.objExplorerContextualGroup.Id = "adxRibbonGroup_1bbf10206e5a4b56924d95636db26781"
        Me.objExplorerContextualGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objExplorerContextualGroup.InsertAfterIdMso = "GroupIncludeMainTab"
        Me.objExplorerContextualGroup.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        '
        'cbInsertKBContextual
        '
        Me.cbInsertKBContextual.Caption = "Insert KB"
        Me.cbInsertKBContextual.Id = "adxRibbonButton_b476df8356ee467cafe5a5193b8dd51b"
        Me.cbInsertKBContextual.Image = 3
        Me.cbInsertKBContextual.ImageList = Me.il32
        Me.cbInsertKBContextual.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cbInsertKBContextual.Ribbons = AddinExpress.MSO.ADXRibbons.rbrOutlookExplorer
        Me.cbInsertKBContextual.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Personal KB Add-in"
        Me.Description = "Personal KnowledgeBase for Outlook Add-in"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

    'NOTE: The following procedure is required by Add-in Express
    'Do not modify it.
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        ADXAddinModule.ADXRegister(t)
    End Sub

    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()

    End Sub

#End Region

    Public Sub New()
        MyBase.New()

        System.Windows.Forms.Application.EnableVisualStyles()

        'This call is required by the Add-in Express Add-in Module.
        'Do not remove it.
        InitializeComponent()

        AddHandler adxOutlookEvents.ExplorerFolderSwitch, AddressOf adxOutlookEvents_ExplorerFolderSwitch
    End Sub

    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    Public ReadOnly Property OutlookApp() As Microsoft.Office.Interop.Outlook._Application
        Get
            Return CType(HostApplication, Microsoft.Office.Interop.Outlook._Application)
        End Get
    End Property

    Private Sub SetExplorerButtonsLicenseVisibility()
10:     On Error GoTo L0

        'TEAM SETTINGS
260:    dnAdminSettingsE.Caption = LANG_TEAM_SETTINGS

        'PUBLISH
280:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
290:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
300:    dnPublishToC.SuperTip = LANG_RAISE_TO_TT
310:    dnPublishToE.SuperTip = LANG_RAISE_TO_TT

        'TEAM SETTINGS - ADMIN
330:    cmdAdminProblemsListE.Caption = LANG_PROBLEMS_LIST
340:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
360:    cmdAdminCustomFieldsE.Caption = LANG_CUSTOM_FIELDS
370:    cmdAdminTemplatesManagerE.Caption = LANG_TEMPLATES_MANAGER
380:    cmdAdminConfigureSettingsE.Caption = LANG_ADVANCED_OPTIONS
420:    cmdTemplatesE.Caption = LANG_REPLY_TEMPLATES

        'LISTS
440:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
450:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
460:    cmdReplyWithKBC.Caption = LANG_REPLY_WITH_KB

        'HELP SETTINGS
490:    dnHelpPopup.Caption = LANG_HELP
500:    cmdHelpTopicsE.Caption = LANG_HELP_TOPICS
510:    cmdRegisterE.Caption = LANG_LICENSE_INFORMATION
520:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
530:    cmdProductPageE.Caption = LANG_VISIT_PAGE
540:    cmdAboutE.Caption = LANG_ABOUT
550:    cmdCheckUpdate.Caption = LANG_CHECK_UPDATE

560:    cmdSupportSubscriptionE.Caption = LANG_CHECK_SUPPORT_SUBSCRIPTION

570:    cmdKBSiteE.Caption = LANG_KNOWLEDGE_BASE

590:    Exit Sub
L0:
600:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
    End Sub


    Public Function GetSelectedViewImage(ViewName As String) As String
10:     On Error GoTo L0

20:     If ViewName = SelectedViewID And Not SelectedViewID = "" Then
30:         GetSelectedViewImage = "AcceptTask"
40:     Else
50:         GetSelectedViewImage = ""
60:     End If
70:     Exit Function
L0:
80:     subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")
    End Function

    Private Sub ExecuteNavigateKBFolderRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ExecuteNavigateKBFolder(sender)
    End Sub

    Private Sub ExecuteNewEmptyKBRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ExecuteNewEmptyKB(sender)
    End Sub

    Private Sub ExecuteNewEmptyKB(sender As Object)

10:     On Error Resume Next


30:     Dim cmdCB As AddinExpress.MSO.ADXRibbonButton = sender

        Dim strFolderPath As String
40:     strFolderPath = cmdCB.SuperTip

50:     If strFolderPath <> "" Then

60:         AddNewEmptyToKBFolde(strFolderPath)

70:     End If

80:     Err.Clear()
90:     Exit Sub
    End Sub


    Private Sub ExecuteNavigateKBFolder(sender As Object)

10:     On Error Resume Next


30:     Dim cmdCB As AddinExpress.MSO.ADXRibbonButton = sender

        Dim strFolderPath As String
40:     strFolderPath = cmdCB.SuperTip

50:     If strFolderPath <> "" Then

60:         NavigateToKBFolder_Ribbon(strFolderPath)

70:     End If

80:     Err.Clear()
90:     Exit Sub
    End Sub

    Private Sub ExecuteListsExplorerRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ExecuteListsExplorer(True, sender)
    End Sub

    Private Sub ExecuteListsInspectorRibbon(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
        ExecuteListsExplorer(False, sender)
    End Sub

    Private Sub ExecuteListsExplorer(blnExplorer As Boolean, sender As Object)

10:     On Error Resume Next
30:     Dim ribBtn As AddinExpress.MSO.ADXRibbonButton = sender
        Dim strCurrentID As String
40:     strCurrentID = ribBtn.SuperTip
50:     If strCurrentID <> "" Then

60:         PublishItems_Ribbon(blnExplorer, strCurrentID)
70:     End If

80:     Err.Clear()
90:     Exit Sub
    End Sub

    Private Sub AddinModule_AddinFinalize(sender As Object, e As System.EventArgs) Handles Me.AddinFinalize

        On Error Resume Next

10:     subEnd()

        subEndClient()

        Err.Clear()
    End Sub

    Private Sub AddinModule_AddinInitialize(sender As Object, e As System.EventArgs) Handles Me.AddinInitialize

        On Error GoTo L0
30:     objAddinInstance = CurrentInstance

40:     oua = CType(Me.OutlookApp, Microsoft.Office.Interop.Outlook.Application)
50:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")

70:     intOutlookVersion = OutlookVersion2(CObj(Me.OutlookApp))

90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinInitialize", "")
    End Sub

    Private Sub AddinModule_AddinStartupComplete(sender As Object, e As System.EventArgs) Handles Me.AddinStartupComplete
50:     On Error GoTo L0
3001:   objTeamSettings = New cTeamSettings
3101:   objTeamSettings.ReadSettingsFromRegistry()

60:     fSilentForm.TopMost = True
70:     fSilentForm.Show()
80:     fSilentForm.timerStartup.Enabled = True
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinStartupComplete", "")
    End Sub

    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles Me.OnRibbonBeforeCreate
10:     On Error GoTo L0

20:     InspectorRibbonPlacement = CInt(ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0"))
30:     intUseDedicatedRibbonTabInspector = CInt(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0"))
40:     intUseDedicatedRibbonTabExplorer = CInt(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0"))
50:     ExplorerRibbonPlacement = CInt(ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0"))

60:     ContextMenuOnTop = CInt(ReadSettingFromRegistry("", "intContextMenuOnTop", "1"))

70:     If ContextMenuOnTop <> 0 Then
80:         cmdSepContext1.InsertBeforeId = "Copy"
90:         dnPublishToC.InsertBeforeId = "Copy"
100:        cmdReplyWithKBC.InsertBeforeId = "Copy"
110:        cmdSepContext3.InsertBeforeId = "Copy"
120:    End If

130:    If intUseDedicatedRibbonTabExplorer = 0 Then
140:        objExplorerRibbonTab.IdMso = "TabMail"
150:        If ExplorerRibbonPlacement = 0 Then
160:            objExplorerRibbonTabGroup.InsertBeforeIdMso = "GroupMailNew"
170:        Else
180:            objExplorerRibbonTabGroup.InsertBeforeIdMso = ""
190:        End If
200:        objExplorerRibbonContactTab.IdMso = "TabContacts"
210:        If ExplorerRibbonPlacement = 0 Then
220:            objExplorerRibbonContactTabGroup.InsertBeforeIdMso = "GroupContactsNew"
230:        Else
240:            objExplorerRibbonContactTabGroup.InsertBeforeIdMso = ""
250:        End If
260:    Else
270:        objExplorerRibbonTab.IdMso = ""
280:        If ExplorerRibbonPlacement = 0 Then
290:            objExplorerRibbonTab.InsertBeforeIdMso = "TabMail"
300:        Else
310:            objExplorerRibbonTab.InsertBeforeIdMso = ""
320:        End If
330:        objExplorerRibbonContactTab.IdMso = ""
340:        If ExplorerRibbonPlacement = 0 Then
350:            objExplorerRibbonContactTab.InsertBeforeIdMso = "TabContacts"
360:        Else
370:            objExplorerRibbonContactTab.InsertBeforeIdMso = ""
380:        End If
390:    End If

400:    objExplorerRibbonTabGroup.Caption = "Personal Knowledgebase" & " (" & fncAppVersion() & ")"

410:    objExplorerRibbonContactTabGroup.Caption = "Personal Knowledgebase"


420:    RibbonInspectorTabGroup.Caption = "Personal Knowledgebase" & " (" & fncAppVersion() & ")"


430:    Exit Sub
L0:
440:    subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub


    Private Function GetSubtitutedCaption(strRaw As String, ByVal TicketID As Integer, ByVal strListName As String, ByVal strSiteURL As String) As String
        Dim strCaption As String
        strCaption = Replace(strRaw, "[KB_ID]", TicketID)
        strCaption = Replace(strCaption, "[LIST_NAME]", strListName)
        strCaption = Replace(strCaption, "[LIST_URL]", strSiteURL)
        GetSubtitutedCaption = strCaption
    End Function

    Private Sub adxOutlookEvents_NewInspector(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo L0


20:     Dim Item As Object
        Dim strMsgClass As String

30:     Item = inspector.CurrentItem
40:     If Not Item Is Nothing Then
50:         strMsgClass = UCase(Item.MessageClass)

60:         If IsSupportedMailMessageClass(CObj(strMsgClass)) Then
70:             If intUseDedicatedRibbonTabInspector = 0 Then
80:                 RibbonInspectorTab.IdMso = "TabReadMessage"
90:                 If InspectorRibbonPlacement = 0 Then
100:                    If intOutlookVersion >= 12 Then
110:                        RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupRespond"
120:                    Else
130:                        RibbonInspectorTabGroup.InsertBeforeIdMso = "GroupMailDelete"
140:                    End If
150:                Else
160:                    RibbonInspectorTabGroup.InsertBeforeIdMso = ""
170:                End If
180:            End If

190:            dnPublishToI.Caption = LANG_RAISE_TICKET_IN
200:            dnPublishToI.SuperTip = LANG_RAISE_TO_TT


220:            cmdReplyWithKBI.Caption = LANG_REPLY_WITH_KB
240:        End If
250:        ReleaseCOM(Item)

260:    End If

270:    Exit Sub
L0:
280:    subGlobalErrorHandler(Err, Erl, "Addin.NewInspector", "")

    End Sub

    Private Sub dnPublishToE_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub

    Private Sub dnPublishToC_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToC.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub

    Private Sub dnPublishToI_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", False)
    End Sub

    Private Sub dnKBFolders_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnKBFolders.OnCreate
        ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderE", False)
    End Sub
    Private Sub dnKBFoldersC_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnKBFoldersC.OnCreate
        ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderContactE", True)
    End Sub
    Private Sub dnNewKBE_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnNewKBE.OnCreate
        ListAllKBFoldersInDropDownRibbonNewKB(e, "cmdRibbonButtonNewKBFolderE")
    End Sub
    Private Sub ListAllKBFoldersInDropDownRibbonNewKB(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, strName As String)
10:     On Error GoTo L0

20:     Dim cmdCB As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim MyList As cConfiguredList
40:     Dim lists As cConfiguredLists
50:     Dim i As Integer
60:     Dim lngListsCount As Integer = 0
80:     e.Clear()

90:     If objTeamSettings Is Nothing Then Exit Sub
100:    lists = objTeamSettings.objConfiguredListsMail

110:    i = 0
120:    On Error GoTo L0
130:    lngListsCount = lists.DicList.Count

140:    If lngListsCount > 0 Then
150:        For Each MyList In lists.DicList.Values
160:            If MyList Is Nothing Then Exit For
170:            i = i + 1

                Dim strKey As String
180:            strKey = MyList.FolderPath
190:            cmdCB = New AddinExpress.MSO.ADXRibbonButton(Me.components)

200:            With cmdCB
210:                .Caption = MyList.DisplayName
220:                .ImageList = il16
230:                .Image = 2


240:                .Id = strName & CStr(i)
250:                .SuperTip = strKey
260:                .Description = "Generate new KB article in KB Folder '" & MyList.FolderPath

270:            End With
                AddHandler cmdCB.OnClick, AddressOf ExecuteNewEmptyKBRibbon
280:            e.AddControl(cmdCB)

290:        Next

300:    End If

310:    If lngListsCount > 0 Then
320:        dnNewKBE.Visible = True
330:    Else
340:        dnNewKBE.Visible = False
350:    End If
360:    CType(dnNewKBE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
370:    CType(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
380:    CType(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
390:    Exit Sub

L0:
400:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllKBFoldersInDropDownRibbon", "")
    End Sub
    Private Sub ListAllKBFoldersInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, strName As String, Optional blnContactFolder As Boolean = False)
10:     On Error GoTo L0

20:     Dim cmdCB As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim MyList As cConfiguredList
40:     Dim lists As cConfiguredLists
50:     Dim i As Integer
60:     Dim lngListsCount As Integer = 0
80:     e.Clear()


90:     lists = objTeamSettings.objConfiguredListsMail

100:    i = 0
110:    On Error GoTo L0
120:    lngListsCount = lists.DicList.Count

130:    If lngListsCount > 0 Then
140:        For Each MyList In lists.DicList.Values
150:            If MyList Is Nothing Then Exit For
160:            i = i + 1

                Dim strKey As String
170:            strKey = MyList.FolderPath
180:            cmdCB = New AddinExpress.MSO.ADXRibbonButton(Me.components)

190:            With cmdCB
200:                .Caption = MyList.DisplayName
210:                .ImageList = il16
220:                .Image = 2


230:                .Id = strName & CStr(i)
240:                .SuperTip = strKey
250:                .Description = "Navigate to the KB Folder '" & MyList.FolderPath

260:            End With
                AddHandler cmdCB.OnClick, AddressOf ExecuteNavigateKBFolderRibbon
270:            e.AddControl(cmdCB)

280:        Next

290:    End If
300:    If Not blnContactFolder Then
310:        If lngListsCount > 0 Then
320:            dnKBFolders.Visible = True
330:        Else
340:            dnKBFolders.Visible = False
350:        End If
360:        CType(dnKBFolders, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
370:        CType(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
380:        CType(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
390:    Else
400:        If lngListsCount > 0 Then
410:            dnKBFoldersC.Visible = True
420:        Else
430:            dnKBFoldersC.Visible = False
440:        End If
450:        CType(dnKBFoldersC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
460:        CType(objExplorerRibbonContactTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
470:        CType(objExplorerRibbonContactTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
480:    End If
490:    Exit Sub

L0:
500:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllKBFoldersInDropDownRibbon", "")
    End Sub


    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, strName As String, blnExplorer As Boolean)
10:     On Error GoTo L0

20:     Dim cmdCB As AddinExpress.MSO.ADXRibbonButton = Nothing

40:     Dim MyList As cConfiguredList
50:     Dim lists As cConfiguredLists
        Dim i As Integer

70:     e.Clear()


80:     lists = objTeamSettings.objConfiguredListsMail

90:     i = 0
100:    On Error GoTo L0
        Dim lngListsCount As Integer = lists.DicList.Count
110:    If lngListsCount > 0 Then


120:        For Each MyList In lists.DicList.Values
130:            If MyList Is Nothing Then Exit For
140:            i = i + 1

                Dim strKey As String


150:            strKey = GetKeyFromConfiguredListObject(MyList)
160:            cmdCB = New AddinExpress.MSO.ADXRibbonButton(Me.components)

170:            With cmdCB
180:                .Caption = MyList.DisplayName
190:                .ImageList = il16
                    .Image = 2


200:                .Id = strName & CStr(i)
210:                .SuperTip = strKey
220:                .Description = "Create KBs from the selected mails under the KB Folder '" & MyList.FolderPath

230:            End With
                If blnExplorer Then
240:                AddHandler cmdCB.OnClick, AddressOf ExecuteListsExplorerRibbon
250:            Else
260:                AddHandler cmdCB.OnClick, AddressOf ExecuteListsInspectorRibbon
270:            End If

280:            e.AddControl(cmdCB)

290:        Next

300:    End If

310:    If blnExplorer Then
320:        If lngListsCount > 0 Then
330:            dnPublishToE.Visible = True
340:            dnPublishToC.Visible = True
350:        Else
360:            dnPublishToE.Visible = False
370:            dnPublishToC.Visible = False
380:        End If
            CType(dnPublishToE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
            CType(dnPublishToC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

450:        CType(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
460:        CType(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
470:    Else

480:        If lngListsCount > 0 Then
490:            dnPublishToI.Visible = True
500:        Else
510:            dnPublishToI.Visible = False
520:        End If
            CType(dnPublishToI, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()


580:        CType(RibbonInspectorTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
590:        CType(RibbonInspectorTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
600:    End If
610:    Exit Sub

L0:
620:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub



    Private Sub cmdAdminConfigureCommonListsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminConfigureCommonListsE.OnClick
        subLoadSectionAdmin(eAdminSections.adminConfigureLists)
    End Sub
    Private Sub cmdAdminProblemsListE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
        subLoadSectionAdmin(eAdminSections.adminProblems)
    End Sub
    Private Sub cmdAdminCustomFieldsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
        subLoadSectionAdmin(eAdminSections.adminFields)
    End Sub
    Private Sub cmdAdminTemplatesManagerE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
        subLoadSectionAdmin(eAdminSections.adminTemplates)
    End Sub
    Private Sub cmdAdminConfigureSettingsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAdminConfigureSettingsE.OnClick
        subLoadSectionAdmin(eAdminSections.adminOptions)
    End Sub
    Private Sub cmdTemplatesE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdTemplatesE.OnClick
        subLoadSectionAdmin(eAdminSections.adminReplyTemplates)
    End Sub

    Private Sub cmdHelpTopicsE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdHelpTopicsE.OnClick
        OpenHelpManual()
    End Sub

    Private Sub cmdRegisterE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdRegisterE.OnClick
        ShowRegister()
    End Sub

    Private Sub cmdVideoTourE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdVideoTourE.OnClick
        subVideoTours()
    End Sub
    Private Sub cmdProductPageE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdProductPageE.OnClick
        subVisitProductPage()
    End Sub

    Private Sub cmdAboutE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdAboutE.OnClick
        showAboutDialog()
    End Sub

    Public Sub InvalidateRibbon()

10:     On Error Resume Next

20:     objSelectedItem = Nothing

60:     Err.Clear()

70:     On Error GoTo L0

        'EMAIL TOOLBAR
80:     CType(dnPublishToE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        CType(dnPublishToC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        CType(dnKBFolders, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        CType(dnKBFoldersC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        CType(dnNewKBE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

90:     CType(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

100:    If Not RibbonInspectorTab Is Nothing Then
110:        CType(RibbonInspectorTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
120:    End If


160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")

    End Sub

    Private Sub objExplorerRibbonTab_PropertyChanging(sender As Object, e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objExplorerRibbonTab.PropertyChanging
10:     On Error GoTo L0


50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Addin.objExplorerRibbonTab_PropertyChanging", "")
    End Sub

    Private Sub cmdReplyWithKBI_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBI.OnClick
        ReplyEmailWithKB(False)
    End Sub
    Private Sub cmdCheckUpdate_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdCheckUpdate.OnClick
        subCheckUpgrade(False)
    End Sub
    Private Sub adxOutlookEvents_InspectorClose(sender As Object, inspector As Object, folderName As String) Handles adxOutlookEvents.InspectorClose
10:     On Error GoTo L0
20:     Dim strEntryID As String = ""

40:     Dim Item As Microsoft.Office.Interop.Outlook.MailItem = Nothing

50:     Dim objDraftFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

60:     Dim objParent As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

70:     On Error Resume Next

80:     Item = inspector.currentitem
90:     If Not Item Is Nothing Then
100:        strEntryID = Item.EntryID
110:        If strEntryID <> "" Then

120:            objDraftFolder = ounCurrNameSpace.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderDrafts)
130:            objParent = CType(Item.Parent, Microsoft.Office.Interop.Outlook.MAPIFolder)

140:            If objParent.EntryID = objDraftFolder.EntryID And objParent.StoreID = objDraftFolder.StoreID Then
                    Dim strClass As String
150:                strClass = Item.BillingInformation

160:                If strClass = "PKB_REPLY" Then
170:                    On Error GoTo L0
                        If Not Item.Saved Then

180:                        If Not Item.Sent Then
190:                            If Not dicDraftMailsToDelete.ContainsKey(strEntryID) Then
200:                                dicDraftMailsToDelete.Add(strEntryID, strEntryID)
                                    fSilentForm.timerDraftMonitor.Enabled = True
220:                            End If

230:                            Item = Nothing
240:                        End If

                        End If

250:                End If
260:            End If
270:            objDraftFolder = Nothing
280:            objParent = Nothing

290:        End If
            ReleaseCOM(Item)

300:    End If
310:    Exit Sub
L0:
320:    subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_InspectorClose", "")
    End Sub

    Public Sub setKBFormLayOut(intLayout As Integer)

10:     On Error Resume Next

20:     If intLayout = 0 Then
30:         KBForm.InspectorLayout = CType(4, ADXOlInspectorLayout)
40:     Else
50:         KBForm.InspectorLayout = CType(3, ADXOlInspectorLayout)
60:     End If

70:     Err.Clear()
    End Sub
    Public Function getKBFormLayOut() As Integer

10:     On Error Resume Next

20:     Dim intLayout As Integer = 0

30:     If KBForm.InspectorLayout = CType(4, ADXOlInspectorLayout) Then
40:         intLayout = 0
50:     Else
60:         intLayout = 1
70:     End If


80:     Return intLayout
    End Function

    Private Sub cmdReplyWithKBC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBC.OnClick
        ReplyEmailWithKB(True)
    End Sub
    Private Sub cmdKBSiteE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdKBSiteE.OnClick
        subKBSite()
    End Sub
    Private Sub cmdSupportSubscriptionE_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
        subCheckSupportSubscription()
    End Sub
    Private Sub cmdReplyWithKBE2_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBE2.OnClick
        ReplyEmailWithKB(True)
    End Sub
    Private Sub cmdReplyWithKBEC_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdReplyWithKBEC.OnClick
        ReplyEmailWithKB(True)
    End Sub

    Private Sub dnViews_OnCreate(sender As Object, e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnViews.OnCreate
        ListAllViewsInDropDownRibbon(e, "cmdRibbonButtonViewsE")

    End Sub
    Private Sub ListAllViewsInDropDownRibbon(ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, strName As String)
10:     On Error GoTo L0

20:     Dim objCV As Microsoft.Office.Interop.Outlook.View = Nothing
30:     Dim i As Integer = 0
40:     Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing
50:     Dim cmdSPB As AddinExpress.MSO.ADXRibbonButton = Nothing
60:     Dim blnAllowedView As Boolean = False
70:     Dim objCurrentExplorer As Microsoft.Office.Interop.Outlook.Explorer = Nothing

80:     Dim cmdSPB1 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton
90:     Dim cmdSPB2 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton
100:    Dim cmdSPB3 As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton
110:    Dim ctrlGoToView As AddinExpress.MSO.ADXRibbonButton = New AddinExpress.MSO.ADXRibbonButton
220:    Dim cmdSepViews As AddinExpress.MSO.ADXRibbonMenuSeparator = New AddinExpress.MSO.ADXRibbonMenuSeparator

230:    e.Clear()
240:    On Error Resume Next

250:    objCurrentExplorer = oua.ActiveExplorer()
260:    objFolder = objCurrentExplorer.CurrentFolder
270:    If objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olMailItem Or objFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
280:        blnAllowedView = True
290:    End If
300:    If Not blnAllowedView Then Exit Sub
310:    Err.Clear()

320:    On Error GoTo L0
330:    If Not objFolder Is Nothing Then
340:        With cmdSPB1
350:            .Id = "cmdDefinedView1"
360:            .ImageMso = GetSelectedViewImage("KB Articles ID")
370:            .Caption = "KB Articles ID"
380:            AddHandler cmdSPB1.OnClick, AddressOf ExecuteView
390:            e.AddControl(cmdSPB1)
400:        End With

410:        With cmdSPB2
420:            .Id = "cmdDefinedView2"
430:            .ImageMso = GetSelectedViewImage("Categories and Types")
440:            .Caption = "Categories and Types"
450:            AddHandler cmdSPB2.OnClick, AddressOf ExecuteView
460:            e.AddControl(cmdSPB2)
470:        End With

480:        With cmdSPB3
490:            .Id = "cmdDefinedView3"
500:            .ImageMso = GetSelectedViewImage("Authors")
510:            .Caption = "Authors"
520:            AddHandler cmdSPB3.OnClick, AddressOf ExecuteView
530:            e.AddControl(cmdSPB3)
540:        End With

550:        With ctrlGoToView
560:            .Id = "cmdDefinedView4"
570:            .ImageMso = GetSelectedViewImage("KB Articles Status")
580:            .Caption = "KB Articles Status"
590:            AddHandler ctrlGoToView.OnClick, AddressOf ExecuteView
600:            e.AddControl(ctrlGoToView)
610:        End With

1320:       With cmdSepViews
1330:           .Id = "cmdSep1234"
1340:           e.AddControl(cmdSepViews)
1350:       End With

1410:       For Each objCV In objFolder.Views

1420:           If Not objViewList.dicList.ContainsKey(objCV.Name) Then
1430:               i = i + 1

1440:               cmdSPB = New AddinExpress.MSO.ADXRibbonButton
1450:               With cmdSPB
1460:                   .Id = strName & CStr(i)
1470:                   .ImageMso = GetSelectedViewImage(objCV.Name)
1480:                   .Caption = objCV.Name
1490:                   AddHandler cmdSPB.OnClick, AddressOf ExecuteView
1500:                   e.AddControl(cmdSPB)
1510:               End With
                End If

1520:       Next

1530:       objCV = Nothing

1540:   End If

1550:   objFolder = Nothing
1560:   If intOutlookVersion > 14 Then ReleaseCOM(objCurrentExplorer)
1570:   objCurrentExplorer = Nothing

1580:   Exit Sub
L0:
1590:   subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllViewsInDropDownRibbon", "")
    End Sub

    Private Sub ExecuteView(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean)
10:     On Error GoTo L0
20:     Dim cmdSPB As AddinExpress.MSO.ADXRibbonButton = sender
30:     Dim objCurrentExplorer As Object = Nothing
40:     objCurrentExplorer = oua.ActiveExplorer
50:     Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = objCurrentExplorer.CurrentFolder
60:     If objFolder Is Nothing Then Exit Sub

70:     If Not cmdSPB Is Nothing Then

            Dim strViewName As String

80:         strViewName = cmdSPB.Caption

90:         If InStr(cmdSPB.Id, "cmdDefinedView") > 0 Then
100:            LoadView(objFolder, strViewName)
110:        Else
120:            strViewName = cmdSPB.Caption

130:            objCurrentExplorer.CurrentView = strViewName
140:        End If
150:        Dim objCtrl As Object = Nothing

160:        If dnViews.Controls.Count > 0 Then

170:            For Each objCtrl In dnViews.Controls
180:                If Not TypeOf objCtrl Is AddinExpress.MSO.ADXRibbonMenuSeparator Then
190:                    objCtrl.ImageMso = ""
200:                End If
210:            Next
220:        End If
230:        cmdSPB.ImageMso = "AcceptTask"
            SelectedViewID = strViewName

240:        CType(dnViews, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
250:    End If
260:    objFolder = Nothing

280:    objCurrentExplorer = Nothing

290:    Exit Sub
L0:
300:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteView", "")
    End Sub

    Private Sub cbEnsureIDs_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cbEnsureIDs.OnClick

10:     On Error GoTo L0
20:     Dim objCurrentExplorer As Object = Nothing
30:     Dim objFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing

40:     objCurrentExplorer = oua.ActiveExplorer
50:     objFolder = objCurrentExplorer.CurrentFolder

60:     If Not objFolder Is Nothing Then

            Dim strF As String
80:         strF = objFolder.FolderPath


90:         On Error GoTo L0
            ProcessKBAction(eAdminSections.adminEnsureIDs, objFolder, "", "")

130:    End If

140:    objFolder = Nothing
150:    Exit Sub

L0:
160:    subGlobalErrorHandler(Err, Erl, "Addin.cbEnsureIDs_OnClick", "")
    End Sub

    Private Sub cmdInsertKB_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cmdInsertKB.OnClick
        ReplyEmailWithKB(False)
    End Sub

    Private Sub cbInsertKBContextual_OnClick(sender As Object, control As AddinExpress.MSO.IRibbonControl, pressed As Boolean) Handles cbInsertKBContextual.OnClick
10:     On Error GoTo L0
20:     If strInlineEntryID <> "" And strInlineStoreID <> "" Then
30:         ReplyEmailWithKBContextual(strInlineEntryID, strInlineStoreID)
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Main.cbInsertKBContextual_OnClick", "")
    End Sub
    Private Sub adxOutlookEvents_ExplorerInlineResponseEx(sender As Object, itemObject As Object, sourceObject As Object) Handles adxOutlookEvents.ExplorerInlineResponseEx

    End Sub

    Private Sub adxOutlookEvents_ExplorerInlineResponse(sender As Object, itemObject As Object) Handles adxOutlookEvents.ExplorerInlineResponse
10:     On Error GoTo L0

20:     strInlineEntryID = itemObject.EntryID
30:     strInlineStoreID = ""

40:     If strInlineEntryID = "" Then
50:         itemObject.Save()
60:         strInlineEntryID = itemObject.EntryID
70:     End If
80:     If strInlineEntryID <> "" Then
90:         strInlineStoreID = itemObject.Parent.StoreID
100:    End If


110:    Exit Sub
L0:
120:    subGlobalErrorHandler(Err, Erl, "AddinModule.adxOutlookEvents_ExplorerInlineResponse", "")
    End Sub

    Private Sub adxOutlookEvents_ExplorerInlineResponseClose(sender As Object, e As EventArgs) Handles adxOutlookEvents.ExplorerInlineResponseClose
        strInlineEntryID = ""
        strInlineStoreID = ""
    End Sub

    Private Sub adxOutlookEvents_ExplorerInlineResponseCloseEx(sender As Object, sourceObject As Object) Handles adxOutlookEvents.ExplorerInlineResponseCloseEx
        strInlineEntryID = ""
        strInlineStoreID = ""

    End Sub


    Private Sub FM_OnInitialize() Handles FM.OnInitialize
        FM.GetType().InvokeMember("currentViewID", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
    End Sub
End Class
