' Outlook add-in module built on Add-in Express. InitializeComponent creates the ribbon tabs,
' menus, mail context menu, image lists and the KB form manager. OnRibbonBeforeCreate then moves
' those controls from registry settings before Office builds the ribbon. The dynamic menus rebuild
' their buttons each time they open from objTeamSettings.objConfiguredListsMail, and each button
' keeps its list key in SuperTip so a shared click handler can read it back. Startup fills the
' global Outlook references, then loads team settings and starts the silent form's timer.
' Inspector-close and inline-response events track draft and inline reply items through module
' fields and a shared dictionary.
Imports Microsoft.Office.Core
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports PeldeNor.PersonalKBSPHelper
<System.Runtime.InteropServices.GuidAttribute("9AB787CB-3AB5-9153-BF1E-4004D2BC96CF"), System.Runtime.InteropServices.ProgIdAttribute("PersonalKBSPAddin.AddinModule")> _
Partial Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule
    ''' <summary>
    ''' EntryID of the inline reply open in the explorer. ExplorerInlineResponse sets it and both
    ''' close events reset it to "", so cbInsertKBContextual acts only while an inline reply is
    ''' open.
    ''' </summary>
    Dim strInlineEntryID As String = ""
    ''' <summary>
    ''' StoreID of the inline reply's parent folder. It is set only when an EntryID was obtained, so
    ''' both values are either filled together or empty.
    ''' </summary>
    Dim strInlineStoreID As String = ""
    Friend WithEvents objExplorerRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objExplorerRibbonTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents RibbonInspectorTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents dnAdminSettingsE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnAdminSettingsSep1E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureCommonListsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep2E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminProblemsListE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminCustomFieldsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAdminTemplatesManagerE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnAdminSettingsSep3E As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdAdminConfigureSettingsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdTemplatesE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents sepMail00E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents dnPublishToE As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents dnHelpPopup As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdHelpTopicsE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdRegisterE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdVideoTourE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdProductPageE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdAboutE As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' 16-pixel image list keyed newKB, replyKB, folder. The context-menu controls pick from it by
    ''' index through Image = 0 and 1.
    ''' </summary>
    Friend WithEvents il16 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' 32-pixel image list with keys at indexes 0 to 5, read by Image numbers on the large buttons.
    ''' For example, Image = 3 on the reply and insert buttons resolves to "replyEmailKB", and Image
    ''' = 5 on dnKBFolders resolves to "site". Reordering its keys changes every icon that uses it.
    ''' </summary>
    Friend WithEvents il32 As System.Windows.Forms.ImageList
    Friend WithEvents RibbonInspectorTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents dnPublishToI As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdReplyWithKBI As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents adxOutlookEvents As AddinExpress.MSO.ADXOutlookAppEvents
    ''' <summary>
    ''' A value of 0 adds the explorer group into Outlook's built-in mail and contact tabs. Any
    ''' other value gives them their own tab. OnRibbonBeforeCreate loads it from the registry.
    ''' </summary>
    Public intUseDedicatedRibbonTabExplorer As Integer = 0
    ''' <summary>
    ''' A value of 0 adds the inspector group into the built-in TabReadMessage. NewInspector checks
    ''' it each time a supported mail item opens.
    ''' </summary>
    Public intUseDedicatedRibbonTabInspector As Integer = 0
    ''' <summary>
    ''' A value of 0 inserts the inspector group before a named built-in group. Any other value
    ''' leaves InsertBeforeIdMso empty, so the ribbon uses its default position.
    ''' </summary>
    Public InspectorRibbonPlacement As Int32 = 0
    ''' <summary>
    ''' A value of 0 places the explorer group or tab before a named built-in group or tab. Any
    ''' other value clears the anchor.
    ''' </summary>
    Public ExplorerRibbonPlacement As Int32 = 0
    ''' <summary>
    ''' Starts at 1 and is reloaded from the registry value "intContextMenuOnTop". Any nonzero value
    ''' anchors the four context-menu items before the built-in "Copy" entry.
    ''' </summary>
    Public ContextMenuOnTop As Int32 = 1
    Friend WithEvents cmdCheckUpdate As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Add-in Express forms manager. Its only item is KBForm, and FM_OnInitialize changes one of
    ''' its private fields when it starts.
    ''' </summary>
    Private WithEvents FM As AddinExpress.OL.ADXOlFormsManager
    ''' <summary>
    ''' Hosts the adxKBForm class inside inspectors whose message class is IPM.POST.PKS.KB.
    ''' setKBFormLayOut and getKBFormLayOut switch its layout between values 4 and 3.
    ''' </summary>
    Friend WithEvents KBForm As AddinExpress.OL.ADXOlFormsCollectionItem
    Friend WithEvents sepMail4E As AddinExpress.MSO.ADXRibbonSeparator
    Friend WithEvents cmdKBSiteE As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Context menu for mail items in the explorer. OnRibbonBeforeCreate can move its four controls
    ''' to the top of the menu.
    ''' </summary>
    Private WithEvents TKBSPContextMail As AddinExpress.MSO.ADXRibbonContextMenu
    Friend WithEvents cmdSepContext1 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents dnPublishToC As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents cmdReplyWithKBC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSupportSubscriptionE As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdSepContext3 As AddinExpress.MSO.ADXRibbonMenuSeparator
    Friend WithEvents cmdReplyWithKBE2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnKBFolders As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents objExplorerRibbonContactTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objExplorerRibbonContactTabGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cmdReplyWithKBEC As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents dnKBFoldersC As AddinExpress.MSO.ADXRibbonMenu
    Private WithEvents objCompose As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cmdInsertKB As AddinExpress.MSO.ADXRibbonButton
    Private WithEvents objExplorerContextual As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents objExplorerContextualGroup As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents cbInsertKBContextual As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdNewKBE2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdOpenKBIDToEditE2 As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdDraftFolderKB2 As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Designer container that owns every ribbon control and image list. The dynamic menu builders
    ''' also add the buttons they create to it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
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
        Me.cmdNewKBE2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.il32 = New System.Windows.Forms.ImageList(Me.components)
        Me.dnPublishToE = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdOpenKBIDToEditE2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.cmdDraftFolderKB2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.dnKBFolders = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.cmdReplyWithKBE2 = New AddinExpress.MSO.ADXRibbonButton(Me.components)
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
        Me.objExplorerRibbonTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objExplorerRibbonTabGroup
        '
        Me.objExplorerRibbonTabGroup.Caption = "Personal KB"
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnAdminSettingsE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail00E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdNewKBE2)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnPublishToE)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdOpenKBIDToEditE2)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdDraftFolderKB2)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnKBFolders)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.cmdReplyWithKBE2)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.sepMail4E)
        Me.objExplorerRibbonTabGroup.Controls.Add(Me.dnHelpPopup)
        Me.objExplorerRibbonTabGroup.Id = "adxRibbonGroup_d68c2311d15c41c599e0275e4891acb8"
        Me.objExplorerRibbonTabGroup.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.objExplorerRibbonTabGroup.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.dnAdminSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnAdminSettingsE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnAdminSettingsSep1E
        '
        Me.dnAdminSettingsSep1E.Caption = "Linked KB Folders..."
        Me.dnAdminSettingsSep1E.Id = "adxRibbonMenuSeparator_51660f4619f84643b07279faf84b781a"
        Me.dnAdminSettingsSep1E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdAdminConfigureCommonListsE
        '
        Me.cmdAdminConfigureCommonListsE.Caption = "Configure SharePoint KB Lists"
        Me.cmdAdminConfigureCommonListsE.Id = "adxRibbonButton_c4a6f1b6a72947889d2c25efe7deebb1"
        Me.cmdAdminConfigureCommonListsE.ImageMso = "SubmitOptions"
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
        Me.cmdAdminConfigureSettingsE.Caption = "Advanced Options"
        Me.cmdAdminConfigureSettingsE.Id = "adxRibbonButton_a09ad99dde0f4ffaa4fd389c0659a57a"
        Me.cmdAdminConfigureSettingsE.ImageMso = "ComAddInsDialog"
        Me.cmdAdminConfigureSettingsE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdAdminConfigureSettingsE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdTemplatesE
        '
        Me.cmdTemplatesE.Caption = "Reply Templates"
        Me.cmdTemplatesE.Id = "adxRibbonButton_3f170896f1ea44e6850b3eb6ce02634d"
        Me.cmdTemplatesE.ImageMso = "RmsSendBizcardDesign"
        Me.cmdTemplatesE.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdTemplatesE.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'sepMail00E
        '
        Me.sepMail00E.Id = "adxRibbonSeparator_ff2c23ae9a0f40b6a9279de944f9c48e"
        Me.sepMail00E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'cmdNewKBE2
        '
        Me.cmdNewKBE2.Caption = "New Empty KB"
        Me.cmdNewKBE2.Id = "adxRibbonButton_d1180bd9b4d94d3cbcea162d59501144"
        Me.cmdNewKBE2.Image = 0
        Me.cmdNewKBE2.ImageList = Me.il32
        Me.cmdNewKBE2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdNewKBE2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdNewKBE2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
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
        Me.il32.Images.SetKeyName(5, "site")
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
        Me.dnPublishToE.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdOpenKBIDToEditE2
        '
        Me.cmdOpenKBIDToEditE2.Caption = "Enter KB Number to Edit"
        Me.cmdOpenKBIDToEditE2.Id = "adxRibbonButton_792d5b9846b54815aba640866fa27c49"
        Me.cmdOpenKBIDToEditE2.Image = 1
        Me.cmdOpenKBIDToEditE2.ImageList = Me.il32
        Me.cmdOpenKBIDToEditE2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdOpenKBIDToEditE2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdOpenKBIDToEditE2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdDraftFolderKB2
        '
        Me.cmdDraftFolderKB2.Caption = "Go to Draft Folder"
        Me.cmdDraftFolderKB2.Id = "adxRibbonButton_1a76a415601e47588a16b227828490b1"
        Me.cmdDraftFolderKB2.Image = 4
        Me.cmdDraftFolderKB2.ImageList = Me.il32
        Me.cmdDraftFolderKB2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdDraftFolderKB2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdDraftFolderKB2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'dnKBFolders
        '
        Me.dnKBFolders.Caption = "Open SharePoint Lists"
        Me.dnKBFolders.Dynamic = True
        Me.dnKBFolders.Id = "adxRibbonMenu_d458d539982b424fa4f83a662ebe544a"
        Me.dnKBFolders.Image = 5
        Me.dnKBFolders.ImageList = Me.il32
        Me.dnKBFolders.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.dnKBFolders.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnKBFolders.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReplyWithKBE2
        '
        Me.cmdReplyWithKBE2.Caption = "Reply with a KB"
        Me.cmdReplyWithKBE2.Id = "adxRibbonButton_6952adbd32f44c7180c9928a484a948e"
        Me.cmdReplyWithKBE2.Image = 3
        Me.cmdReplyWithKBE2.ImageList = Me.il32
        Me.cmdReplyWithKBE2.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBE2.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.cmdReplyWithKBE2.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'sepMail4E
        '
        Me.sepMail4E.Id = "adxRibbonSeparator_40d526798e5045f2a97bef8292331a88"
        Me.sepMail4E.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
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
        Me.dnHelpPopup.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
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
        Me.RibbonInspectorTab.Caption = "Personal KB"
        Me.RibbonInspectorTab.Controls.Add(Me.RibbonInspectorTabGroup)
        Me.RibbonInspectorTab.Id = "adxRibbonTab_a5588f1df7314f64b96be9727e538a51"
        Me.RibbonInspectorTab.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
        '
        'RibbonInspectorTabGroup
        '
        Me.RibbonInspectorTabGroup.Caption = "Personal KB"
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
        Me.dnPublishToI.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'cmdReplyWithKBI
        '
        Me.cmdReplyWithKBI.Caption = "Reply with KB"
        Me.cmdReplyWithKBI.Id = "adxRibbonButton_fd30be5ca4fd4d22910cdc5d517fd85c"
        Me.cmdReplyWithKBI.Image = 3
        Me.cmdReplyWithKBI.ImageList = Me.il32
        Me.cmdReplyWithKBI.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdReplyWithKBI.Ribbons = CType(1L, AddinExpress.MSO.ADXRibbons)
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
        Me.KBForm.FormClassName = "PeldeNor.PersonalKBSPAddin.adxKBForm"
        Me.KBForm.InspectorAllowedDropRegions = CType(12, AddinExpress.OL.ADXOlInspectorAllowedDropRegions)
        Me.KBForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
        Me.KBForm.InspectorMessageClass = "IPM.POST.PKS.KB"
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
        Me.objExplorerRibbonContactTab.Caption = "Personal KB"
        Me.objExplorerRibbonContactTab.Controls.Add(Me.objExplorerRibbonContactTabGroup)
        Me.objExplorerRibbonContactTab.Id = "adxRibbonTab_a149ec0a1afd48bf9107a8897d55e1d2"
        Me.objExplorerRibbonContactTab.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objExplorerRibbonContactTabGroup
        '
        Me.objExplorerRibbonContactTabGroup.Caption = "Personal KB"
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
        Me.dnKBFoldersC.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        Me.dnKBFoldersC.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objCompose
        '
        Me.objCompose.Caption = "Personal KB"
        Me.objCompose.Controls.Add(Me.AdxRibbonGroup1)
        Me.objCompose.Id = "adxRibbonTab_92fc828bc0594592880df5d0b52f3ff9"
        Me.objCompose.IdMso = "TabNewMailMessage"
        Me.objCompose.Ribbons = CType(34L, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "Personal Knowledgebase"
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
        Me.cmdInsertKB.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'objExplorerContextual
        '
        Me.objExplorerContextual.Caption = "Personal KB"
        Me.objExplorerContextual.Context = "Outlook.TabComposeTools"
        Me.objExplorerContextual.Controls.Add(Me.objExplorerContextualGroup)
        Me.objExplorerContextual.Id = "adxRibbonTab_ccc01c24617b41b5b04decea19b2d506"
        Me.objExplorerContextual.IdMso = "TabMessage"
        Me.objExplorerContextual.Ribbons = CType(16777216L, AddinExpress.MSO.ADXRibbons)
        '
        'objExplorerContextualGroup
        '
        Me.objExplorerContextualGroup.Caption = "Personal Knowledgebase"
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
        Me.cbInsertKBContextual.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AddinModule
        '
        Me.AddinName = "PeldeNor Personal KB SharePoint Add-in"
        Me.Description = "Personal KnowledgeBase for Outlook and SharePoint Add-in"
        Me.DisplayAlerts = False
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaOutlook

    End Sub

    ''' <summary>
    ''' Required by Add-In Express - do not modify these methods.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Created on first request if the designer has not made it yet, so the base class always
        ' gets a container.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        GetContainer = components
    End Function

    ''' <summary>
    ''' Called during COM registration of the assembly, and delegates the add-in's registration to
    ''' Add-in Express.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub
    ''' <summary>
    ''' Unregistration counterpart, called when the assembly is removed from COM.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub
    ''' <summary>
    ''' Adds nothing beyond the base behaviour and is kept as an override point.
    ''' </summary>
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub

    ''' <summary>
    ''' The order of these steps matters. InitializeComponent must run before the AddHandler,
    ''' because adxOutlookEvents is Nothing until InitializeComponent creates it and AddHandler
    ''' would then throw.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Runs before any control is built, so dialogs created later use visual styles.
        System.Windows.Forms.Application.EnableVisualStyles()
        InitializeComponent()
        ' Wired by hand, not through a Handles clause.
        AddHandler adxOutlookEvents.ExplorerFolderSwitch, AddressOf adxOutlookEvents_ExplorerFolderSwitch
    End Sub
    ''' <summary>
    ''' Hides the base property and returns the running instance typed as AddinModule, so callers
    ''' can reach its members without a cast.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            CurrentInstance = AddinExpress.MSO.ADXAddinModule.CurrentInstance
        End Get
    End Property
    ''' <summary>
    ''' The host application cast to Outlook's _Application interface. AddinInitialize uses it to
    ''' get the MAPI namespace and the Outlook version.
    ''' </summary>
    Public ReadOnly Property OutlookApp() As Outlook._Application
        Get
            OutlookApp = Me.HostApplication
        End Get
    End Property
    ''' <summary>
    ''' Replaces the designer captions with the localized LANG_ strings. Some captions are assigned
    ''' twice with the same value. Any failure jumps to L0, and captions after the failing
    ''' assignment keep their earlier text.
    ''' </summary>
    Private Sub SetExplorerButtonsLicenseVisibility()
        'BEGIN: TOOLBAR EXPLORER
10:     On Error GoTo L0

260:    dnAdminSettingsE.Caption = LANG_TEAM_SETTINGS
280:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
290:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
300:    dnPublishToC.SuperTip = LANG_RAISE_TO_TT
310:    dnPublishToE.SuperTip = LANG_RAISE_TO_TT

330:    cmdAdminProblemsListE.Caption = LANG_PROBLEMS_LIST
340:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
360:    cmdAdminCustomFieldsE.Caption = LANG_CUSTOM_FIELDS
370:    cmdAdminTemplatesManagerE.Caption = LANG_TEMPLATES_MANAGER
380:    cmdAdminConfigureSettingsE.Caption = LANG_ADVANCED_OPTIONS

420:    cmdTemplatesE.Caption = LANG_REPLY_TEMPLATES

440:    dnPublishToE.Caption = LANG_RAISE_TICKET_IN
450:    dnPublishToC.Caption = LANG_RAISE_TICKET_IN
460:    cmdReplyWithKBC.Caption = LANG_REPLY_WITH_KB

490:    dnHelpPopup.Caption = LANG_HELP
500:    cmdHelpTopicsE.Caption = LANG_HELP_TOPICS
510:    cmdRegisterE.Caption = LANG_LICENSE_INFORMATION
520:    cmdVideoTourE.Caption = LANG_VIDEO_TOUR
530:    cmdProductPageE.Caption = LANG_VISIT_PAGE
540:    cmdAboutE.Caption = LANG_ABOUT
550:    cmdCheckUpdate.Caption = LANG_CHECK_UPDATE
560:    cmdSupportSubscriptionE.Caption = LANG_CHECK_SUPPORT_SUBSCRIPTION
570:    cmdKBSiteE.Caption = LANG_KNOWLEDGE_BASE
        'END: TOOLBAR EXPLORER
590:    Exit Sub
' Erl reports the numbered label of the line that failed to the shared error handler.
L0:
600:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.SetExplorerButtonsLicenseVisibility", "")
    End Sub
    ''' <summary>
    ''' Returns the built-in image name "AcceptTask" only when ViewName equals a non-empty
    ''' SelectedViewID. Otherwise it returns "". For example, with SelectedViewID "" every view gets
    ''' "", and with SelectedViewID "V2" only "V2" gets the image.
    ''' </summary>
    Public Function GetSelectedViewImage(ByVal ViewName As String) As String
10:     On Error GoTo L0
20:     If ViewName = SelectedViewID And SelectedViewID <> "" Then
30:         GetSelectedViewImage = "AcceptTask"
40:     Else
50:         GetSelectedViewImage = ""
60:     End If
70:     Exit Function
L0:
80:     subGlobalErrorHandler(Err, Erl, "Addin.GetSelectedViewImage", "")
    End Function
    ''' <summary>
    ''' Click target for buttons built by ListAllSPSitesInDropDownRibbon when blnExplorer is True,
    ''' which covers the explorer and context menus.
    ''' </summary>
    Private Sub ExecuteListsExplorerRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(True, sender)
    End Sub
    ''' <summary>
    ''' Click target for the inspector copy of the same dynamic buttons. It passes False so the
    ''' publish routine works on the inspector's item.
    ''' </summary>
    Private Sub ExecuteListsInspectorRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        ExecuteListsExplorer(False, sender)
    End Sub
    ''' <summary>
    ''' The list key travels in the clicked button's SuperTip, which the menu builder filled from
    ''' GetKeyFromConfiguredListObject. An empty key does nothing. Errors, including a sender that
    ''' is not a ribbon button, are ignored and then cleared.
    ''' </summary>
    Private Sub ExecuteListsExplorer(ByVal blnExplorer As Boolean, ByVal sender As Object)
10:     On Error Resume Next
20:     Dim strKey As String
30:     Dim button As AddinExpress.MSO.ADXRibbonButton = CType(sender, AddinExpress.MSO.ADXRibbonButton)
40:     strKey = button.SuperTip
50:     If strKey <> "" Then
60:         PublishItems_Ribbon(blnExplorer, strKey)
70:     End If
80:     Err.Clear()
90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteListsExplorer", "")
    End Sub
    ''' <summary>
    ''' Resume Next lets subEndClient still run if subEnd fails, and the last error is cleared so
    ''' nothing is raised into the host.
    ''' </summary>
    Private Sub AddinModule_AddinFinalize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinFinalize
        On Error Resume Next
10:     subEnd()
        subEndClient()
        Err.Clear()
    End Sub
    ''' <summary>
    ''' Fills the shared globals that other routines expect: add-in mode, this instance, the Outlook
    ''' application, the MAPI namespace and the Outlook version. On any failure the remaining
    ''' assignments are skipped.
    ''' </summary>
    Private Sub AddinModule_AddinInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinInitialize
        On Error GoTo L0
        blnAddinMode = True
30:     objAddinInstance = CurrentInstance
40:     oua = CType(OutlookApp, Outlook.Application)
50:     ounCurrNameSpace = OutlookApp.GetNamespace("MAPI")
70:     intOutlookVersion = OutlookVersion2(OutlookApp)
80:
90:     Exit Sub
L0:
100:    subGlobalErrorHandler(Err, Erl, "Main.AddinModule_AddinInitialize", "")
    End Sub
    ''' <summary>
    ''' Team settings are created and read from the registry before the silent form's startup timer
    ''' is enabled. The dynamic menu builders read objTeamSettings.objConfiguredListsMail and go to
    ''' their error handler while it is Nothing. The form is shown topmost.
    ''' </summary>
    Private Sub AddinModule_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.AddinStartupComplete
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
    ''' <summary>
    ''' Runs before Office asks for the ribbon XML, so these placements take effect only for ribbons
    ''' built afterwards. Each registry value is converted to an integer, and a non-numeric value
    ''' jumps to L0. That leaves the settings after it at their earlier values. For example, with
    ''' dedicated tab 0 and placement 0, the group goes into the built-in TabMail before
    ''' GroupMailNew. With dedicated tab 1 and placement 0, the custom tab itself is placed before
    ''' TabMail.
    ''' </summary>
    Private Sub AddinModule_OnRibbonBeforeCreate(ByVal sender As Object, ByVal ribbonId As String) Handles MyBase.OnRibbonBeforeCreate
10:     On Error GoTo L0
20:     InspectorRibbonPlacement = CInt(ReadSettingFromRegistry("", "InspectorRibbonPlacement", "0"))
30:     intUseDedicatedRibbonTabInspector = CType(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabInspector", "0"), Int32)
40:     intUseDedicatedRibbonTabExplorer = CType(ReadSettingFromRegistry("", "intUseDedicatedRibbonTabExplorer", "0"), Int32)
50:     ExplorerRibbonPlacement = CType(ReadSettingFromRegistry("", "ExplorerRibbonPlacement", "0"), Int32)
60:     ContextMenuOnTop = CType(ReadSettingFromRegistry("", "intContextMenuOnTop", "1"), Int32)

70:     If ContextMenuOnTop Then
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
400:    objExplorerRibbonTabGroup.Caption = "Personal Knowledgebase SP (" & fncAppVersion() & ")"
410:    objExplorerRibbonContactTabGroup.Caption = "Personal Knowledgebase SP"
420:    RibbonInspectorTabGroup.Caption = "Personal Knowledgebase SP (" & fncAppVersion() & ")"
430:    Exit Sub
' On a failure, later controls keep their designer placement and captions.
L0:
440:    subGlobalErrorHandler(Err, Erl, "AddinModule_OnRibbonBeforeCreate", "")
    End Sub
    ''' <summary>
    ''' Fills three placeholders in turn. For example, "KB [KB_ID] in [LIST_NAME]" with TicketID 42
    ''' and list name "Docs" gives "KB 42 in Docs". Any placeholder that is not present stays as it
    ''' is.
    ''' </summary>
    Private Function GetSubtitutedCaption(ByVal strRaw As String, ByVal TicketID As Int32, ByVal strListName As String, ByVal strSiteURL As String) As String
        Dim strResult As String
        strResult = Replace(strRaw, "[KB_ID]", CStr(TicketID))
        strResult = Replace(strResult, "[LIST_NAME]", strListName)
        strResult = Replace(strResult, "[LIST_URL]", strSiteURL)
        Return strResult
    End Function
    ''' <summary>
    ''' Applied for each new inspector whose item's upper-cased MessageClass passes
    ''' IsSupportedMailMessageClass. It sets placement and localized captions on the shared
    ''' inspector controls. Outlook version 12 or later anchors before GroupRespond, and an earlier
    ''' version anchors before GroupMailDelete. The current item is released through ReleaseCOM once
    ''' it has been checked.
    ''' </summary>
    Private Sub adxOutlookEvents_NewInspector(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.NewInspector
10:     On Error GoTo L0

20:     Dim strEmailIMClass As String
30:     Dim e As Object = inspector.CurrentItem
40:     If e IsNot Nothing Then
50:         strEmailIMClass = UCase(e.MessageClass)
60:         If IsSupportedMailMessageClass(strEmailIMClass) Then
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

230:
240:        End If
250:        ReleaseCOM(e)
260:    End If
270:    Exit Sub
' Reached when the inspector has no readable CurrentItem or MessageClass, or when a property
' assignment fails.
L0:
280:    subGlobalErrorHandler(Err, Erl, "Addin.NewInspector", "")
    End Sub
    ''' <summary>
    ''' Explorer ribbon and mail context menus share the ID prefix "cmdRibbonButtonSPListE" and both
    ''' pass True. Each menu therefore gets buttons numbered from 1, such as
    ''' cmdRibbonButtonSPListE1.
    ''' </summary>
    Private Sub dnPublishToE_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToE.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub
    Private Sub dnPublishToC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToC.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListE", True)
    End Sub
    ''' <summary>
    ''' Passes False, so the buttons go to the inspector click handler and only the inspector menu's
    ''' visibility is changed.
    ''' </summary>
    Private Sub dnPublishToI_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnPublishToI.OnCreate
        ListAllSPSitesInDropDownRibbon(e, "cmdRibbonButtonSPListI", False)
    End Sub
    ''' <summary>
    ''' The folder menus in the mail tab and the contact tab differ only in the ID prefix given to
    ''' their buttons.
    ''' </summary>
    Private Sub dnKBFolders_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnKBFolders.OnCreate
        ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderE")
    End Sub
    Private Sub dnKBFoldersC_OnCreate(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs) Handles dnKBFoldersC.OnCreate
        ListAllKBFoldersInDropDownRibbon(e, "cmdRibbonButtonNavigateKBFolderContactE")
    End Sub
    ''' <summary>
    ''' Rebuilds the menu's buttons from scratch on every open. It makes one button per configured
    ''' mail list, stops at the first Nothing entry, and numbers the IDs from 1, such as prefix
    ''' &amp; "1", prefix &amp; "2". Afterwards it always sets visibility on dnKBFolders, whichever
    ''' menu called, and invalidates that menu with its group and tab.
    ''' </summary>
    Private Sub ListAllKBFoldersInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String)
10:     On Error GoTo L0


20:     Dim button As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim intCounter As Int32
40:     Dim objList As cConfiguredList
50:     Dim objLists As cConfiguredLists
60:     Dim intCountLists As Int32 = 0


70:
80:     e.Clear()

90:     objLists = objTeamSettings.objConfiguredListsMail
100:    intCounter = 0

110:    On Error GoTo L0
120:    intCountLists = objLists.DicList.Count
130:    If intCountLists > 0 Then

140:        For Each objList In objLists.DicList.Values
150:            If objList Is Nothing Then Exit For
160:            intCounter += 1

170:            Dim strUniqueKey As String = GetKeyFromConfiguredListObject(objList)
180:            button = New AddinExpress.MSO.ADXRibbonButton(components)

190:            With button
200:                .Caption = GetKeyFromConfiguredListObject(objList)
210:                .ImageMso = "AccessListCustom"
220:                .Id = strName & CStr(intCounter)
230:                .SuperTip = strUniqueKey
240:                .Description = "Open SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL
250:            End With

                ' Every generated button shares this handler. The handler tells buttons apart only
                ' by the key stored in SuperTip.
                AddHandler button.OnClick, AddressOf ExecuteNavigateKBFolderRibbon
260:            e.AddControl(button)

270:        Next
280:    End If

290:    If intCountLists > 0 Then
300:        dnKBFolders.Visible = True
310:    Else
320:        dnKBFolders.Visible = False
330:    End If
340:    DirectCast(dnKBFolders, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
350:    DirectCast(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
360:    DirectCast(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
370:    Exit Sub

' A failure here, such as objTeamSettings still being Nothing, leaves the menu with whatever
' buttons were added before the error.
L0:
380:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllKBFoldersInDropDownRibbon", "")
    End Sub
    ''' <summary>
    ''' Uses the same SuperTip key as ExecuteListsExplorer, but passes it to
    ''' NavigateToKBFolder_Ribbon. An empty key or any error leaves the click without effect.
    ''' </summary>
    Private Sub ExecuteNavigateKBFolderRibbon(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
10:     On Error Resume Next
20:     Dim strKey As String
30:     Dim button As AddinExpress.MSO.ADXRibbonButton = CType(sender, AddinExpress.MSO.ADXRibbonButton)
40:     strKey = button.SuperTip
50:     If strKey <> "" Then
60:         NavigateToKBFolder_Ribbon(strKey)
70:     End If
80:     Err.Clear()
90:     Exit Sub
100:    subGlobalErrorHandler(Err, Erl, "Addin.ExecuteNavigateKBFolderRibbon", "")
    End Sub
    ''' <summary>
    ''' Mirrors ListAllKBFoldersInDropDownRibbon for the "Raise KB In" menus. blnExplorer decides
    ''' both the click handler and which controls are shown or hidden. With zero configured lists,
    ''' the explorer call hides both dnPublishToE and dnPublishToC, and the inspector call hides
    ''' dnPublishToI.
    ''' </summary>
    Private Sub ListAllSPSitesInDropDownRibbon(ByRef e As AddinExpress.MSO.ADXRibbonCreateMenuEventArgs, ByVal strName As String, ByVal blnExplorer As Boolean)
10:     On Error GoTo L0

20:     Dim button As AddinExpress.MSO.ADXRibbonButton = Nothing
30:     Dim intCounter As Int32
40:     Dim objList As cConfiguredList
        Dim objLists As cConfiguredLists
50:     Dim intCountLists As Int32 = 0

60:
70:     e.Clear()

80:     objLists = objTeamSettings.objConfiguredListsMail
90:     intCounter = 0

100:    On Error GoTo L0
        ' The count also drives visibility below. Zero lists skips the loop and hides the menu.
        intCountLists = objLists.DicList.Count
110:    If intCountLists > 0 Then

120:        For Each objList In objLists.DicList.Values
130:            If objList Is Nothing Then Exit For
140:            intCounter += 1

150:            Dim strUniqueKey As String = GetKeyFromConfiguredListObject(objList)
160:            button = New AddinExpress.MSO.ADXRibbonButton(components)

170:            With button
180:                .Caption = GetKeyFromConfiguredListObject(objList)
190:                .ImageMso = "AccessListCustom"
200:                .Id = strName & CStr(intCounter)
210:                .SuperTip = strUniqueKey
220:                .Description = "Create KBs from the selected mails to the SharePoint list '" & objList.ListName & "' under " & objList.ListSiteURL
230:            End With

                ' The handler is fixed when the menu is built, so one button cannot switch between
                ' the explorer and inspector paths.
                If blnExplorer Then
240:                AddHandler button.OnClick, AddressOf ExecuteListsExplorerRibbon
250:            Else
260:                AddHandler button.OnClick, AddressOf ExecuteListsInspectorRibbon
270:            End If
280:            e.AddControl(button)

290:        Next
300:    End If
310:    If blnExplorer Then
320:        If intCountLists > 0 Then
330:            dnPublishToE.Visible = True
340:            dnPublishToC.Visible = True
350:        Else
360:            dnPublishToE.Visible = False
370:            dnPublishToC.Visible = False
380:        End If
            ' Invalidating the menu, group and tab makes the ribbon pick up the Visible change
            ' just made.
            DirectCast(dnPublishToE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
            DirectCast(dnPublishToC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

450:        DirectCast(objExplorerRibbonTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
460:        DirectCast(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

470:    Else
480:        If intCountLists > 0 Then
490:            dnPublishToI.Visible = True
500:        Else
510:            dnPublishToI.Visible = False
520:        End If
            ' Inspector controls are refreshed separately because they belong to a different
            ' ribbon from the explorer controls.
            DirectCast(dnPublishToI, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
580:        DirectCast(RibbonInspectorTabGroup, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
590:        DirectCast(RibbonInspectorTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
600:    End If

610:    Exit Sub
' Errors go to the shared handler under this routine's name.
L0:
620:    subGlobalErrorHandler(Err, Erl, "Toolbar.Explorer.ListAllSPSitesInDropDownRibbon", "")
    End Sub
    ''' <summary>
    ''' This menu item loads its section through subLoadSectionClient. The other settings items
    ''' below use subLoadSectionAdmin.
    ''' </summary>
    Private Sub cmdAdminConfigureCommonListsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureCommonListsE.OnClick
        subLoadSectionClient(eAdminSections.PersonalKBSettings)
    End Sub
    Private Sub cmdAdminProblemsListE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminProblemsListE.OnClick
        subLoadSectionAdmin(eAdminSections.ManageProblemsList)
    End Sub
    Private Sub cmdAdminCustomFieldsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminCustomFieldsE.OnClick
        subLoadSectionAdmin(eAdminSections.ManageCustomFields)
    End Sub
    Private Sub cmdAdminTemplatesManagerE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminTemplatesManagerE.OnClick
        subLoadSectionAdmin(eAdminSections.ManageTemplates)
    End Sub
    Private Sub cmdAdminConfigureSettingsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAdminConfigureSettingsE.OnClick
        subLoadSectionAdmin(eAdminSections.TeamSettings)
    End Sub
    Private Sub cmdTemplatesE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdTemplatesE.OnClick
        subLoadSectionAdmin(eAdminSections.ManageReplyTemplates)
    End Sub
    Private Sub cmdHelpTopicsE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdHelpTopicsE.OnClick
        OpenHelpManual()
    End Sub
    Private Sub cmdRegisterE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdRegisterE.OnClick
        ShowRegister()
    End Sub
    Private Sub cmdVideoTourE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdVideoTourE.OnClick
        subVideoTours()
    End Sub
    ''' <summary>
    ''' Runs when Outlook quits. Any error from the cleanup call is discarded.
    ''' </summary>
    Private Sub adxOutlookEvents_Quit(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.Quit
10:     On Error Resume Next
20:     subKillAllTITProcesses()
30:     Err.Clear()
    End Sub
    Private Sub cmdProductPageE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdProductPageE.OnClick
        subVisitProductPage()
    End Sub
    Private Sub cmdAboutE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdAboutE.OnClick
        showAboutDialog()
    End Sub
    ''' <summary>
    ''' Invalidates the four dynamic menus and the explorer tab, so their OnCreate handlers rebuild
    ''' the buttons from the current configured lists the next time they open. The inspector tab is
    ''' invalidated only when it exists.
    ''' </summary>
    Public Sub InvalidateRibbon()
10:     On Error Resume Next
30:
40:
50:
60:     Err.Clear()
70:     On Error GoTo L0
80:     DirectCast(dnPublishToE, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        DirectCast(dnPublishToC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        DirectCast(dnKBFolders, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
        DirectCast(dnKBFoldersC, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
90:     DirectCast(objExplorerRibbonTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()

100:    If Not RibbonInspectorTab Is Nothing Then
110:        DirectCast(RibbonInspectorTab, AddinExpress.MSO.ADXRibbonCustomControl).Invalidate()
120:    End If

130:
140:
150:
160:    Exit Sub
L0:
170:    subGlobalErrorHandler(Err, Erl, "Addin.InvalidateRibbon", "")
    End Sub
    ''' <summary>
    ''' Empty handler that leaves the tab's property changes unchanged.
    ''' </summary>
    Private Sub objExplorerRibbonTab_PropertyChanging(ByVal sender As Object, ByVal e As AddinExpress.MSO.ADXRibbonPropertyChangingEventArgs) Handles objExplorerRibbonTab.PropertyChanging
10:     On Error GoTo L0
20:
30:
40:
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Addin.objExplorerRibbonTab_PropertyChanging", "")
    End Sub
    ''' <summary>
    ''' Inspector and compose buttons pass False to ReplyEmailWithSharePointKB. The explorer,
    ''' contact-tab and context-menu buttons pass True.
    ''' </summary>
    Private Sub cmdReplyWithKBI_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReplyWithKBI.OnClick
        ReplyEmailWithSharePointKB(False)
    End Sub
    ''' <summary>
    ''' Passes False to subCheckUpgrade for a check started by the user from the Help menu.
    ''' </summary>
    Private Sub cmdCheckUpdate_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdCheckUpdate.OnClick
        subCheckUpgrade(False)
    End Sub
    ''' <summary>
    ''' Only a mail item saved in the default Drafts folder, matched by both folder EntryID and
    ''' StoreID, with BillingInformation "TKB_REPLY", not saved and not sent, is queued. Its EntryID
    ''' goes into dicDraftMailsToDelete and the silent form's draft timer is enabled. The
    ''' ContainsKey check keeps a second close of the same draft from raising a duplicate-key error.
    ''' </summary>
    Private Sub adxOutlookEvents_InspectorClose(ByVal sender As Object, ByVal inspector As Object, ByVal folderName As String) Handles adxOutlookEvents.InspectorClose
        'RESOLVES EMPTY DRAFT MESSAGES BEING LEFT BEHIND

10:     On Error GoTo L0

20:     Dim strEmailEntryID As String = ""

30:
40:     Dim eml As Outlook.MailItem = Nothing
50:     Dim oFolderDrafts As Outlook.MAPIFolder = Nothing
60:     Dim oFolderAFTI As Outlook.MAPIFolder = Nothing

        ' The BillingInformation field carries the marker that tells this add-in's reply drafts
        ' apart from other drafts.
        Dim strMailCategory As String

70:     On Error Resume Next
80:     eml = CType(inspector.currentitem, Outlook.MailItem)

90:     If eml IsNot Nothing Then
100:        strEmailEntryID = eml.EntryID
110:        If strEmailEntryID <> "" Then
120:            oFolderDrafts = ounCurrNameSpace.GetDefaultFolder(OlDefaultFolders.olFolderDrafts)

130:            oFolderAFTI = CType(eml.Parent, Outlook.MAPIFolder)
140:            If oFolderAFTI.EntryID = oFolderDrafts.EntryID And oFolderAFTI.StoreID = oFolderDrafts.StoreID Then
150:                strMailCategory = eml.BillingInformation
160:                If strMailCategory = "TKB_REPLY" Then

170:                    On Error GoTo L0
                        ' Error handling switches back to L0 here, so failures from this point on
                        ' are reported instead of skipped.
                        If eml.Saved = False Then 'hmm draft unsaved

180:                        If eml.Sent = False Then
190:                            If Not dicDraftMailsToDelete.ContainsKey(strEmailEntryID) Then
200:                                dicDraftMailsToDelete.Add(strEmailEntryID, strEmailEntryID)
                                    ' Enabled every time a draft is queued. The timer in
                                    ' fSilentForm processes dicDraftMailsToDelete after the
                                    ' inspector has closed.
                                    fSilentForm.timerDraftMonitor.Enabled = True
220:                            End If
230:                            eml = Nothing 'reset it
240:                        End If
                        End If
250:                End If
260:            End If
270:            oFolderDrafts = Nothing
280:            oFolderAFTI = Nothing
290:        End If
            ' Runs for every mail item with a non-empty reference here. In the queued case eml was
            ' set to Nothing just before.
            ReleaseCOM(eml)
300:    End If
310:    Exit Sub
' Reports errors from the save and sent checks and the dictionary update. Earlier lookups run
' under Resume Next.
L0:
320:    subGlobalErrorHandler(Err, Erl, "Addin.adxOutlookEvents_InspectorClose", "")
    End Sub
    ''' <summary>
    ''' Accepts 0 for layout value 4 and treats any other number as layout value 3. For example,
    ''' setting 7 gives the same layout as 1. Errors are ignored.
    ''' </summary>
    Public Sub setKBFormLayOut(ByVal intLayout As Integer)
10:     On Error Resume Next
20:     If intLayout = 0 Then 'stacked
30:         KBForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout)
40:     Else 'top right
50:         KBForm.InspectorLayout = CType(3, AddinExpress.OL.ADXOlInspectorLayout)
60:     End If
70:     Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns 0 only for layout value 4 and 1 for anything else. A form still on its designer
    ''' layout of 3 therefore reads as 1, and setKBFormLayOut(getKBFormLayOut()) keeps the current
    ''' layout.
    ''' </summary>
    Public Function getKBFormLayOut() As Integer
10:     On Error Resume Next
20:     Dim intResult As Integer = 0
30:     If KBForm.InspectorLayout = CType(4, AddinExpress.OL.ADXOlInspectorLayout) Then
40:         intResult = 0
50:     Else
60:         intResult = 1
70:     End If
80:     Return intResult
90:     Err.Clear()
    End Function
    ''' <summary>
    ''' Context-menu reply button, using the explorer path (True), like the ribbon's explorer reply
    ''' buttons.
    ''' </summary>
    Private Sub cmdReplyWithKBC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReplyWithKBC.OnClick
        ReplyEmailWithSharePointKB(True)
    End Sub
    Private Sub cmdKBSiteE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdKBSiteE.OnClick
        subKBSite()
    End Sub
    Private Sub cmdSupportSubscriptionE_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdSupportSubscriptionE.OnClick
        subCheckSupportSubscription()
    End Sub
    Private Sub cmdReplyWithKBE2_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReplyWithKBE2.OnClick
        ReplyEmailWithSharePointKB(True)
    End Sub
    Private Sub cmdReplyWithKBEC_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdReplyWithKBEC.OnClick
        ReplyEmailWithSharePointKB(True)
    End Sub
    Private Sub cmdInsertKB_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdInsertKB.OnClick
        ReplyEmailWithSharePointKB(False)
    End Sub
    ''' <summary>
    ''' Works only while both inline IDs are non-empty, which holds between an
    ''' ExplorerInlineResponse that got an EntryID and the next close event. Otherwise the click
    ''' does nothing.
    ''' </summary>
    Private Sub cbInsertKBContextual_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cbInsertKBContextual.OnClick
10:     On Error GoTo L0
20:     If strInlineEntryID <> "" And strInlineStoreID <> "" Then
30:         ReplyEmailWithKBContextual(strInlineEntryID, strInlineStoreID)
40:     End If
50:     Exit Sub
L0:
60:     subGlobalErrorHandler(Err, Erl, "Main.cbInsertKBContextual_OnClick", "")
    End Sub
    ''' <summary>
    ''' Empty handler, so only the non-Ex inline response event records IDs.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerInlineResponseEx(ByVal sender As Object, ByVal itemObject As Object, ByVal sourceObject As Object) Handles adxOutlookEvents.ExplorerInlineResponseEx
    End Sub
    ''' <summary>
    ''' A new inline reply has no EntryID until it is stored, so the item is saved once to obtain
    ''' one. The StoreID comes from the parent folder and is filled only when an EntryID now exists.
    ''' Any COM failure leaves strInlineStoreID "", which keeps the contextual insert button from
    ''' acting.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerInlineResponse(ByVal sender As Object, ByVal itemObject As Object) Handles adxOutlookEvents.ExplorerInlineResponse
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
' Errors are reported under this module's name, and the inline IDs keep whatever was set before
' the failure.
L0:
120:    subGlobalErrorHandler(Err, Erl, "AddinModule.adxOutlookEvents_ExplorerInlineResponse", "")

    End Sub
    ''' <summary>
    ''' Clearing both IDs on close stops cbInsertKBContextual from acting on an inline reply that is
    ''' no longer open.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerInlineResponseClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles adxOutlookEvents.ExplorerInlineResponseClose
        strInlineEntryID = ""
        strInlineStoreID = ""
    End Sub
    ''' <summary>
    ''' The Ex close event clears the same state, so whichever close event fires leaves the IDs
    ''' empty.
    ''' </summary>
    Private Sub adxOutlookEvents_ExplorerInlineResponseCloseEx(ByVal sender As Object, ByVal sourceObject As Object) Handles adxOutlookEvents.ExplorerInlineResponseCloseEx
        strInlineEntryID = ""
        strInlineStoreID = ""
    End Sub
    Private Sub cmdNewKBE2_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdNewKBE2.OnClick
        subGenerateNewEmptyTicket()
    End Sub
    Private Sub cmdOpenKBIDToEditE2_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdOpenKBIDToEditE2.OnClick
        EditKBInOutlook()
    End Sub
    Private Sub cmdDraftFolderKB2_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles cmdDraftFolderKB2.OnClick
        NavigateToDraftFolder()
    End Sub
    ''' <summary>
    ''' Uses reflection to write -1 into the forms manager's non-public instance field
    ''' "currentViewID" when the manager initializes. The call needs a field with exactly that name
    ''' and throws from InvokeMember if none exists.
    ''' </summary>
    Private Sub FM_OnInitialize() Handles FM.OnInitialize
        FM.GetType().InvokeMember("currentViewID", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetField, Nothing, FM, New Object() {-1})
    End Sub
End Class
